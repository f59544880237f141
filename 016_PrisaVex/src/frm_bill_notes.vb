' Dialog whose Button1 calls the imported ShowKeyboard, while Button2 and Button3 end it with an
' OK or Cancel result.
Imports System.Windows.Forms
Imports PrisaVex.OttoKeyboard.ARABIC_KEYBOARD

Public Class frm_bill_notes

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ShowKeyboard()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        ' Setting DialogResult closes a modally shown form, so the caller's ShowDialog returns
        ' this value without an explicit Close.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
