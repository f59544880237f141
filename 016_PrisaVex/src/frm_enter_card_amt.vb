''' <summary>
''' The amount paid by card (or another method paid in its own currency): the amount still due in
''' that currency is shown, the amount paid and the card reference are entered. When the method
''' needs a card reference (lbl_statues shown), it must be given. The payment screen reads
''' for_currency and txt_card_ref after OK.
''' </summary>
Public Class frm_enter_card_amt

    Public Property CurrCode As String
    Public Property for_currency As Double

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        If Val(txt_amt.Text) <= 0 Then
            txt_amt.Focus()
            Exit Sub
        End If
        If lbl_statues.Visible AndAlso txt_card_ref.Text.Trim = "" Then
            txt_card_ref.Focus()
            Exit Sub
        End If
        for_currency = Val(txt_amt.Text)
        DialogResult = DialogResult.OK
    End Sub

End Class
