''' <summary>
''' Shows a setup wizard's agreement step: it loads the agreement RTF into the text box, and Next
''' goes to the server form when the welcome form's client option is checked, otherwise to the
''' company form. Cancel returns to the welcome form, and Enter and Escape trigger Next and Cancel.
''' </summary>
Public Class frm_agreement

    Private Sub frm_welcome_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Closing goes through the shared wizard handler, which is given this form's cancel action
        ' as a callback.
        Call HandleWizardFormClosing(e, Sub() btn_cancel_Click(sender, EventArgs.Empty), False)

    End Sub

    Private Sub frm_agreement_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                btn_next_Click(sender, New System.EventArgs)
            Case Keys.Escape
                btn_cancel_Click(sender, New System.EventArgs)
        End Select
    End Sub

    Private Sub frm_agreement_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RichTextBox1.Rtf = My.Resources.Agreement
        Label1.Text = "By selecting Next, you confirm that you accept the agreement."
        SetupWizardBranding.Apply(Me)
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        frmwelcome.Show()
        Me.Hide()
    End Sub

    Private Sub btn_next_Click(sender As Object, e As EventArgs) Handles btn_next.Click
        Me.Hide()
        If frmwelcome.rd_client.Checked = True Then
            frmserver.Show()
        Else
            frmcompany.Show()
        End If

    End Sub
End Class
