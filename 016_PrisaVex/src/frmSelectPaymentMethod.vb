''' <summary>
''' Picks one payment method from the method cards: PaymentMethodsSource when the caller sets it,
''' else the methods the program loaded (Code.paymentMethods). A click on a card closes with OK and
''' SelectedPaymentMethod.
''' </summary>
Public Class frmSelectPaymentMethod

    Public Property PaymentMethodsSource As List(Of PaymentMethodInfo)
    Public Property SelectedPaymentMethod As PaymentMethodInfo

    Private Sub frmSelectPaymentMethod_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Usr_paymentmethod1.LoadPaymentMethods(If(PaymentMethodsSource, Code.paymentMethods), False, Code.Default_Currency_Decimal)
    End Sub

    Private Sub Usr_paymentmethod1_SelectedPayment(sender As Object, e As usr_paymentmethod.PaymentMethodSelectedEventArgs) Handles Usr_paymentmethod1.SelectedPayment
        ' The control shows copies; the caller gets the method from its own list where the code matches.
        Dim source As List(Of PaymentMethodInfo) = If(PaymentMethodsSource, Code.paymentMethods)
        SelectedPaymentMethod = If(source?.Find(Function(m) m IsNot Nothing AndAlso m.Code = e.PaymentMethod.Code), e.PaymentMethod)
        DialogResult = DialogResult.OK
    End Sub

End Class
