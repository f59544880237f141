' Adds rows to the item's price-list grid from two sources: the matrix dialog and tab-separated
' text pasted into the bulk dialog. Both sources go through add_new_price_list_record. The
' remaining handlers copy one value into every row of a price-list column, open the author,
' publisher and tax screens, and start the main form's background worker when this form closes.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports MaxBootstrapWinFormsControls
Imports zxing

Partial Public Class item_master_stationary
    Inherits MyFrmStyle

    Private Sub btn_matrix_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_matrix.Click
        Dim frm As New frm_matrix
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            For Each rw As DataRow In frm.dst_items.Rows
                ' Each row returned by the matrix dialog becomes a record tagged "Matrix", taking
                ' its barcode and name from that row.
                add_new_price_list_record(CStr(rw("Barcode")), "Matrix", 1, 0, CStr(rw("Name")))
            Next
        End If
    End Sub

    Private Sub btn_import_barcode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_import_barcode.Click


        Dim frm As New frm_bulk_promotion
        frm.lbl_format.Text = "Barcode      Name    "
        Dim name As String
        If frm.ShowDialog() = DialogResult.OK Then
            Dim dst_items = New DataTable()
            Dim command = New SqlCommand("", Connect())

            For Each line In frm.RichTextBox1.Lines
                Dim arr = line.Split(vbTab)
                ' Only lines with two or three tab-separated fields are imported. Any other line
                ' is skipped without notice, and a third field is ignored.
                If arr.Length < 2 OrElse arr.Length > 3 Then Continue For

                Dim barcode = arr(0)
                name = arr(1)


                ' An empty first field gets a generated barcode, built from the configured barcode
                ' length and the type in cmb_item_type, which CInt requires to be numeric. For
                ' example, a line made of a tab followed by "Pens" splits into an empty barcode
                ' and "Pens", so it still produces a record.
                If IsNothing(barcode) Or barcode = "" Then
                    barcode = Code.Generate_Barcode(Connect(), CInt(cmb_item_type.Text), CStr(Stock_Barcode_Length))
                End If

                add_new_price_list_record(barcode, "", 1, 0, name)
            Next
        End If
    End Sub

    Private Sub btn_apply_to_all_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_apply_to_all.Click
        If dg_price_list.Rows.Count > 0 Then
            If dg_price_list.SelectedCells.Count > 0 Then
                ' Only the column of the first selected cell is used, even when the selection
                ' spans several columns.
                Dim col_name = dg_price_list.Columns(dg_price_list.SelectedCells(0).ColumnIndex).Name
                ' Only columns whose name contains "PR/", plus Factor and buy_price, are filled,
                ' and the dialog's text goes into every row unchecked. Any other column is left
                ' unchanged.
                If col_name.Contains("PR/") Then
                    Dim frm As New frm_item_apply_to_all
                    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        For Each row As DataGridViewRow In dg_price_list.Rows
                            row.Cells(col_name).Value = frm.TextBox1.Text
                        Next
                        Exit Sub
                    End If
                End If

                If col_name = "Factor" Or col_name = "buy_price" Then
                    Dim frm As New frm_item_apply_to_all
                    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        For Each row As DataGridViewRow In dg_price_list.Rows
                            row.Cells(col_name).Value = frm.TextBox1.Text
                        Next
                    End If
                End If

            End If
        End If
    End Sub

    Private Sub btn_author_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub
    Private Sub btn_add_author_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_add_author.Click
        ' The list is reloaded whatever the dialog returns, so entries added there become
        ' available at once.
        Dim frm As New frm_author
        frm.ShowDialog()
        Load_Auther()
    End Sub

    Private Sub brn_add_publisher_Click(ByVal sender As Object, ByVal e As EventArgs) Handles brn_add_publisher.Click
        Dim frm As New frm_publiser
        frm.ShowDialog()
        Load_Publisher()

    End Sub

    Private Sub Item_Master_prod_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' RunWorkerAsync throws while the worker is running, so this check means closing the form
        ' only starts the worker when it is idle.
        If Not Old_Program.frmfirst.BackgroundWorker1.IsBusy Then
            Old_Program.frmfirst.BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Dim frm As New frm_sys_tax_header
        ' Show keeps the tax screen modeless, so this form stays usable while it is open.
        frm.Show()
        frm.BringToFront()
    End Sub

End Class
