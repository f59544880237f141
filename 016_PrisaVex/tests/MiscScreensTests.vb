''' <summary>
''' The line discount's VAT mode as the radio buttons hold it, and the salon summary report's page.
''' </summary>
Public Class MiscScreensTests

    <Fact>
    Public Sub LineDiscountVatModeRoundTripsThroughItsRadioButtons()
        Using f As New frm_line_discount
            For Each mode In {Code.VAT_MODE.VAT_EXCLUD_PRICE, Code.VAT_MODE.NOT_VAT, Code.VAT_MODE.VAT_INCLUDE_PRICE}
                f.VAT_Mode = mode
                Assert.Equal(CInt(mode), f.VAT_Mode)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SalonSummaryCountsTotalsAndEncodesNames()
        Dim data As New Salon.SummaryData With {.AllCnt = 3, .InvoiceCount = 2, .PindingCount = 1}
        data.Customers.Add(New Salon.CustomerRow With {.DocRef = "APP1", .CustomerName = "Ali <VIP>", .NetAmount = 10D})
        data.Customers.Add(New Salon.CustomerRow With {.DocRef = "APP2", .CustomerName = "Sara", .NetAmount = 5.5D})
        data.Services.Add(New Salon.ItemSummaryModel With {.ServiceName = "Cut", .Qty = 1, .TotalAmount = 10D, .Status = "INVOICE"})
        data.Services.Add(New Salon.ItemSummaryModel With {.ServiceName = "Cut", .Qty = 2, .TotalAmount = 5.5D, .Status = "invoice"})
        data.Services.Add(New Salon.ItemSummaryModel With {.ServiceName = "Dye", .Qty = 1, .TotalAmount = 9D, .Status = "NEW"})

        Dim html = Salon.SalonReports.BuildSummaryHtml(data, New Date(2024, 5, 1), New Date(2024, 5, 2))

        Assert.Contains("Ali &lt;VIP&gt;", html)
        Assert.DoesNotContain("<VIP>", html)
        Assert.Contains(15.5D.ToString(Code.Currency_Format), html)
        Assert.Contains("<td>Cut</td><td class='r'>3</td>", html)
        Assert.DoesNotContain("Dye", html)
    End Sub

End Class
