''' <summary>
''' Buttons end this dialog by setting DialogResult: Button1 returns OK, Button2 returns Cancel, and
''' two keys pressed on Button2 also pick a result.
''' </summary>
Public Class frm_optical_power
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button2_KeyDown(sender As Object, e As KeyEventArgs) Handles Button2.KeyDown
        Select Case e.KeyCode
            ' While Button2 has focus, Enter returns OK, the opposite of Button2's own click, and
            ' Escape returns Cancel.
            Case Keys.Enter
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Case Keys.Escape
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Select
    End Sub
End Class
