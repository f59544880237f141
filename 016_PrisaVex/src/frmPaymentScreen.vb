''' <summary>
''' The POS payment screen (frm_payment_screen) under the name the bill payment, shelf rent and
''' credit collection code opens it by. With UseAdjustedHeaderTotal the amount to pay is the
''' bill's header net amount (CurrentBill.BillNetAmt), which the caller has already adjusted;
''' otherwise the caller fills txt_have_to_pay itself.
''' </summary>
Public Class frmPaymentScreen
    Inherits frm_payment_screen

    Public Property UseAdjustedHeaderTotal As Boolean

    Protected Overrides Sub OnLoad(e As EventArgs)
        ' Set before the screen's own Load, whose first balance check closes a bill with nothing to pay.
        If UseAdjustedHeaderTotal AndAlso CurrentBill IsNot Nothing Then
            txt_have_to_pay.Text = Format(CurrentBill.BillNetAmt, Currency_Format)
        End If
        MyBase.OnLoad(e)
    End Sub

End Class
