Imports System.Windows.Forms

''' <summary>
''' A purchase document's line for a VAT-inclusive buy price, the removal of chosen lines, the qty
''' lock of an invoice's expiry item, and the split bill screen's card as it shows a bill's name.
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
    Public Sub RemoveTakesTheChosenLineAlsoWhenTheBlankLineIsChosenWithIt()
        Dim ds As New DataSet
        Dim items = ds.Tables.Add("items")
        items.Columns.Add("trn", GetType(Integer))
        items.Columns.Add("Name")
        items.Columns.Add("item_code")
        ds.Tables.Add("serial").Columns.Add("trn", GetType(Integer))
        items.Rows.Add(1, "Tea")
        ' The line a user has entered but not filled yet holds no trn.
        items.Rows.Add(DBNull.Value)
        ' Answers Yes to the confirmation.
        Using answer As New Timer With {.Interval = 100}
            AddHandler answer.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.DialogResult = DialogResult.Yes)
            answer.Start()
            Using f As New Form, doc As New usr_sales With {.dst_doc = ds}
                f.Controls.Add(doc)
                doc.DataGridView1.DataSource = ds
                doc.DataGridView1.DataMember = "items"
                doc.DataGridView1.Rows(0).Cells("Name").Selected = True
                doc.DataGridView1.Rows(1).Cells("Name").Selected = True
                doc.ToolStripButton1.PerformClick()
                Assert.Equal(1, items.Rows.Count)
                Assert.True(IsDBNull(items.Rows(0)("trn")))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub InvoiceQtyOfAnExpiryItemCannotBeTyped()
        Dim ds As New DataSet
        Dim items = ds.Tables.Add("items")
        For Each name In {"qty", "LINE_TYPE", "stock_type"}
            items.Columns.Add(name)
        Next
        items.Rows.Add("1", "S", "ExpiryItem")
        ' Binding the lines shows the connection message where no server answers.
        Using closer As New ModalBoxCloser(), f As New Form, doc As New usr_sales With {.dst_doc = ds, .doc_type = "IN"}
            f.Controls.Add(doc)
            doc.DataGridView1.DataSource = ds
            doc.DataGridView1.DataMember = "items"
            Dim edit As New DataGridViewCellCancelEventArgs(doc.DataGridView1.Columns("qty").Index, 0)
            Run(doc, "DataGridView1_CellBeginEdit", doc.DataGridView1, edit)
            Assert.True(edit.Cancel)
        End Using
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
