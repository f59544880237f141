''' <summary>
''' A freeze period inside a subscription: the subscription's own period is shown (dt_sub_from,
''' dt_sub_to), the freeze runs from dt_from to dt_to with a reason (TextBox1). The subscription
''' adds it after OK and moves its end date.
''' </summary>
Public Class frm_subscripe_freez

    Private Sub frm_subscripe_freez_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dt_from.Value = If(Now.Date < dt_sub_from.Value.Date, dt_sub_from.Value.Date, Now.Date)
        dt_to.Value = dt_from.Value
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        If dt_to.Value.Date < dt_from.Value.Date Then
            dt_to.Focus()
            Exit Sub
        End If
        DialogResult = DialogResult.OK
    End Sub

End Class
