' Holds one weighted-barcode department's code, its barcode and price format texts, and a price
' adjustment that defaults to 1.
Namespace NewPOSScreen.CashMainModern.Models
    Public Class ModernPosWeightedBarcodeDepartmentModel
        Public Property Code As String = ""
        Public Property AdjustPrice As Decimal = 1D
        Public Property BarcodeFormat As String = ""
        Public Property PriceFormat As String = ""
    End Class
End Namespace
