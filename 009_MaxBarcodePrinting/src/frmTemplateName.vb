''' <summary>
''' A modal dialog that closes with OK or Cancel, from its buttons or from the Enter and Escape
''' keys.
''' </summary>
Public Class frmTemplateName
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Setting DialogResult on a form shown with ShowDialog closes it and returns this value to
        ' the caller.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frmTemplateName_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case (e.KeyCode)
            Case Keys.Enter
                DialogResult = Windows.Forms.DialogResult.OK
            Case Keys.Escape
                DialogResult = Windows.Forms.DialogResult.Cancel
        End Select
    End Sub

End Class
