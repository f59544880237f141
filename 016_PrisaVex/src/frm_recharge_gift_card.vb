''' <summary>
''' Collects an issue amount and a discount for a gift card recharge, and closes with OK only when
''' the issue amount is positive and larger than the discount. Either box can be filled from the
''' frm_num_bad popup, and each box's TextChanged handler keeps its text numeric and non-negative.
''' The caller reads both boxes after an OK result.
''' </summary>
Public Class frm_recharge_gift_card

    ''' <summary>
    ''' Enter and Escape call the button handlers, so keystrokes pass through the same validation as
    ''' clicks.
    ''' </summary>
    Private Sub frm_recharge_gift_card_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                btn_save_Click(sender, New EventArgs)
            Case Keys.Escape
                btn_cancel_Click(sender, New EventArgs)
        End Select
    End Sub

    Private Sub frm_recharge_gift_card_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btn_numbad_Click(sender As Object, e As EventArgs) Handles btn_numbad.Click
        Dim input As New frm_num_bad
        ' The popup's TextBox1 text is copied only on OK; cancelling leaves the amount unchanged.
        If input.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_issue_amount.Text = input.TextBox1.Text
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim input As New frm_num_bad
        If input.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_discount.Text = input.TextBox1.Text
        End If
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_next.Click
        ' Both checks use the values mycon.IsNull gives with a default of 0. For example, issue 50
        ' with discount 50 is rejected, while issue 50 with discount 10 closes with OK.
        If mycon.IsNull(txt_issue_amount.Text, 0) > 0 Then
            If mycon.IsNull(txt_issue_amount.Text, 0) <= mycon.IsNull(txt_discount.Text, 0) Then
                Code.MsgBox("please,enter issue amount more than discount amount!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Else
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Else
            Code.MsgBox("please,enter issue amount numeric values !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If
    End Sub

    Private Sub txt_issue_amount_TextChanged(sender As Object, e As EventArgs) Handles txt_issue_amount.TextChanged
        ' Writing Text raises TextChanged again, but the new value is numeric and non-negative, so
        ' the second pass changes nothing. For example, "-5" becomes "5".
        If Not IsNumeric(txt_issue_amount.Text) Then
            txt_issue_amount.Text = 0
        Else
            If txt_issue_amount.Text < 0 Then
                txt_issue_amount.Text = Math.Abs(CDbl(txt_issue_amount.Text))
            End If
        End If
    End Sub

    Private Sub txt_discount_TextChanged(sender As Object, e As EventArgs) Handles txt_discount.TextChanged
        If Not IsNumeric(txt_discount.Text) Then
            txt_discount.Text = 0
        Else
            If txt_discount.Text < 0 Then
                txt_discount.Text = Math.Abs(CDbl(txt_discount.Text))
            End If
        End If
    End Sub
End Class
