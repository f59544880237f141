''' <summary>
''' Popup that asks how much of a required amount to pay now. Choosing a Waiters1 item multiplies
''' require_amount by that item's rate into txt_req and prefills txt_pay_now. Enter and Escape
''' mirror OK and Cancel, and the caller reads the DialogResult.
''' </summary>
Public Class pop_select_gift_payment

    Public require_amount As Double

    Private Sub pop_select_payment_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Button1_Click(sender, New EventArgs())
            Case Keys.Escape
                Button2_Click(sender, New EventArgs())
        End Select
    End Sub
    Private Sub pop_select_payment_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' OK is accepted only for a positive amount no larger than txt_req; otherwise the popup
        ' stays open, so entering 60 against 50 required does nothing.
        If CDbl(mycon.IsNull(txt_pay_now.Text, 0)) > 0 Then
            If CDbl(mycon.IsNull(txt_pay_now.Text, 0)) <= CDbl(mycon.IsNull(txt_req.Text, 0)) Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If


    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txt_pay_now_TextChanged(sender As Object, e As EventArgs) Handles txt_pay_now.TextChanged
        If Not IsNumeric(txt_pay_now.Text) Then

            txt_pay_now.Text = 0
            Return
        End If
        ' Negative input is flipped, so -20 becomes 20, and the assignment re-raises TextChanged.
        If txt_pay_now.Text < 0 Then
            txt_pay_now.Text = Math.Abs(CDbl(txt_pay_now.Text))

        End If
    End Sub
   
    Private Sub Waiters1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Waiters1.SelectedIndexChanged
        txt_rate.Text = Waiters1.SelectedItem.row("rate")

        ' With require_amount 100 and rate 1.5, txt_req becomes 150 through implicit
        ' string-to-number conversion.
        txt_req.Text = require_amount * txt_rate.Text

        txt_pay_now.Text = txt_req.Text
        txt_pay_now.Focus()
    End Sub
End Class
