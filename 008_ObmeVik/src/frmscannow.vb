''' <summary>
''' Scan prompt shown as a modal dialog. Enter sets DialogResult to OK, which closes it, and each
''' timer tick re-activates the form while it is visible but not active.
''' </summary>
Public Class frmscannow
    Private Sub frmscannow_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                DialogResult = DialogResult.OK
        End Select
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If Me.Visible = True Then
            If Not Me Is ActiveForm Then
                Me.Activate()
            End If
        End If
    End Sub
End Class
