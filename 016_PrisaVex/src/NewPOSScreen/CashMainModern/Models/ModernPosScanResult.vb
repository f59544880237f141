' Carries the outcome of reading a scanned barcode: the raw and looked-up codes, whether it is
' weighted and by which method, the quantity, weight and amount taken from it, a price override
' and any candidate items.
Namespace NewPOSScreen.CashMainModern.Models
    Public Class ModernPosScanResult
        Public Property Success As Boolean
        Public Property RawBarcode As String = ""
        Public Property LookupBarcode As String = ""
        Public Property Message As String = ""
        Public Property IsSpecificBarcode As Boolean
        Public Property IsWeightedBarcode As Boolean
        Public Property ScaleMethod As String = ""
        Public Property Quantity As Decimal = 1D
        Public Property WeightedValue As Decimal
        Public Property WeightedNetAmount As Decimal
        Public Property UnitPriceOverride As Decimal = -1D
        Public Property RequiresQuantityEntry As Boolean
        Public Property Candidates As List(Of ModernPosItemModel) = New List(Of ModernPosItemModel)()

        ''' <summary>
        ''' Builds a failed result and turns a null barcode or message into an empty string, while
        ''' every other field keeps its default, so Quantity stays 1 and the override stays -1.
        ''' </summary>
        Public Shared Function Fail(rawBarcode As String, message As String) As ModernPosScanResult
            Return New ModernPosScanResult() With {
                .Success = False,
                .RawBarcode = If(rawBarcode, ""),
                .Message = If(message, "")
            }
        End Function
    End Class
End Namespace
