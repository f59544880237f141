''' <summary>
''' A small modal dialog that returns OK or Cancel through DialogResult, with TextBox1 focused once
''' the form is shown.
''' </summary>
Public Class frm_kids_out
    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        Me.DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' Enter and Escape run the same handlers as the OK and Cancel buttons; WinForms raises these
    ''' form-level key events only when KeyPreview is on or the form itself has focus.
    ''' </summary>
    Private Sub frm_kids_out_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

            Case Keys.Enter

                btn_ok_Click(sender, New EventArgs)

            Case Keys.Escape

                btn_cancel_Click(sender, New EventArgs)

        End Select
    End Sub

    Private Sub frm_kids_out_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        TextBox1.Focus()
    End Sub
End Class
