''' <summary>
''' Edits the columns of a status screen (the caller binds DataGridView1 to its "columns" table:
''' name, visible, width, order, expression).
''' </summary>
Public Class frm_status_columns_setting

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        DataGridView1.EndEdit()
        DialogResult = DialogResult.OK
    End Sub

End Class
