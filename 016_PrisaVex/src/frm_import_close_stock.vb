''' <summary>
''' A modal dialog that collects pasted text plus an inventory period and inventory choice, closing
''' with OK only when text is present. Escape or Cancel closes it with Cancel.
''' </summary>
Public Class frm_import_close_stock
    Private Sub btn_start_Click(sender As Object, e As EventArgs) Handles btn_start.Click
        ' Setting DialogResult closes the modal form and hands OK back to the caller.
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub
    Private Sub RichTextBox1_TextChanged(sender As Object, e As EventArgs) Handles RichTextBox1.TextChanged
        ' Any non-empty text, even whitespace, enables Start.
        If RichTextBox1.Text.Length > 0 Then
            btn_start.Enabled = True
        Else
            btn_start.Enabled = False
        End If
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frm_import_close_stock_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                DialogResult = Windows.Forms.DialogResult.Cancel

            Case Else

        End Select
    End Sub

    Private Sub frm_import_close_stock_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        load_inventory_period(cmb_period)
        Code.load_Inventory(cmb_inv, Code.Branch_Code, False)
        ' Sets the initial Start state, since an empty box at load may not raise TextChanged.
        btn_start.Enabled = RichTextBox1.Text.Length > 0

    End Sub
End Class
