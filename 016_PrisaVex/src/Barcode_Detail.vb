''' <summary>
''' Plain data holders with no logic: a barcode's type with price-list, open-price and saleable
''' flags, and a department's code, price adjustment and formats.
''' </summary>
Public Class Barcode_Detail

    Public Property Barcod_Type As String
    Public Property In_Price_List As Boolean
    Public Property Is_Open_Price As Boolean
    Public Property Is_Saleable As Boolean


End Class
Public Class Barcode_Department

    Public Property Code As String
    Public Property Adjust_Price As Decimal
    Public Property BarcodeFormat As String
    Public Property PriceFormat As String


End Class
