''' <summary>
''' Lookup tables the start loads once and the POS screens read: the payment methods
''' (payment_method rows, beside Code.paymentMethods) and the bill modes.
''' </summary>
Partial Module Code
    Public Property dst_payment_method As DataSet
    Public Property dst_bill_mode As DataSet
End Module
