''' <summary>
''' The details a device is registered with on the digital menu cloud: names in English and
''' Arabic, the map location and its coordinates. The cloud settings send them after OK.
''' </summary>
Public Class frmRegisterDegitalMenu

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        If txten_name.Text.Trim = "" Then
            txten_name.Focus()
            Exit Sub
        End If
        DialogResult = DialogResult.OK
    End Sub

End Class
