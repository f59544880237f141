Imports System.Windows.Forms

''' <summary>
''' A purchase document's line for a VAT-inclusive buy price, and the split bill screen's card as it
''' shows a bill's name.
''' </summary>
Public Class SalesGridAndSplitBillTests

    <Fact>
    Public Sub PurchaseLineOfAVatInclusiveBuyPriceCountsTheVatOnce()
        Dim before = LanriDex.LanriDex.SysTaxHeaders
        LanriDex.LanriDex.SysTaxHeaders = New List(Of GreenTechTaxManager.SysTaxHeader) From {
            New GreenTechTaxManager.SysTaxHeader With {.Id = 3, .VatIncludePrice = 1, .TaxPercentage = 15}}
        Try
            Dim ds As New DataSet
            Dim items = ds.Tables.Add("items")
            items.Columns.Add("trn", GetType(Integer))
            For Each name In {"isnew", "Stock_type", "taxHeaderID", "taxPercentage", "taxList", "taxValues", "vatCategory", "barcode", "ITEM_CODE", "Name", "Unit"}
                items.Columns.Add(name)
            Next
            For Each name In {"QTY", "Factor", "Discount", "price", "vat_amt", "net_price", "Total"}
                items.Columns.Add(name, GetType(Decimal))
            Next
            items.Rows.Add(1)
            ' Selecting the line shows the connection message where no server answers.
            Using New ModalBoxCloser()
                Using f As New Form, doc As New usr_sales With {.dst_doc = ds, .CurrentDocumentMode = usr_sales.DocumentType.Purchase}
                    f.Controls.Add(doc)
                    doc.DataGridView1.DataSource = ds
                    doc.DataGridView1.DataMember = "items"
                    ' Two at a buy price of 115 with 15% VAT included: 100 net each.
                    doc.Update_DatagridView_Row(New itemDetails With {.taxPercentage = 15}, doc.DataGridView1.Rows(0), 2, "629", "I-1", "Tea", "PCS", 1,
                                                0, 0, 115, 115, "Stocking", 3, False, "S")
                    Dim line = items.Rows(0)
                    Assert.Equal({100D, 30D, 230D}, {CDec(line("price")), CDec(line("vat_amt")), CDec(line("Total"))})
                End Using
            End Using
        Finally
            LanriDex.LanriDex.SysTaxHeaders = before
        End Try
    End Sub

    <Fact>
    Public Sub SplitBillCardShowingABillsNameLeavesTheBillUnchanged()
        Using New ModalBoxCloser()
            Using card As New ucSplitBillCard
                Dim bill As New LanriDex.BillMasterModel
                bill.RestaurantTableTran.billName = "Window"
                card.Bill = bill
                ' An unchanged bill is neither submitted nor printed again on Save.
                Assert.False(card.Changes)
                card.txtBillName.Text = "Terrace"
                Assert.True(card.Changes)
            End Using
        End Using
    End Sub

End Class
