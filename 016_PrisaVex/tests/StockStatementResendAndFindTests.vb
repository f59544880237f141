Imports System.Windows.Forms

''' <summary>
''' The caption stock statement's Print, the re-send screen's supplier filter and the find
''' dialog's double-click, as a user's clicks reach them. With no server every query fails, as a
''' lost connection does.
''' </summary>
Public Class StockStatementResendAndFindTests

    <Fact>
    Public Sub StockStatementPrintAfterAFailedCaptionRunShowsNoCrash()
        Using New ModalBoxCloser()
            Using f As New frm_stockstatement_barcode_wise
                Run(f, "Button1_Click", f.Button1, EventArgs.Empty)
                Run(f, "Button2_Click_1", f.Button2, EventArgs.Empty)
                Assert.Null(f.DataGridView1.DataSource)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ResendFilterWithoutADefaultSupplierKeepsTheItems()
        Dim items As New DataSet
        Dim table = items.Tables.Add("items")
        For Each name In {"Publisher_Code", "Publisher_Name", "Item_code", "name", "Qty"}
            table.Columns.Add(name)
        Next
        table.Columns.Add("Select", GetType(Boolean))
        table.Rows.Add(Nothing, Nothing, "I1", "Pen", "2", False)
        Using New ModalBoxCloser()
            Using f As New frm_resend_to_supplier
                f.Show()
                ' What LoadItems leaves behind for an order whose item has no supplier.
                Dim bs As New BindingSource(items, "items")
                f.dst_items = items
                Field(f, "BS").SetValue(f, bs)
                f.DataGridView1.DataSource = bs.List
                Run(f, "Button6_Click", f.Button6, EventArgs.Empty)
                Assert.Equal(1, f.DataGridView1.Rows.Count)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub FindDoubleClickOnTheHeaderSelectsNoRow()
        Dim rows As New DataTable
        rows.Columns.Add("code")
        rows.Rows.Add("A1")
        rows.Rows.Add("B2")
        Using f As New pop_find
            f.Show()
            f.DataGridView1.DataSource = rows
            Run(f, "DataGridView1_CellDoubleClick", f.DataGridView1, New DataGridViewCellEventArgs(0, -1))
            Assert.NotEqual(DialogResult.OK, f.DialogResult)
        End Using
    End Sub

End Class
