''' <summary>
''' Sets DialogResult to OK or Cancel when MyKeys1 raises OkButton or CloseButton, which closes the
''' form if it was opened with ShowDialog.
''' </summary>
Public Class frmGuestCount
    Private Sub MyKeys1_OkButton(ByVal frm As System.Windows.Forms.Form) Handles MyKeys1.OkButton
        Me.DialogResult = DialogResult.OK
    End Sub
    Private Sub MyKeys1_CloseButton(ByVal frm As System.Windows.Forms.Form) Handles MyKeys1.CloseButton
        Me.DialogResult = DialogResult.Cancel
    End Sub


End Class
