Public Class MainFormTests
    Private Shared Sub Fill(form As MainForm, key As String, vendor As String, id As String, name As String)
        form.ApiKey_TextBox.Text = key
        form.Vendor_TextBox.Text = vendor
        form.Web_TextBox.Text = ServiceUrl()
        form.StoreID_TextBox.Text = id
        form.StoreName_TextBox.Text = name
        form.Remark_TextBox.Text = "一樓"
    End Sub

    <Fact>
    Public Sub Start_FillsSavedSettingsAndEmptiesStoreBoxes()
        ' Set before OpenMainForm because the asserts show the form loads these values when it
        ' opens; port 1 is never contacted here.
        Settings().KEY = "saved-key"
        Settings().Vendor = "saved-vendor"
        Settings().WebURL = "http://127.0.0.1:1/"
        Dim form = OpenMainForm()
        Assert.Equal("saved-key", form.ApiKey_TextBox.Text)
        Assert.Equal("saved-vendor", form.Vendor_TextBox.Text)
        Assert.Equal("http://127.0.0.1:1/", form.Web_TextBox.Text)
        ' Joining the four boxes checks that all of them are empty with one assert.
        Assert.Equal("", form.StoreID_TextBox.Text & form.StoreName_TextBox.Text & form.Remark_TextBox.Text & form.Result_TextBox.Text)
    End Sub

    <Fact>
    Public Sub Upload_KeepsStoreShowsCreatedAtSavesSettingsAndLogs()
        Dim form = OpenMainForm()
        Fill(form, Key, "V-UPLOAD", "S001", "本店")
        Click(form.Send_Button)
        Dim kept = Global.StoreStub.StoreStub.Stores("V-UPLOAD")("S001")
        Assert.Equal("本店", CStr(kept("name")))
        Assert.StartsWith("店家資料建立時間:", form.Result_TextBox.Text)
        Assert.Contains(Date.UtcNow.Year.ToString(), form.Result_TextBox.Text)
        Assert.Equal({Key, "V-UPLOAD", ServiceUrl()}, {Settings().KEY, Settings().Vendor, Settings().WebURL})
        Dim log = File.ReadAllText(Application.StartupPath & "\Log.txt", Text.Encoding.Default)
        Assert.Contains(ServiceUrl() & "V-UPLOAD/api/v1/store", log)
        ' The logged request body is compact JSON with partner_id written before name.
        Assert.Contains("""partner_id"":""S001"",""name"":""本店""", log)
        Assert.Contains(CStr(kept("created_at")), log)
    End Sub

    <Fact>
    Public Sub Upload_StopsAtAnEmptyBoxAndReportsARefusedKey()
        Dim form = OpenMainForm()
        Fill(form, Key, "V-ERROR", "S009", "")
        Assert.Equal({"請輸入店家名稱"}, Click(form.Send_Button))
        Assert.False(Global.StoreStub.StoreStub.Stores.ContainsKey("V-ERROR"))

        Dim errors = Application.StartupPath & "\Error.txt"
        ' Error.txt grows across runs, so only lines written after this count are searched.
        Dim before = If(File.Exists(errors), File.ReadAllLines(errors).Length, 0)
        Fill(form, "wrong-key", "V-ERROR", "S009", "錯誤店")
        Click(form.Send_Button)
        Assert.Equal("沒有回傳資料", form.Result_TextBox.Text)
        Assert.Contains(File.ReadAllLines(errors).Skip(before), Function(line) line.Contains("[Message_Post]"))
    End Sub

    <Fact>
    Public Sub ResultLabelClick_ClearsTheResult()
        Dim form = OpenMainForm()
        form.Result_TextBox.Text = "店家資料建立時間:2026"
        ' OnClick is Protected and a Label has no PerformClick, so the click is raised through
        ' reflection.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(form.Result_Label, {EventArgs.Empty})
        Assert.Equal("", form.Result_TextBox.Text)
    End Sub

    <Fact>
    Public Sub ListStores_AddsTheVendorsStores()
        Dim form = OpenMainForm()
        Fill(form, Key, "V-LIST", "FP01", "小店")
        Click(form.Send_Button)
        Fill(form, Key, "V-LIST", "UE-STORE-0001", "大店")
        Click(form.Send_Button)
        ' Both uploads go to the same vendor, and listing shows them in one message box as name:id
        ' joined by CRLF, in the order they were uploaded.
        Assert.Equal({"小店:FP01" & vbCrLf & "大店:UE-STORE-0001"}, Click(form.ListStore_Button))
        Assert.Equal({"FP01", "UE-STORE-0001"}, Store.List.Select(Function(s) s.ID))
    End Sub

    <Fact>
    Public Sub OrderScreen_OpensOnlyOnceStoresAreListedWithTheirIds()
        Dim form = OpenMainForm()
        Dim ids As New List(Of String)
        ' Collects the store ids from the order screen that the click opens; ids stays empty
        ' whether no screen opens or one opens with no stores.
        Dim answer As Action(Of Form) = Sub(opened) ids.AddRange(CType(opened, TestForm).StoreID_ComboBox.Items.Cast(Of String)())
        Click(form.TestForm_Button, answer)
        Assert.Empty(ids)

        Fill(form, Key, "V-SCREEN", "FP01", "小店")
        Click(form.Send_Button)
        Click(form.ListStore_Button)
        ' V-SCREEN has only one store, so FP01 is the only id expected.
        Click(form.TestForm_Button, answer)
        Assert.Equal({"FP01"}, ids)
    End Sub

    <Fact>
    Public Sub OrderFile_IsShownParsedByTheChosenPlatform()
        Dim form = OpenMainForm()
        ' The answer finds the dialog control whose text is 選擇一個文字檔, replaces that text with the
        ' sample path, then presses the dialog's AcceptButton.
        Dim choose = Function(name As String) CType(
            Sub(dialog As Form)
                AllControls(dialog).First(Function(c) c.Text = "選擇一個文字檔").Text = Sample(name)
                CType(dialog.AcceptButton, Button).PerformClick()
            End Sub, Action(Of Form))

        form.FoodPanda_RadioButton.Checked = True
        ' Single() requires that parsing shows exactly one message box.
        Dim shown = Click(form.Parsing_Button, choose("foodpanda_order.txt")).Single()
        Assert.Contains("訂單備註:不要香菜" & vbCrLf & "訂單金額:180", shown)
        Assert.Contains("副餐名稱:加蛋" & vbCrLf & "副餐單價:10" & vbCrLf & "副餐數量:4" & vbCrLf & "副餐金額:40", shown)
        Assert.Contains("產品名稱:綠茶", shown)

        form.UberEats_RadioButton.Checked = True
        shown = Click(form.Parsing_Button, choose("ubereats_order.txt")).Single()
        Assert.Contains("訂單金額:355" & vbCrLf & "優惠金額:0" & vbCrLf & "送單時間:2026/12/15 12:30:00" & vbCrLf & "統編:12345678", shown)
        Assert.Contains("副餐金額:25" & vbCrLf & "副餐口味:蔥花" & vbCrLf & "套餐口味:小辣", shown)
        Assert.Contains("產品名稱:紅茶" & vbCrLf & "產品單價:30", shown)
    End Sub

    <Fact>
    Public Sub Exit_ClosesTheMainWindow()
        Dim form = OpenMainForm()
        Click(form.Exit_Button)
        ' Closing a modeless form that was shown disposes it, so IsDisposed shows that Exit closed
        ' the window.
        Assert.True(form.IsDisposed)
    End Sub

    Private Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        ' Flattens the control tree depth first, each control before its children, so nested
        ' controls are found too.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function
End Class
