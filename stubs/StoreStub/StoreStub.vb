' Stand-in for the vendor's store-and-order web service, which cannot be had here: a small
' HTTP server on 127.0.0.1 that keeps each vendor's stores in memory and serves the orders that
' the delivery platforms would have sent from a folder laid out {platform}/{store}/{order_id}.json.
' Usage: mono StoreStub.exe PORT API_KEY ORDERS_FOLDER
Public Module StoreStub
    ''' <summary>Each vendor's stores by partner_id, in the order they were first kept.</summary>
    Public ReadOnly Stores As New Dictionary(Of String, Dictionary(Of String, JObject))

    Sub Main(args As String())
        Start(CInt(args(0)), args(1), args(2))
        Console.WriteLine("Store service stand-in on http://127.0.0.1:" & args(0) & "/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub Start(port As Integer, apiKey As String, ordersFolder As String)
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Dim worker As New Threading.Thread(
            Sub()
                While listener.IsListening
                    Dim context As HttpListenerContext
                    Try
                        context = listener.GetContext()
                    Catch ex As Exception
                        Exit While
                    End Try
                    Answer(context, apiKey, ordersFolder)
                End While
            End Sub)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Sub Answer(context As HttpListenerContext, apiKey As String, ordersFolder As String)
        Dim status = 200, body = ""
        Dim parts = context.Request.Url.AbsolutePath.Trim("/"c).Split("/"c)
        Dim method = context.Request.HttpMethod
        If context.Request.Headers("x-api-key") <> apiKey Then
            status = 401
        ElseIf parts.Length < 4 OrElse parts(1) <> "api" OrElse parts(2) <> "v1" Then
            status = 404
        ElseIf method = "POST" AndAlso parts.Length = 4 AndAlso parts(3) = "store" Then
            Dim reader As New StreamReader(context.Request.InputStream, Text.Encoding.UTF8)
            body = KeepStore(parts(0), JObject.Parse(reader.ReadToEnd())).ToString()
        ElseIf method = "GET" AndAlso parts.Length = 4 AndAlso parts(3) = "stores" Then
            Dim list As New JArray
            SyncLock Stores
                If Stores.ContainsKey(parts(0)) Then
                    For Each item In Stores(parts(0)).Values
                        list.Add(item)
                    Next
                End If
            End SyncLock
            body = list.ToString()
        ElseIf method = "GET" AndAlso parts.Length >= 6 AndAlso (parts(3) = "foodpanda" OrElse parts(3) = "ubereats") Then
            Dim folder = Path.Combine(ordersFolder, parts(3), parts(4))
            If parts.Length = 6 AndAlso parts(5) = "orders" Then
                Dim list As New JArray
                If Directory.Exists(folder) Then
                    For Each file In Directory.GetFiles(folder, "*.json")
                        list.Add(New JObject(New JProperty("order_id", Path.GetFileNameWithoutExtension(file))))
                    Next
                End If
                body = list.ToString()
            ElseIf parts.Length = 7 AndAlso parts(5) = "order" AndAlso File.Exists(Path.Combine(folder, parts(6) & ".json")) Then
                body = File.ReadAllText(Path.Combine(folder, parts(6) & ".json"))
            Else
                status = 404
            End If
        Else
            status = 404
        End If

        Dim bytes = Text.Encoding.UTF8.GetBytes(body)
        context.Response.StatusCode = status
        context.Response.ContentType = "application/json; charset=utf-8"
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    ''' <summary>Keeps a store for the vendor; a repeated partner_id updates that store.</summary>
    Private Function KeepStore(vendor As String, sent As JObject) As JObject
        Dim now = DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss.fffZ")
        SyncLock Stores
            If Not Stores.ContainsKey(vendor) Then
                Stores(vendor) = New Dictionary(Of String, JObject)
            End If
            Dim id = CStr(sent("partner_id"))
            Dim store As JObject = Nothing
            If Not Stores(vendor).TryGetValue(id, store) Then
                store = New JObject(New JProperty("partner_id", id), New JProperty("created_at", now))
                Stores(vendor)(id) = store
            End If
            store("name") = sent("name")
            store("note") = sent("note")
            store("partner_name") = sent("partner_name")
            store("updated_at") = now
            Return store
        End SyncLock
    End Function
End Module
