''' <summary>
''' A quick-amount button of the cash amount screen (Code.paymentShortcuts), for one currency.
''' </summary>
Public Class PaymentShortcutInfo
    Public Property Name As String
    Public Property Amt As Decimal
    Public Property CurrCode As String
End Class
