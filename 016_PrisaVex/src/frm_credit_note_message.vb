''' <summary>
''' Dialog that closes with OK after setting the public Mode to "note" or "other", depending on the
''' button, or with Cancel, which leaves Mode unchanged.
''' </summary>
Public Class frm_credit_note_message
    Public Mode As String

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Mode = "note"
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Mode = "other"

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
