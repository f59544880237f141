''' <summary>
''' Dialog whose handlers close it with OK or Cancel through DialogResult; the third handler calls
''' ShowKeyboard and leaves it open.
''' </summary>
Public Class frmVoidReason
    Private Sub Button2_Click(sender As Object, e As EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button1_Click()
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs)
        ShowKeyboard()

    End Sub

End Class
