''' <summary>
''' Adds or edits a subscription package's English and Arabic names; ID is the package edited (0
''' for a new one). The subscription screen saves after OK.
''' </summary>
Public Class frm_sub_edit_package

    Public Property ID As Integer

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        If Trim(txt_en_name.Text) = "" Then
            txt_en_name.Focus()
            Exit Sub
        End If
        DialogResult = DialogResult.OK
    End Sub

End Class
