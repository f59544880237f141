''' <summary>
''' Chooses one row of the list the caller binds to DataGridView1 (the items that share a serial
''' number); the caller reads the selected row after OK.
''' </summary>
Public Class frmchooseserialitem

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click, DataGridView1.CellDoubleClick
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub

End Class
