' Plain data holder for one item's label details: identity and name strings, stock and price
' figures, tax settings, a batch reference, dates and weight. It has no behaviour, so any checking
' falls to the code that fills or reads it.
Namespace Models
    ''' <summary>
    ''' Carries the item details used for label printing.
    ''' </summary>
    Public Class MaxItemInfo
        Public Property Barcode As String = ""
        Public Property ItemCode As String = ""
        Public Property ProductName As String = ""
        Public Property ProductNameAr As String = ""
        Public Property SupplierItemCode As String = ""
        Public Property Unit As String = ""
        Public Property StockType As String = ""
        Public Property OnHand As Decimal = 0D
        Public Property Price As Decimal = 0D
        Public Property PriceBeforeTax As Decimal = 0D
        Public Property TaxPercentage As Decimal = 0D
        Public Property VatIncludePrice As Integer = 0
        Public Property BuyPrice As Decimal = 0D
        Public Property AvgCost As Decimal = 0D
        Public Property LastBuyPrice As Decimal = 0D
        Public Property TaxHeaderId As Integer = 0
        ''' <summary>
        ''' Factor starts at 1 rather than 0, and both dates are nullable so a missing date stays
        ''' Nothing.
        ''' </summary>
        Public Property Factor As Decimal = 1D
        Public Property ForceBatchRef As Boolean = False
        Public Property BatchRef As String = ""
        Public Property ProductionDate As Nullable(Of Date)
        Public Property ExpireDate As Nullable(Of Date)
        Public Property Weight As Decimal = 0D
    End Class
End Namespace
