''' <summary>
''' Calls FoodPandaParsing and UberEatsParsing directly on the sample orders after changing one
''' field through a JObject and serialising it again.
''' </summary>
Public Class ParsingTests
    <Fact>
    Public Sub FoodPandaOrderWithoutProducts_GivesNothing()
        Dim order = Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(Sample("foodpanda_order.txt")))
        order.Remove("products")
        ' Without products, the whole result is empty, not just the product lines.
        Assert.Equal("", FoodPandaParsing(order.ToString()))
    End Sub

    <Fact>
    Public Sub UberEatsItemPrices_AreConvertedFromCents()
        Dim order = Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(Sample("ubereats_order.txt")))
        ' Item 1 is the cart's second item; amounts are in cents, so 3050 becomes 30.5 and 0 stays
        ' 0.
        order("cart")("items")(1)("price")("base_unit_price")("amount") = 0
        order("cart")("items")(1)("price")("base_total_price")("amount") = 3050
        Assert.Contains("產品單價:0" & vbCrLf & "產品數量:1" & vbCrLf & "產品金額:30.5", UberEatsParsing(order.ToString()))
    End Sub

    <Fact>
    Public Sub RemarkLineBreaks_EachBecomeOneDot()
        ' CRLF counts as one break, so A, B and C are joined with single dots, not A..B.C.
        Dim remark = "A" & vbCrLf & "B" & vbLf & "C"
        Dim foodPanda = Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(Sample("foodpanda_order.txt")))
        foodPanda("comments")("customerComment") = remark
        Assert.Contains("訂單備註:A.B.C" & vbCrLf, FoodPandaParsing(foodPanda.ToString()))
        Dim uberEats = Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(Sample("ubereats_order.txt")))
        uberEats("cart")("special_instructions") = remark
        Assert.Contains("訂單備註:A.B.C" & vbCrLf, UberEatsParsing(uberEats.ToString()))
    End Sub
End Class
