Public Class TestFormTests
    ''' <summary>下載訂單 for the chosen store; returns the message it showed.</summary>
    Private Shared Function Download(form As TestForm, storeIndex As Integer) As List(Of String)
        ' The store must be selected before the click, since the download uses the current
        ' selection.
        form.StoreID_ComboBox.SelectedIndex = storeIndex
        Return Click(form.DownloadOrders_Button)
    End Function

    ''' <summary>取得訂單內容 for the first order that 下載訂單 lists for the chosen store.</summary>
    Private Shared Sub OpenFirstOrder(form As TestForm, storeIndex As Integer)
        Download(form, storeIndex)
        ' Throws ArgumentOutOfRangeException if the download listed no orders.
        form.Orders_ComboBox.SelectedIndex = 0
        ' Pressed directly rather than through Click because no window is expected; a modal box
        ' would wait with nothing to close it.
        form.OrderItem_Button.PerformClick()
    End Sub

    ''' <summary>The order screen over the listed stores FP01 and UE-STORE-0001, with the settings
    ''' that 上傳 saves.</summary>
    Private Shared Function OpenOrderScreen() As TestForm
        Settings().WebURL = ServiceUrl()
        Settings().Vendor = "V-ORDERS"
        Settings().KEY = Key
        ' Cleared first so the combo box holds exactly these two stores, in this order.
        Store.List.Clear()
        Store.AddStore("FP01", "小店")
        Store.AddStore("UE-STORE-0001", "大店")
        Dim form As New TestForm
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub DownloadOrders_FillsTheOrderIdsOfTheStoresPlatform()
        Dim form = OpenOrderScreen()
        Assert.Equal({"已有訂單1筆"}, Download(form, 0))
        Assert.Equal({"FP1001"}, form.Orders_ComboBox.Items.Cast(Of Object)().Select(Function(o) o.ToString()))
        Download(form, 1)
        Assert.Equal({"UE2002"}, form.Orders_ComboBox.Items.Cast(Of Object)().Select(Function(o) o.ToString()))
        Settings().KEY = "wrong-key"
        Assert.Equal({"沒有收到回傳資料"}, Download(form, 0))
    End Sub

    <Fact>
    Public Sub OrderItem_ShowsTheOrderParsedByItsPlatform()
        Dim form = OpenOrderScreen()
        OpenFirstOrder(form, 0)
        Assert.StartsWith("訂單編號:FP1001_F_", form.Result_TextBox.Text)
        OpenFirstOrder(form, 1)
        Assert.StartsWith("訂單編號:UE2002_U_", form.Result_TextBox.Text)
        Download(form, 0)
        ' This press follows a fresh download in which no order was chosen again.
        form.OrderItem_Button.PerformClick()
        Assert.Equal("沒有收到資料", form.Result_TextBox.Text)
    End Sub

    <Fact>
    Public Sub ShowRawData_TogglesBetweenRawJsonAndParsedText()
        Dim form = OpenOrderScreen()
        form.ShowMessage_CheckBox.Checked = True
        form.ShowMessage_CheckBox.Checked = False
        ' Toggling before any order is loaded leaves the result empty.
        Assert.Equal("", form.Result_TextBox.Text)
        OpenFirstOrder(form, 1)
        Dim parsed = form.Result_TextBox.Text
        form.ShowMessage_CheckBox.Checked = True
        ' The raw view is the order file's text, unchanged.
        Assert.Equal(File.ReadAllText(Sample("ubereats_order.txt")), form.Result_TextBox.Text)
        form.ShowMessage_CheckBox.Checked = False
        ' Unchecking brings back the parsed text, so both versions are kept.
        Assert.Equal(parsed, form.Result_TextBox.Text)
    End Sub
End Class
