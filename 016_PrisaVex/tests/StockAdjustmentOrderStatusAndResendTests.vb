Imports System.Windows.Forms

''' <summary>
''' The stock adjustment's held line, the order status screen after a failed reload and the
''' purchase request resend screen after its grid is rebound, as a user's edits reach them.
''' </summary>
Public Class StockAdjustmentOrderStatusAndResendTests

    <Fact>
    Public Sub StockAdjustmentHoldsTheSearchLineWhoseQuantityWasEdited()
        Dim found As New DataSet
        Dim lines = found.Tables.Add("SC_mast")
        For Each name In {"Stock_type", "code", "name", "barcode", "buy_price", "Current_Qty", "New_qty", "avg_cost", "unit"}
            lines.Columns.Add(name)
        Next
        ' One item and unit with two barcodes and buy prices.
        lines.Rows.Add("Stock", "I-1", "Lens", "111", "5", "0", "0", "4", "PCS")
        lines.Rows.Add("Stock", "I-1", "Lens", "222", "6", "0", "0", "4", "PCS")
        Using New ModalBoxCloser()
            Using f As New frm_stock_adjustment
                f.Show()
                Dim held = found.Clone()
                Field(f, "DSET").SetValue(f, found)
                Field(f, "dst_temp").SetValue(f, held)
                f.DataGridView1.DataSource = lines
                f.DataGridView1.Rows(1).Cells("New_qty").Value = "3"
                Dim line = held.Tables(0).Rows.Cast(Of DataRow)().Single()
                Assert.Equal("222", line("barcode"))
                Assert.Equal("3", line("New_qty"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub OrderStatusButtonsLeaveTheOldOrdersAloneWhenAReloadFails()
        Dim earlier As New DataSet
        Dim bills = earlier.Tables.Add("bill")
        bills.Columns.Add("Choose", GetType(Boolean))
        bills.Columns.Add("bill_no")
        bills.Rows.Add(True, "B-1")
        Using New ModalBoxCloser()
            Using f As New frm_status_screen
                f.Show()
                f.dstData = earlier
                ' With no server the reload fails and the grid is emptied.
                f.Load_bill(True)
                Assert.False(f.Button1.Enabled)
                Assert.False(f.Button2.Enabled)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ResendScreenShowsNoErrorWhenItsDocumentsAreRebound()
        Dim docs As New DataTable
        docs.Columns.Add("doc_ref")
        docs.Rows.Add("PSR-1")
        Dim shown As New List(Of String)
        Using New ModalBoxCloser(shown)
            Using f As New frm_resend_purchase_request
                f.Show()
                f.DataGridView1.DataSource = docs
                shown.Clear()
                ' A reference with no documents, as the reload binds it.
                f.DataGridView1.DataSource = docs.Clone()
                Assert.Empty(shown)
            End Using
        End Using
    End Sub

End Class
