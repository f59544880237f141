' Shows the transaction lines of the bill in `currentBill` in a read-only-style grid and lets the
' user confirm with a button. When the form is shown, `Load_Promotion_Grid` binds the bill's
' `TranList` to `DataGridView1`. It then hides every generated column and re-shows a fixed set,
' sized as percentages of the grid width.
Imports System.ComponentModel

Public Class frm_pos_promotions
    ''' <summary>
    ''' Must be assigned before the form is shown; if it or its `TranList` is Nothing, the grid is
    ''' left unbound and empty.
    ''' </summary>
    Public Property currentBill As LanriDex.BillMasterModel

    ''' <summary>
    ''' Converts a percentage into pixels of the current grid width, truncating by integer division;
    ''' for example, 5 percent of a 600-pixel grid gives 3000 \ 100 = 30.
    ''' </summary>
    Public Function get_column_width(ByVal perc As Decimal) As Integer
        Dim width As Integer
        width = CLng(perc * DataGridView1.Width) \ 100
        Return width
    End Function

   

    Public Sub Load_Promotion_Grid(ByVal dg As DataGridView)
        Try
            If currentBill Is Nothing OrElse currentBill.TranList Is Nothing Then Return
            Dim dsrc As BindingList(Of LanriDex.BillTransaction)
            ' Wrapping the list in a `BindingList` lets the grid bind to the bill's transactions
            ' and generate one column per public property.
            dsrc = New BindingList(Of LanriDex.BillTransaction)(currentBill.TranList)

            DataGridView1.DataSource = dsrc

            ' Every generated column is hidden first, so only the columns re-enabled below appear.
            For Each c As DataGridViewColumn In DataGridView1.Columns
                c.Visible = False
            Next


            With DataGridView1
                ' Each column name must match a `BillTransaction` property; a missing name makes
                ' `Columns(...)` return Nothing and falls into the general Catch. The visible
                ' widths add up to 95 percent of the grid.
                .Columns("SN").Visible = True
                .Columns("SN").Width = get_column_width(5)
                .Columns("SN").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                .Columns("UnitName").Visible = True
                .Columns("UnitName").Width = get_column_width(32)
                .Columns("UnitName").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                .Columns("Qty").Width = get_column_width(6)
                .Columns("Qty").Visible = True
                .Columns("Qty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                .Columns("Unit").Width = get_column_width(5)
                .Columns("Unit").Visible = True
                .Columns("Unit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                .Columns("UnitPrice").Width = get_column_width(7)
                .Columns("UnitPrice").Visible = True
                .Columns("UnitPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns("UnitPrice").DefaultCellStyle.Format = Code.Currency_Format

                .Columns("Discount").Width = get_column_width(10)
                .Columns("Discount").Visible = True
                .Columns("Discount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns("Discount").DefaultCellStyle.Format = Code.Currency_Format
                .Columns("NetPrice").Width = get_column_width(10)
                .Columns("NetPrice").Visible = True
                .Columns("NetPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns("NetPrice").DefaultCellStyle.Format = Code.Currency_Format

                .Columns("SalesMan").Visible = True
                .Columns("SalesMan").Width = get_column_width(10)
                .Columns("SalesMan").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns("VatAmt").Visible = True
                .Columns("VatAmt").Width = get_column_width(10)
                .Columns("VatAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns("VatAmt").DefaultCellStyle.Format = Code.Currency_Format


            End With




        Catch sqlEx As SqlClient.SqlException
            ' Errors are reported in a message box rather than raised, so the form stays open with
            ' whatever was set up.
            Code.MsgBox(sqlEx.Message, "Load_Promotion_Grid", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Load_Promotion_Grid", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_pos_promotions_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Loading on `Shown` rather than `Load` means `DataGridView1.Width` already has its
        ' displayed size when the column widths are computed.
        Load_Promotion_Grid(DataGridView1)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Setting `DialogResult` on a form opened with `ShowDialog` closes it and returns OK to
        ' the caller.
        DialogResult = DialogResult.OK
    End Sub
End Class
