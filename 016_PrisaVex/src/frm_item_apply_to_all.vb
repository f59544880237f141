''' <summary>
''' Asks for one number (a price, factor or buying price) that the item master then writes into
''' every row of the chosen price-list column; the caller reads TextBox1.Text after OK.
''' </summary>
Public Class frm_item_apply_to_all

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        If Not IsNumeric(TextBox1.Text) Then
            TextBox1.Focus()
            Exit Sub
        End If
        DialogResult = DialogResult.OK
    End Sub

End Class
