' Turns delivery-platform order JSON into a labelled, multi-line text summary, and appends
' timestamped lines to Log.txt and Error.txt in the program folder. FoodPandaParsing and
' UberEatsParsing each deserialize the raw payload with Newtonsoft.Json and build an order ID from
' the payload's code, a platform marker and today's yyMMdd date. Each then cleans the remark and
' appends one block per product, with a sub-block for each selected option. WriteLog retries a
' failed append, while ErrorSave must run while the VB Err object still holds the error it
' records. The module has no fields, so each call works only on its arguments and the two files.
Imports Newtonsoft.Json.Linq
Imports System.Text
Imports Newtonsoft.Json
Imports System.IO

Module FunctionModule

#Region "寫入 Log 檔案"
    ''' <summary>
    ''' Appends psLogMsg to Log.txt with the system default encoding, prefixed by the local time as
    ''' yyyy-MM-dd HH:mm:ss and " =&gt; "; an empty message returns before the file is touched.
    ''' </summary>
    Public Sub WriteLog(ByVal psLogMsg As String)

        Dim sFile As String = Application.StartupPath & "\Log.txt"
        Dim sLog As String

        If psLogMsg = "" Then Exit Sub

        ' iTry counts attempts: a failure on attempts 1 to 3 loops again, and a failure on attempt
        ' 4 falls through to Exit Do, so there are at most four tries and a final failure reaches
        ' the caller as no exception.
        Dim iTry As Integer = 0
        Do
            Try
                iTry += 1
                sLog = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                sLog = sLog & " => " & psLogMsg

                ' The True argument opens the file for appending and creates it when it does not
                ' exist.
                Dim objWriter As New System.IO.StreamWriter(sFile, True, System.Text.Encoding.Default)
                objWriter.WriteLine(sLog)
                objWriter.Close()
            Catch ex As Exception
                If iTry <= 3 Then
                    Continue Do
                End If
            End Try
            Exit Do
        Loop
    End Sub
#End Region


    ''' <summary>
    ''' Writes one line to Error.txt in the form time [psProcedureName]: Err(number) =&gt;
    ''' description, taken from the global Err object, so it must be called from an error handler
    ''' before Err is cleared.
    ''' </summary>
    Public Sub ErrorSave(psProcedureName As String)

        Dim psErrFile As String = Application.StartupPath & "\Error.txt"
        Dim psErrMsg As String

        ' The message is built before the On Error statement below, because executing an On Error
        ' statement clears Err and would leave number 0 and an empty description.
        psErrMsg = Format(Now(), "yyyy-MM-dd HH:mm:ss") & " [" & psProcedureName & "]: " & "Err(" & Err.Number & ") => " & Err.Description

        ' From here a failure opening or writing the file is ignored, so the write step raises
        ' nothing to the caller.
        On Error Resume Next
        Dim objWriter As New System.IO.StreamWriter(psErrFile, True, System.Text.Encoding.Default)
        objWriter.WriteLine(psErrMsg)
        objWriter.Close()

    End Sub

#Region "FoodPanda_Json_Parsing"
    ''' <summary>
    ''' Any error in the body, such as a missing key, a missing products array or a non-numeric
    ''' quantity, jumps to L0, and the function returns an empty string, so callers get "" for a
    ''' failed parse.
    ''' </summary>
    Function FoodPandaParsing(pData As String) As String

        On Error GoTo L0

        Dim jsonData As JObject = JsonConvert.DeserializeObject(Of JObject)(pData)
        ' The date comes from the parse day rather than the payload, so the same shortCode parsed
        ' on two different days yields two different IDs.
        Dim pOdId As String = jsonData("shortCode").ToString() & "_F_" & Format(Now(), "yyMMdd")
        Dim pOdRemark As String = jsonData("comments")("customerComment").ToString()
        ' Total = subTotal + vatTotal - discountAmountTotal, each read with Val so a non-numeric
        ' value counts as 0; e.g. 200 + 10 - 30 gives 180.
        Dim pOdAmountTotal As Decimal = Val(jsonData("price")("subTotal").ToString())
        pOdAmountTotal = pOdAmountTotal + Val(jsonData("price")("vatTotal").ToString())
        pOdAmountTotal = pOdAmountTotal - Val(jsonData("price")("discountAmountTotal").ToString())
        ' CRLF is replaced before LF and CR, so each line break becomes one ".".
        pOdRemark = Replace(pOdRemark, vbCrLf, ".")  '取代備註中的換行字元
        pOdRemark = Replace(pOdRemark, vbLf, ".")
        pOdRemark = Replace(pOdRemark, vbCr, ".")
        pOdRemark = Replace(pOdRemark, "'", "")      '取代備註中的單引號
        pOdRemark = Replace(pOdRemark, ",", "，")      '取代逗號 改為中文字逗號
        Dim oListView As String = "訂單編號:" & pOdId & vbCrLf & "訂單備註:" & pOdRemark
        oListView = oListView & vbCrLf & "訂單金額:" & pOdAmountTotal
        Dim product As JArray = jsonData("products")
        For i As Integer = 0 To product.Count - 1                        '解析products
            Dim pItRemoteCode As String = product(i)("remoteCode").ToString()
            Dim pItName As String = product(i)("name").ToString()
            Dim pItQuantity As String = product(i)("quantity").ToString()
            Dim pItPrice As String = product(i)("unitPrice").ToString()
            Dim pItAmount As String = product(i)("paidPrice").ToString()
            Dim pRemark As String = product(i)("comment").ToString()

            oListView &= vbCrLf & "------------------------"

            oListView = oListView & vbCrLf & "產品編號:" & pItRemoteCode
            oListView = oListView & vbCrLf & "產品名稱:" & pItName
            oListView = oListView & vbCrLf & "產品單價:" & pItPrice
            oListView = oListView & vbCrLf & "產品數量:" & pItQuantity
            oListView = oListView & vbCrLf & "產品金額:" & pItAmount
            oListView = oListView & vbCrLf & "產品備註:" & pRemark

            Dim Options As JArray = product(i)("selectedToppings")              '解析selectedToppings
            For jj As Integer = 0 To Options.Count - 1
                ' A missing or JSON-null remoteCode converts to Nothing and is shown as an empty
                ' code instead of failing.
                If String.IsNullOrEmpty(Options(jj)("remoteCode")) Then
                    pItRemoteCode = ""
                Else
                    pItRemoteCode = Options(jj)("remoteCode").ToString()
                End If

                pItName = Options(jj)("name").ToString()
                Dim pItOpQty As String = Options(jj)("quantity").ToString()
                pItPrice = Options(jj)("price").ToString()

                oListView = oListView & vbCrLf & "*************"
                oListView = oListView & vbCrLf & "副餐編號:" & pItRemoteCode
                oListView = oListView & vbCrLf & "副餐名稱:" & pItName
                oListView = oListView & vbCrLf & "副餐單價:" & pItPrice
                ' Topping quantity and amount scale by the product quantity: unit price 10,
                ' product quantity 2 and topping quantity 1 give quantity 2 and amount 20; CInt
                ' rounds a fractional value to an integer before multiplying.
                oListView = oListView & vbCrLf & "副餐數量:" & CInt(pItQuantity) * CInt(pItOpQty)
                oListView = oListView & vbCrLf & "副餐金額:" & CInt(pItPrice) * CInt(pItQuantity) * CInt(pItOpQty)
            Next
        Next
        ' Return leaves before L0, so a successful parse never reaches the empty-string
        ' assignment.
        Return oListView

' Error target for the whole body; Resume Next keeps the assignment from raising again, and the
' caller gets "" instead of a partial summary.
L0:
        On Error Resume Next
        FoodPandaParsing = ""
    End Function
#End Region

#Region "UberEats_Json_Parsing"
    ''' <summary>
    ''' Has no error handler, so a missing required field or an unparsable date raises an exception
    ''' to the caller instead of returning an empty string.
    ''' </summary>
    Function UberEatsParsing(pData As String) As String

        Dim jsonData As JObject = JsonConvert.DeserializeObject(Of JObject)(pData)
        Dim pOdId As String = jsonData("display_id").ToString() & "_U_" & Format(Now(), "yyMMdd")
        Dim pOdRemark As String = ""
        ' The total is given in cents: amount 12345 becomes 123.45.
        Dim pOdAmountTotal As Decimal = Val(jsonData("payment")("charges")("total")("amount").ToString()) / 100
        If jsonData("cart")("special_instructions") IsNot Nothing Then
            pOdRemark = jsonData("cart")("special_instructions").ToString()
        End If
        Dim pCorpTax As String = ""
        ' A missing or null tax ID leaves pCorpTax empty, and the 統編 line is then left out.
        If Not String.IsNullOrEmpty(jsonData("eater")("corporate_tax_id_taiwan")) Then
            pCorpTax = jsonData("eater")("corporate_tax_id_taiwan").ToString()
        End If
        Dim pShouldInclude As Boolean = False
        If jsonData("packaging") IsNot Nothing Then
            ' When packaging is present, disposable_items.should_include decides whether the
            ' cutlery line is added.
            pShouldInclude = jsonData("packaging")("disposable_items").Value(Of Boolean)("should_include")
        End If

        Dim pOdPromoTotal As Decimal = 0
        ' Count is the number of properties in the charges object; the promo amount is read only
        ' when there are more than four, otherwise 0 is printed.
        If jsonData("payment")("charges").Count > 4 Then                                      '小於等於4為Uber Eats促銷
            pOdPromoTotal = Val(jsonData("payment")("charges")("total_promo_applied")("amount").ToString()) / 100 '折扣金額
        End If
        Dim odDate As String = jsonData("estimated_ready_for_pickup_at").ToString()    '送單時間
        ' The same pickup string supplies both the date line and the time line.
        Dim pOdDate As String = Format(DateTime.Parse(odDate), "yyyy/MM/dd")
        Dim pOdTime As String = Format(DateTime.Parse(odDate), "HH:mm:ss")

        pOdRemark = Replace(pOdRemark, vbCrLf, ".")  '取代備註中的換行字元
        pOdRemark = Replace(pOdRemark, vbLf, ".")
        pOdRemark = Replace(pOdRemark, vbCr, ".")
        pOdRemark = Replace(pOdRemark, "'", "")      '取代備註中的單引號
        pOdRemark = Replace(pOdRemark, ",", "，")      '取代逗號 改為中文字逗號
        Dim oListView As String = "訂單編號:" & pOdId & vbCrLf & "訂單備註:" & pOdRemark
        oListView = oListView & vbCrLf & "訂單金額:" & pOdAmountTotal & vbCrLf & "優惠金額:" & pOdPromoTotal
        oListView = oListView & vbCrLf & "送單時間:" & pOdDate & " " & pOdTime
        If Not pCorpTax = "" Then
            oListView = oListView & vbCrLf & "統編:" & pCorpTax
        End If
        If pShouldInclude Then
            oListView = oListView & vbCrLf & "***需要餐具***"
        End If
        Dim itData As JArray = jsonData("cart")("items")
        For i As Integer = 0 To itData.Count - 1                        '解析items
            Dim pItRemoteCode As String = itData(i)("id").ToString()
            Dim pItName As String = itData(i)("title").ToString()
            Dim pItQuantity As String = itData(i)("quantity").ToString()
            Dim pItPrice As String = itData(i)("price")("base_unit_price")("amount").ToString()
            Dim pItAmount As String = itData(i)("price")("base_total_price")("amount").ToString()
            Dim pRemark As String = ""
            If Not String.IsNullOrEmpty(itData(i)("special_instructions")) Then
                pRemark = itData(i)("special_instructions").ToString()
            End If

            oListView &= vbCrLf & "------------------------"

            oListView = oListView & vbCrLf & "產品編號:" & pItRemoteCode
            oListView = oListView & vbCrLf & "產品名稱:" & pItName
            ' Prices are converted from cents: "12000" → 120, "12345" → 123.45, "0" → 0.
            oListView = oListView & vbCrLf & "產品單價:" & Val(pItPrice) / 100
            oListView = oListView & vbCrLf & "產品數量:" & pItQuantity
            oListView = oListView & vbCrLf & "產品金額:" & Val(pItAmount) / 100
            oListView = oListView & vbCrLf & "產品備註:" & pRemark

            ' Each modifier group adds one sub-block per selected item, then one 套餐口味 line for the
            ' group.
            If itData(i)("selected_modifier_groups").HasValues Then                                                               '解析selected_modifier_groups
                Dim modData As JArray = itData(i)("selected_modifier_groups")
                For j As Integer = 0 To modData.Count - 1
                    Dim modOp As JArray = modData(j)("selected_items")
                    For jj As Integer = 0 To modOp.Count - 1
                        If String.IsNullOrEmpty(modOp(jj)("id")) Then
                            pItRemoteCode = ""
                        Else
                            pItRemoteCode = modOp(jj)("id").ToString()
                        End If

                        pItName = modOp(jj)("title").ToString()
                        Dim pItOpQty As String = modOp(jj)("quantity").ToString()
                        pItPrice = modOp(jj)("price")("base_unit_price")("amount").ToString()
                        pItAmount = modOp(jj)("price")("base_total_price")("amount").ToString()
                        Dim pRemark1 As String = ""

                        oListView = oListView & vbCrLf & "*************"
                        oListView = oListView & vbCrLf & "副餐編號:" & pItRemoteCode
                        oListView = oListView & vbCrLf & "副餐名稱:" & pItName
                        oListView = oListView & vbCrLf & "副餐單價:" & Val(pItPrice) / 100
                        oListView = oListView & vbCrLf & "副餐數量:" & pItOpQty
                        ' The price and amount are converted from cents: 2500 → 25.
                        oListView = oListView & vbCrLf & "副餐金額:" & Val(pItAmount) / 100

                        ' An id ending in N puts its name in front of pRemark, so instructions "no
                        ' ice" followed by options A and B give "B.A.no ice".
                        If Right(pItRemoteCode, 1) = "N" Then
                            If pRemark = "" Then
                                pRemark = pItName
                            Else
                                pRemark = pItName & "." & pRemark
                            End If
                        Else
                            ' Otherwise nested groups are scanned, and only nested items whose id
                            ' ends in N are collected into pRemark1, newest first, then printed as
                            ' one 副餐口味 line; pRemark1 restarts empty for each selected item
                            ' because its Dim has an initializer.
                            If Not modOp(jj)("selected_modifier_groups") Is Nothing Then

                                If modOp(jj)("selected_modifier_groups").HasValues Then   'Chili Oil
                                    Dim modOpData As JArray = modOp(jj)("selected_modifier_groups")
                                    For jjj As Integer = 0 To modOpData.Count - 1
                                        If Not modOpData(jjj)("selected_items") Is Nothing Then
                                            Dim item As JArray = modOpData(jjj)("selected_items")
                                            For jjjj As Integer = 0 To item.Count - 1
                                                pItName = item(jjjj)("title").ToString()
                                                pItRemoteCode = item(jjjj)("id").ToString()

                                                If Right(pItRemoteCode, 1) = "N" Then
                                                    If pRemark1 = "" Then
                                                        pRemark1 = pItName
                                                    Else
                                                        pRemark1 = pItName & "." & pRemark1
                                                    End If
                                                End If
                                            Next
                                        End If
                                    Next
                                    oListView = oListView & vbCrLf & "副餐口味:" & pRemark1
                                End If
                            End If
                        End If
                    Next
                    ' pRemark is not reset between groups, so each group's line repeats the names
                    ' gathered by earlier groups of the same item, and it still carries the item's
                    ' special instructions.
                    oListView = oListView & vbCrLf & "套餐口味:" & pRemark
                Next
            End If
        Next
        ' Every block starts with vbCrLf, so the returned text has no trailing line break.
        Return oListView
    End Function
#End Region

End Module
