''' <summary>
''' Adds or edits a weighed item department: code, name, the scale barcode and price formats and
''' the price adjustment factor (a number, 1 when left as it comes). The caller saves after OK.
''' </summary>
Public Class frm_weight_item_department

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        If Trim(txt_code.Text) = "" Then
            txt_code.Focus()
        ElseIf Not IsNumeric(txt_price_adjust.Text) Then
            txt_price_adjust.Focus()
        Else
            DialogResult = DialogResult.OK
        End If
    End Sub

End Class
