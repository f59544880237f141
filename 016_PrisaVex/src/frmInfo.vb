''' <summary>
''' Closes the form when the user clicks its label.
''' </summary>
Public Class frmInfo
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        Me.Close()
    End Sub
End Class
