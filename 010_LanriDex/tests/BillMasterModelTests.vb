' Tests BillMasterModel: its JSON round trip, its DataSet for reports, and its VAT summary. Bills
' are built from BillTransaction lines made by Line.
Imports LanriDex

Public Class BillMasterModelTests

    Private Shared Function Line(item As String, qty As Decimal, price As Decimal, discount As Decimal,
                                 vat As Decimal, taxHeader As Integer, taxPerc As Decimal) As BillTransaction
        Return New BillTransaction With {.ItemCode = item, .Qty = qty, .UnitPrice = price, .Discount = discount,
                                         .VatAmt = vat, .TaxHeaderId = taxHeader, .TaxPercentage = taxPerc, .TaxEnName = "VAT"}
    End Function

    <Fact>
    Public Sub Json_round_trip_keeps_the_bill_and_its_lines()
        Dim bill As New BillMasterModel()
        ' The bill number is set on Bill, and lines go into TranList, the two parts the JSON must
        ' carry back.
        bill.Bill.BillNo = "B-1001"
        bill.TranList.Add(Line("IT1", 2D, 10D, 3D, 2.55D, 1, 15D))
        bill.TranList.Add(Line("IT2", 1D, 4D, 0D, 0D, 0, 0D))

        Dim back = BillMasterModel.FromJson(bill.ToJson(False))

        Assert.Equal("B-1001", back.Bill.BillNo)
        Assert.Equal({"IT1", "IT2"}, back.TranList.Select(Function(t) t.ItemCode).ToArray())
        Assert.Equal(2.55D, back.TranList(0).VatAmt)
        ' A bill saved with no payments comes back with an empty PaymentList, not Nothing.
        Assert.Empty(back.PaymentList)
    End Sub

    <Fact>
    Public Sub Json_round_trip_keeps_a_blank_Arabic_name_blank()
        Dim bill As New BillMasterModel()
        bill.TranList.Add(New BillTransaction With {.ItemCode = "IT1", .ItemEnName = "Milk"})

        Dim back = BillMasterModel.FromJson(bill.ToJson(False)).TranList(0)
        ' Only the English name is changed after loading; the Arabic name was never set.
        back.ItemEnName = "Milk 1L"

        ' Passes only when the Arabic name is still blank after the round trip and reading it
        ' gives the current English name.
        Assert.Equal("Milk 1L", back.ItemArName)
    End Sub

    <Fact>
    Public Sub Report_data_names_the_bill_order_mode()
        Dim bill As New BillMasterModel()
        bill.Bill.BillNo = "1001"
        bill.Bill.PosId = "1"
        bill.Bill.orderMode = 2
        bill.Bill.orderModeEnName = "Take Away"

        ' The report data is a DataSet with a "bill" table, one row for the bill.
        Dim row = bill.ToDataSet().Tables("bill").Rows(0)

        Assert.Equal("Take Away", row("bill_mode_en_name"))
    End Sub

    <Fact>
    Public Sub FromJson_of_blank_text_is_Nothing()
        Assert.Null(BillMasterModel.FromJson("  "))
    End Sub

    <Fact>
    Public Sub Vat_summary_groups_taxed_lines_by_header_and_rate()
        Dim bill As New BillMasterModel()
        ' Line A's taxable amount is 2 x 10 - 3 = 17; with line B's 20, header 1 totals 37
        ' taxable, and its VAT is 2.55 + 3 = 5.55.
        bill.TranList.Add(Line("A", 2D, 10D, 3D, 2.55D, 1, 15D))
        bill.TranList.Add(Line("B", 1D, 20D, 0D, 3D, 1, 15D))
        bill.TranList.Add(Line("C", 1D, 50D, 0D, 2.5D, 2, 5D))
        ' Line D has no tax header (0), so it stays out of the summary, and only headers 1 and 2
        ' are left.
        bill.TranList.Add(Line("D", 1D, 9D, 0D, 0D, 0, 0D))

        Dim summary = bill.VatSummary

        Assert.Equal(2, summary.Count)
        ' In the summary, TaxHeaderId is compared as the text "1".
        Dim standard = summary.Single(Function(s) s.TaxHeaderId = "1")
        Assert.Equal(15.0, standard.TaxPercentage)
        Assert.Equal(37.0, standard.TaxableAmt, 6)
        Assert.Equal(5.55, standard.TotalVatAmt, 6)
        Assert.Equal(50.0, summary.Single(Function(s) s.TaxHeaderId = "2").TaxableAmt, 6)
    End Sub

    <Fact>
    Public Sub Vat_summary_of_an_empty_bill_is_Nothing()
        ' A bill with no lines gives Nothing, not an empty list.
        Assert.Null(New BillMasterModel().VatSummary)
    End Sub
End Class
