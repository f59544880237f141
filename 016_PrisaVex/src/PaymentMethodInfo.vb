''' <summary>
''' One payment method as the POS screens list it (Code.paymentMethods): the payment_method row
''' with its card image. Img holds the stored picture (bytes or an image), Icon a ready image.
''' </summary>
Public Class PaymentMethodInfo
    Public Property Code As String
    Public Property Name As String
    Public Property Rate As Decimal
    ''' <summary>The payment mode type a bill payment carries (PAYMODETYPE); "C" is cash.</summary>
    Public Property TranType As String
    ''' <summary>Customer and L_Customer methods settle on the customer's account.</summary>
    Public Property AssignTo As String
    Public Property Img As Object
    Public Property Icon As Image
    Public Property AccRef As String
    Public Property PayType As String
    ''' <summary>Decimal places of the method's currency.</summary>
    Public Property CurrDigit As Integer
    Public Property RequireCardRef As Boolean
    Public Property ChargePerc As Decimal
End Class
