<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's forms as a user does: clicks a button and answers each window that the
''' click opens (a message box is read and closed); starts the store service stand-in once.
''' </summary>
Friend Module Driver
    Friend ReadOnly Key As String = "test-key"
    Private _url As String

    ''' <summary>The store service stand-in, started once on a free port, serving the sample orders.</summary>
    Friend Function ServiceUrl() As String
        If _url Is Nothing Then
            Dim orders = Path.Combine(Path.GetTempPath(), "LorbeVan.Tests." & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(Path.Combine(orders, "foodpanda", "FP01"))
            Directory.CreateDirectory(Path.Combine(orders, "ubereats", "UE-STORE-0001"))
            File.Copy(Sample("foodpanda_order.txt"), Path.Combine(orders, "foodpanda", "FP01", "FP1001.json"))
            File.Copy(Sample("ubereats_order.txt"), Path.Combine(orders, "ubereats", "UE-STORE-0001", "UE2002.json"))
            Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            probe.Start()
            Dim port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
            probe.Stop()
            Global.StoreStub.StoreStub.Start(port, Key, orders)
            _url = "http://127.0.0.1:" & port & "/"
        End If
        Return _url
    End Function

    Friend Function Settings() As Global.LorbeVan.My.MySettings
        Return Global.LorbeVan.My.MySettings.Default
    End Function

    Friend Function Sample(name As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
    End Function

    ''' <summary>The main window as the program opens it, shown, with no stores listed yet.</summary>
    Friend Function OpenMainForm() As MainForm
        Store.List.Clear()
        Global.LorbeVan.My.MyProject.Forms.MainForm = Nothing
        Dim form = Global.LorbeVan.My.MyProject.Forms.MainForm
        form.Show()
        Return form
    End Function

    ''' <summary>Clicks the button; each window it opens is closed, a message box once its text is
    ''' kept, any other after answer has had it. Returns the message box texts in order.</summary>
    Friend Function Click(button As Button, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        Dim field = GetType(MessageBox).GetNestedType("MessageBoxForm", Reflection.BindingFlags.NonPublic) _
            .GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each opened In Application.OpenForms.Cast(Of Form)().Except(before).Where(Function(f) f.Visible).ToList()
                    If field.DeclaringType.IsInstanceOfType(opened) Then
                        texts.Add(CStr(field.GetValue(opened)))
                    ElseIf answer IsNot Nothing Then
                        timer.Stop()
                        answer(opened)
                        timer.Start()
                    End If
                    If Not opened.IsDisposed Then opened.Close()
                Next
            End Sub
        timer.Start()
        Try
            button.PerformClick()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function
End Module
