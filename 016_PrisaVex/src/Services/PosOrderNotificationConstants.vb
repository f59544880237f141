' Shared string codes for order notifications: the messaging context code, the default SMS
' keyword, and the order status names that notifications can be tied to.
Namespace Services

    Public NotInheritable Class PosOrderNotificationConstants
        ''' <summary>
        ''' This value matches the default context that MessagingLocalSecretStore.TokenPath uses for
        ''' a blank code.
        ''' </summary>
        Public Const ContextCode As String = "LaundryOrderStatus"
        Public Const DefaultSmsKeyword As String = "Message="
        Public Const StatusSubmit As String = "Submit"
        Public Const StatusManualSend As String = "ManualSend"
        Public Const StatusReady As String = "Ready"
        Public Const StatusDelivered As String = "Delivered"
        Public Const StatusPaymentCollection As String = "PaymentCollection"
        Public Const StatusCreditNote As String = "CreditNote"

        Private Sub New()
        End Sub
    End Class

End Namespace
