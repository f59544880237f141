' A modal dialog whose two buttons set DialogResult to Cancel or OK, which closes it and returns
' that choice to the caller.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Public Class frm_fast_new_items

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub
End Class
