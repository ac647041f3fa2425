' Lets a user pick a store, fetch its order list and then one order from a vendor web API, and
' view the reply raw or parsed. Downloading orders fills the order list that fetching an order
' needs first. Both requests build the URL from settings and the store code, send a GET with an
' API key, and log what they send and receive. The order reply is kept in Result_TextBox.Tag, with
' NoData as the empty marker, and _storeType tells the check box which parser to use.
Imports System.IO
Imports System.Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates

Public Class TestForm
    ''' <summary>
    ''' Accepts a server certificate only when there are no policy errors.
    ''' </summary>
    Public Function ValidateServerCertificate(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal sslPolicyErrors As SslPolicyErrors) As Boolean
        Return sslPolicyErrors = SslPolicyErrors.None
    End Function

    Private Sub TestForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Store.List must hold at least one store before the form loads, since index 0 is selected
        ' right after filling.
        StoreID_ComboBox.Items.Clear()
        For Each storeItem As Store In Store.List
            StoreID_ComboBox.Items.Add(storeItem.ID)
        Next
        StoreID_ComboBox.SelectedIndex = 0
        ' Starts with the NoData marker so toggling the check box before any order is fetched does
        ' nothing.
        Result_TextBox.Tag = "NoData"
    End Sub

    Private Sub DownloadOrders_Button_Click(sender As Object, e As EventArgs) Handles DownloadOrders_Button.Click
        Orders_ComboBox.Items.Clear()
        Dim strURL As String = My.Settings.WebURL
        ' Adds a trailing slash only when missing, so base and base/ both become base/.
        If Strings.Right(strURL, 1) <> "/" Then
            strURL = strURL & "/"
        End If

        Dim strStoreType As String = "foodpanda"
        Dim strStoreCode As String = StoreID_ComboBox.Text
        ' Codes longer than 10 characters are taken as ubereats: an 11-character code picks
        ' ubereats, a 4-character code keeps foodpanda.
        If strStoreCode.Length > 10 Then
            strStoreType = "ubereats"
        End If

        ' With WebURL base, Vendor V and code ABC this yields base/V/api/v1/foodpanda/ABC/orders.
        strURL = strURL & My.Settings.Vendor & "/api/v1/" & strStoreType & "/" & strStoreCode & "/orders"

        WriteLog("送出的網址:" & vbCrLf & strURL)

        ' ServicePointManager settings are process-wide and must be set before the request is
        ' created, so later requests in the process share them.
        ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        Dim strResult As String = ""

        Dim objHttpWebRequest As HttpWebRequest, objHttpWebResponse As HttpWebResponse

        objHttpWebRequest = TryCast(WebRequest.Create(strURL), HttpWebRequest)
        objHttpWebRequest.KeepAlive = True
        objHttpWebRequest.Timeout = 30000
        objHttpWebRequest.ContentType = "application/json"
        objHttpWebRequest.Headers.Add("x-api-key", My.Settings.KEY)

        Dim objResponseStream As Stream
        Dim objResponseReader As StreamReader

        objHttpWebRequest.Method = "GET"
        ' GetResponse throws on a non-2xx status, a timeout or no connection; the error is saved and
        ' strResult stays empty, as it does for any 2xx status other than 200.
        Try
            objHttpWebResponse = TryCast(objHttpWebRequest.GetResponse(), HttpWebResponse)
            ' Only a 200 reply has its body read; the reader and stream are closed before the
            ' response.
            If objHttpWebResponse.StatusCode = HttpStatusCode.OK Then
                objResponseStream = objHttpWebResponse.GetResponseStream()
                objResponseReader = New StreamReader(objResponseStream)
                strResult = objResponseReader.ReadToEnd()
                objResponseReader.Close()
                objResponseStream.Close()
            End If
            objHttpWebResponse.Close()
        Catch ex As WebException
            ErrorSave("DownloadOrders_Button_Click")
        End Try
        objHttpWebRequest.Abort()

        WriteLog("收到的訊息:" & vbCrLf & strResult)

        ' The reply must be a JSON array; each element's order_id becomes an entry that the order
        ' request later reads from Orders_ComboBox.Text.
        Dim jsonOrder As JArray = JsonConvert.DeserializeObject(Of JArray)(strResult)
        If Not jsonOrder Is Nothing Then
            For i = 0 To jsonOrder.Count - 1
                Orders_ComboBox.Items.Add(jsonOrder(i)("order_id"))
            Next
            MsgBox("已有訂單" & jsonOrder.Count & "筆")
        Else
            MsgBox("沒有收到回傳資料")
        End If

    End Sub

    ''' <summary>
    ''' Store type of the last order fetched, set by OrderItem_Button_Click and read by the check
    ''' box handler to choose FoodPanda or UberEats parsing.
    ''' </summary>
    Private _storeType As String

    Private Sub OrderItem_Button_Click(sender As Object, e As EventArgs) Handles OrderItem_Button.Click
        Result_TextBox.Text = ""
        ' The Tag is reset before the check box is cleared so that, if it was checked, the
        ' CheckedChanged handler sees NoData and leaves the text empty.
        Result_TextBox.Tag = "NoData"
        ShowMessage_CheckBox.Checked = False
        ' With no downloaded orders there is no order ID to request, so the handler stops after
        ' clearing.
        If Orders_ComboBox.Items.Count = 0 Then Exit Sub

        Dim strURL As String = My.Settings.WebURL
        If Strings.Right(strURL, 1) <> "/" Then
            strURL = strURL & "/"
        End If

        _storeType = "foodpanda"
        Dim strStoreCode As String = StoreID_ComboBox.Text
        If strStoreCode.Length > 10 Then
            _storeType = "ubereats"
        End If
        Dim strOrderID As String = Orders_ComboBox.Text
        strURL = strURL & My.Settings.Vendor & "/api/v1/" & _storeType & "/" & strStoreCode & "/order/" & strOrderID

        WriteLog("送出的網址:" & vbCrLf & strURL)

        ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        Dim strResult As String = ""

        Dim objHttpWebRequest As HttpWebRequest, objHttpWebResponse As HttpWebResponse

        objHttpWebRequest = TryCast(WebRequest.Create(strURL), HttpWebRequest)
        objHttpWebRequest.KeepAlive = True
        objHttpWebRequest.Timeout = 30000
        objHttpWebRequest.ContentType = "application/json"
        objHttpWebRequest.Headers.Add("x-api-key", My.Settings.KEY)

        Dim objResponseStream As Stream
        Dim objResponseReader As StreamReader

        objHttpWebRequest.Method = "GET"
        Try
            objHttpWebResponse = TryCast(objHttpWebRequest.GetResponse(), HttpWebResponse)
            If objHttpWebResponse.StatusCode = HttpStatusCode.OK Then
                objResponseStream = objHttpWebResponse.GetResponseStream()
                objResponseReader = New StreamReader(objResponseStream)
                strResult = objResponseReader.ReadToEnd()
                objResponseReader.Close()
                objResponseStream.Close()
            End If
            objHttpWebResponse.Close()
        Catch ex As WebException
            ErrorSave("OrderItem_Button_Click")
        End Try
        objHttpWebRequest.Abort()

        WriteLog("收到的訊息:" & vbCrLf & strResult)
        If Not String.IsNullOrEmpty(strResult) Then
            ' The raw reply is kept in the Tag so the check box can redisplay it raw or parsed
            ' without another request.
            Result_TextBox.Tag = strResult
            If _storeType = "foodpanda" Then
                Result_TextBox.Text = FoodPandaParsing(strResult)
            Else
                Result_TextBox.Text = UberEatsParsing(strResult)
            End If
            Exit Sub
        Else
            Result_TextBox.Text = "沒有收到資料"
            Result_TextBox.Tag = "NoData"
            Exit Sub
        End If


    End Sub

    Private Sub ShowMessage_CheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles ShowMessage_CheckBox.CheckedChanged
        ' NoData means no order reply is held, so there is nothing to show either way.
        If Result_TextBox.Tag = "NoData" Then
            Exit Sub
        End If

        If ShowMessage_CheckBox.Checked Then
            Result_TextBox.Text = Result_TextBox.Tag
        Else
            If _storeType = "foodpanda" Then
                Result_TextBox.Text = FoodPandaParsing(Result_TextBox.Tag)
            Else
                Result_TextBox.Text = UberEatsParsing(Result_TextBox.Tag)
            End If
        End If
    End Sub
End Class
