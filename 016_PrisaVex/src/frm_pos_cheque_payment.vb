''' <summary>
''' Collects a cheque payment (amount, bank name, cheque reference, comment) in a dialog and returns
''' the amount to the caller. Btn_ok_Click rejects empty required fields, strips semicolons, checks
''' that the amount is numeric, then stores it in for_currency and closes with OK. Cancel, or
''' Escape, closes with Cancel.
''' </summary>
Public Class frm_pos_cheque_payment
    ''' <summary>
    ''' Set only just before the dialog closes with OK, so the caller should read it only after that
    ''' result.
    ''' </summary>
    Public for_currency As Double



    Private Sub txt_amt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_amt.TextChanged
        ' Removing the minus keeps the amount from going negative; the reassignment raises
        ' TextChanged again, but that second pass finds no minus and stops.
        If txt_amt.Text.Contains("-") Then
            txt_amt.Text = txt_amt.Text.Replace("-", "")
        End If
    End Sub

    Private Sub btn_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ok.Click
        ' The checks run in order: amount, bank name, cheque ref. The first empty field shows its
        ' message and leaves the dialog open.
        If txt_amt.Text = "" Then
            MsgBox("Please,enter amount!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If txt_bank_name.Text = "" Then
            MsgBox("Please,enter bank name!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        If txt_cheque_ref.Text = "" Then
            MsgBox("Please,enter cheque ref.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        ' Stripping runs before the numeric check, so "12;5" becomes "125" and passes.
        txt_amt.Text = Replace(txt_amt.Text, ";", "")
        txt_cheque_ref.Text = Replace(txt_cheque_ref.Text, ";", "")
        txt_comment.Text = Replace(txt_comment.Text, ";", "")
        txt_bank_name.Text = Replace(txt_bank_name.Text, ";", "")
        txt_requir_amt.Text = Replace(txt_requir_amt.Text, ";", "")
        If Not IsNumeric(txt_amt.Text) Then
            MsgBox("Please,enter valid amount!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        for_currency = CDbl(mycon.IsNull(txt_amt.Text, ""))
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frm_enter_card_amt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter and Escape call the button handlers directly, so keyboard use goes through
                ' the same validation.
                btn_ok_Click(btn_ok, New System.EventArgs)
            Case Keys.Escape
                btn_cancel_Click(btn_cancel, New System.EventArgs)
        End Select
    End Sub

    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
