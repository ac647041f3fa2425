' Windows form that registers a store with a vendor-specific web API and lists the stores already
' registered there. Send_Button_Click checks the text boxes, stores key, vendor and base URL in
' My.Settings, builds a JSON body with DQuotStr and passes it to Message_Post, whose reply
' Message_Parse shows. ListStore_Button_Click goes through Message_Get and StoreData_Parse, which
' hands each store to Store.AddStore, and TestForm opens only once Store.List has entries. Both
' HTTP helpers read URL, vendor and key straight from the text boxes and return an empty string on
' any failure, which callers treat as no data.
Imports System.Net
Imports System.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.IO
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json


Public Class MainForm
    ' 驗證伺服器憑證
    Public Function ValidateServerCertificate(sender As Object, certificate As X509Certificate, chain As X509Chain, sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        ' Returns True only when no policy errors are reported, so default certificate checks
        ' still decide.
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

    ' 關閉
    Private Sub Exit_Button_Click(sender As Object, e As EventArgs) Handles Exit_Button.Click
        Me.Close()
    End Sub

    ' 上傳商家資訊
    Private Sub Send_Button_Click(sender As Object, e As EventArgs) Handles Send_Button.Click
        ' The old result is cleared first, so a validation exit leaves the box empty rather than
        ' showing an earlier reply.
        Result_TextBox.Text = ""
        Dim vsKey = ApiKey_TextBox.Text.Trim()
        ' Required fields are checked in order, and the first empty one shows a prompt and stops.
        ' Later fields are not checked and nothing is saved or sent. Remark is the only optional
        ' field.
        If vsKey = "" Then
            MsgBox("請輸入API KEY")
            Exit Sub
        End If

        Dim vsWebURL = Web_TextBox.Text.Trim()
        If vsWebURL = "" Then
            MsgBox("請輸入上傳網址")
            Exit Sub
        End If

        Dim vsVendor = Vendor_TextBox.Text.Trim()
        If vsVendor = "" Then
            MsgBox("請輸入廠商代碼")
            Exit Sub
        End If

        Dim vsStoreID = StoreID_TextBox.Text.Trim
        If vsStoreID = "" Then
            MsgBox("請輸入店家代碼")
            Exit Sub
        End If

        Dim vsStoreName = StoreName_TextBox.Text.Trim
        If vsStoreName = "" Then
            MsgBox("請輸入店家名稱")
            Exit Sub
        End If

        Dim vsRemark = Remark_TextBox.Text.Trim

        ' Settings are written before the request is sent, so a changed key, vendor or URL is kept
        ' even if the post then fails. MainForm_Load reads them back.
        If vsKey <> My.Settings.KEY Then
            My.Settings.KEY = vsKey
        End If

        If vsVendor <> My.Settings.Vendor Then
            My.Settings.Vendor = vsVendor
        End If

        If vsWebURL <> My.Settings.WebURL Then
            My.Settings.WebURL = vsWebURL
        End If

        ' The store name fills both name and partner_name. With ID A1, name Shop and an empty
        ' remark, this gives {"partner_id":"A1","name":"Shop","note":"","partner_name":"Shop"}.
        Dim vsSendMsg = "{" + DQuotStr("partner_id") + ":" + DQuotStr(vsStoreID) + "," +
                        DQuotStr("name") + ":" + DQuotStr(vsStoreName) + "," +
                        DQuotStr("note") + ":" + DQuotStr(vsRemark) + "," +
                        DQuotStr("partner_name") + ":" + DQuotStr(vsStoreName) + "}"
        Dim vsResult = Message_Post(vsSendMsg)
        ' Message_Post returns an empty string both for a non-200 reply and for any exception, so
        ' this single message covers all of those cases.
        If vsResult = "" Then
            Result_TextBox.Text = "沒有回傳資料"
            Exit Sub
        End If

        Message_Parse(vsResult)
    End Sub

    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only the three saved fields are restored. The store fields and the result always start
        ' empty on each load.
        ApiKey_TextBox.Text = My.Settings.KEY
        Vendor_TextBox.Text = My.Settings.Vendor
        Web_TextBox.Text = My.Settings.WebURL

        StoreID_TextBox.Text = ""
        StoreName_TextBox.Text = ""
        Remark_TextBox.Text = ""
        Result_TextBox.Text = ""
    End Sub

    Private Sub Result_Label_Click(sender As Object, e As EventArgs) Handles Result_Label.Click
        Result_TextBox.Text = ""
    End Sub

    Private Function Message_Post(psSendMsg As String) As String
        ' Any error in the request jumps to L1, which logs through ErrorSave under this method's
        ' name and resumes at L0. The return value then stays the empty string assigned below.
        On Error GoTo L1
        Message_Post = ""
        Dim vsWebURL = Web_TextBox.Text.Trim
        If Strings.Right(vsWebURL, 1) <> "/" Then
            vsWebURL = vsWebURL + "/"
        End If
        vsWebURL = vsWebURL + Vendor_TextBox.Text.Trim() + "/api/v1/store"
        WriteLog("送出的網址:" + vbCrLf + vsWebURL)

        Dim sendarray As Byte() = System.Text.Encoding.UTF8.GetBytes(psSendMsg)
        WriteLog("送出的資料:" + vbCrLf + psSendMsg)

        ' These ServicePointManager settings are process-wide and are set again on every call.
        ' They limit this and later requests in the process to TLS 1.2.
        ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateServerCertificate
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        Dim responseFromServer = ""
        Dim req = TryCast(WebRequest.Create(vsWebURL), HttpWebRequest)
        req.KeepAlive = True
        ' The timeout is in milliseconds, so this is 30 seconds.
        req.Timeout = 30 * 1000
        req.ContentType = "application/json"
        req.Headers.Add("x-api-key", ApiKey_TextBox.Text.Trim())
        req.Method = "POST"

        ' The body must be written and the stream closed before GetResponse, which completes the
        ' request.
        Dim requestStream As Stream = req.GetRequestStream()
        requestStream.Write(sendarray, 0, sendarray.Length)
        requestStream.Flush()
        requestStream.Close()

        ' For error statuses GetResponse throws a WebException, which lands in L1. A success
        ' status other than 200 reaches this point and leaves the reply empty.
        Dim res = TryCast(req.GetResponse(), HttpWebResponse)

        If res.StatusCode = HttpStatusCode.OK Then
            Dim dataStream As Stream = res.GetResponseStream()
            Dim reader As StreamReader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()
            reader.Close()
            dataStream.Close()
        End If

        res.Close()
        req.Abort()
        WriteLog("收到的訊息:" + vbCrLf + responseFromServer)

        Message_Post = responseFromServer
L0:
        ' Resume Next at L0 keeps any error during exit from re-entering the L1 handler.
        On Error Resume Next
        Exit Function
L1:
        ErrorSave("Message_Post")
        Resume L0
    End Function

    Private Sub Message_Parse(pMessage As String)
        Try
            Dim loResult = JsonConvert.DeserializeObject(Of JObject)(pMessage)
            ' Only created_at is shown. A body that is not a JSON object, or a read failure,
            ' replaces the result text with the error message.
            Dim vsCrtTime As String = loResult("created_at")
            Dim vsUpdTime As String = loResult("updated_at")
            Result_TextBox.Text = "店家資料建立時間:" + vsCrtTime
        Catch ex As Exception
            Result_TextBox.Text = "回傳的資料有問題"
        End Try
    End Sub

    ''' <summary>
    ''' Embedded double quotes are removed and the value trimmed before wrapping, so ab"c becomes
    ''' "abc". Backslashes and line breaks are escaped, so the hand-built JSON string stays valid.
    ''' </summary>
    Private Function DQuotStr(pvStr As String) As String
        Dim vsChar As String = ControlChars.Quote
        If InStr(1, pvStr, vsChar) > 0 Then
            DQuotStr = JsonConvert.ToString(Trim(Replace(pvStr, vsChar, "")))
        Else
            DQuotStr = JsonConvert.ToString(Trim(pvStr))
        End If
    End Function

    Private Sub ListStore_Button_Click(sender As Object, e As EventArgs) Handles ListStore_Button.Click
        ' This follows the same empty-string rule as the send path, but reports through a message
        ' box instead of the result box.
        Dim vsResult = Message_Get()
        If vsResult = "" Then
            MsgBox("沒有回傳資料")
            Exit Sub
        End If

        StoreData_Parse(vsResult)
    End Sub

    ''' <summary>
    ''' This mirrors Message_Post but sends a GET to the plural /stores path with no body. Errors
    ''' follow the same L1 and L0 route and return an empty string.
    ''' </summary>
    Private Function Message_Get() As String
        On Error GoTo L1
        Message_Get = ""
        Dim vsWebURL = Web_TextBox.Text.Trim
        If Strings.Right(vsWebURL, 1) <> "/" Then
            vsWebURL = vsWebURL + "/"
        End If
        vsWebURL = vsWebURL + Vendor_TextBox.Text.Trim() + "/api/v1/stores"
        WriteLog("送出的網址:" + vbCrLf + vsWebURL)

        ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateServerCertificate
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        Dim responseFromServer = ""
        Dim req = TryCast(WebRequest.Create(vsWebURL), HttpWebRequest)
        req.KeepAlive = True
        req.Timeout = 30 * 1000
        req.ContentType = "application/json"
        req.Headers.Add("x-api-key", ApiKey_TextBox.Text.Trim())
        req.Method = "GET"

        Dim res = TryCast(req.GetResponse(), HttpWebResponse)

        If res.StatusCode = HttpStatusCode.OK Then
            Dim dataStream As Stream = res.GetResponseStream()
            Dim reader As StreamReader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()
            reader.Close()
            dataStream.Close()
        End If

        res.Close()
        req.Abort()

        WriteLog("收到的訊息:" + vbCrLf + responseFromServer)

        Message_Get = responseFromServer
L0:
        On Error Resume Next
        Exit Function
L1:
        ErrorSave("Message_Get")
        Resume L0
    End Function

    Private Sub StoreData_Parse(pMessage As String)
        ' The reply is expected to be a top-level JSON array of objects that carry name and
        ' partner_id.
        Dim loStores = JsonConvert.DeserializeObject(Of JArray)(pMessage)
        Dim vsResult = ""

        For ii As Integer = 0 To loStores.Count - 1
            If vsResult <> "" Then
                vsResult = vsResult + vbCrLf
            End If
            ' Each pair goes to Store.AddStore and is appended as name:partner_id, one per line.
            ' For example, name Shop with ID A1 gives Shop:A1.
            Dim vsName As String = loStores(ii).Item("name")
            Dim vsPartnerID As String = loStores(ii).Item("partner_id")
            Store.AddStore(vsPartnerID, vsName)
            vsResult = vsResult + vsName + ":" + vsPartnerID
        Next

        ' An empty array adds no stores and shows no message.
        If vsResult <> "" Then
            MsgBox(vsResult)
        End If
    End Sub

    Private Sub TestForm_Button_Click(sender As Object, e As EventArgs) Handles TestForm_Button.Click
        ' Store.List must have entries. The only Store call on this form is AddStore in
        ' StoreData_Parse, run after a store list is fetched.
        If Store.List.Count = 0 Then
            Exit Sub
        End If

        Dim loTestForm = New TestForm
        ' ShowDialog blocks this form until TestForm is closed.
        loTestForm.ShowDialog()
    End Sub

    Private Sub Parsing_Button_Click(sender As Object, e As EventArgs) Handles Parsing_Button.Click
        Dim ofd As OpenFileDialog = New OpenFileDialog()
        ofd.FileName = "選擇一個文字檔"
        ofd.Filter = "文字檔案 (*.txt)|*.txt"
        ofd.Title = "開啟測試用的檔案"

        If ofd.ShowDialog = DialogResult.OK Then
            ' The whole file is read as UTF-8. The radio button picks which parser gets the text,
            ' and that parser's returned string is shown.
            Dim reader As New StreamReader(ofd.FileName, System.Text.Encoding.UTF8)
            Dim vsText As String = reader.ReadToEnd
            reader.Close()
            If FoodPanda_RadioButton.Checked Then
                MsgBox(FoodPandaParsing(vsText))
            Else
                MsgBox(UberEatsParsing(vsText))
            End If
        End If
    End Sub
End Class
