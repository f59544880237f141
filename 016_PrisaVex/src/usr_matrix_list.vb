''' <summary>
''' A list row showing a name and value, edited through a modal details form, and disposed of when
''' its delete button is clicked.
''' </summary>
Public Class usr_matrix_list
    Property ID As Integer

    Private Sub btn_edit_Click(sender As Object, e As EventArgs) Handles btn_edit.Click

        Dim frm As New frm_matrix_details
        frm.Value = txt_value.Text
        frm.ID = Me.ID
        frm.txt_name.Text = lbl_name.Text
        ' Edits are copied back only on OK; any other result leaves this row unchanged.
        If frm.ShowDialog = DialogResult.OK Then
            txt_value.Text = frm.Value
            lbl_name.Text = frm.txt_name.Text
        End If
    End Sub

    Private Sub btn_delete_Click(sender As Object, e As EventArgs) Handles btn_delete.Click
        Me.Dispose()
    End Sub
End Class
