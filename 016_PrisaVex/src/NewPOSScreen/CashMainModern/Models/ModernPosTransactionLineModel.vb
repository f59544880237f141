' Describes one bill line with references to the item and the transaction, plus quantity, price
' and amounts, costing, tax, batch and serial, sales rep, and flags. All text fields start as
' empty strings and a new line gets an empty package component list. Two read-only properties are
' derived: DisplayName uses the item's name when there is one, and LineTotal returns NetAmount.
Imports LanriDex


Namespace NewPOSScreen.CashMainModern.Models
    Public Class ModernPosTransactionLineModel

        Public Property LineId As Integer
        Public Property Item As ModernPosItemModel
        Public Property Transaction As BillTransaction

        ''' <summary>
        ''' Text properties start as "" rather than Nothing, so reading them is only Nothing if a
        ''' caller assigns Nothing.
        ''' </summary>
        Public Property ItemCode As String = ""
        Public Property Barcode As String = ""
        Public Property SourceBarcode As String = ""
        Public Property Unit As String = ""
        Public Property UnitName As String = ""
        Public Property EnglishUnitName As String = ""
        Public Property ArabicUnitName As String = ""
        ''' <summary>
        ''' Nothing here links these amounts. GrossAmount, DiscountAmount, NetAmount and VatAmount
        ''' must be filled by whoever builds the line, because no property computes them from
        ''' Quantity and UnitPrice.
        ''' </summary>
        Public Property Quantity As Decimal
        Public Property UnitPrice As Decimal
        Public Property GrossAmount As Decimal
        Public Property DiscountAmount As Decimal
        Public Property NetAmount As Decimal
        Public Property VatAmount As Decimal
        ''' <summary>
        ''' Defaults to 1D, not the Decimal default of 0.
        ''' </summary>
        Public Property Factor As Decimal = 1D

        Public Property AvgCost As Decimal
        Public Property Cost As Decimal
        Public Property BuyPrice As Decimal
        Public Property SelectedCostMethod As String = ""
        Public Property TaxHeaderId As Integer
        Public Property TaxPercentage As Decimal
        Public Property TaxList As String = ""
        Public Property TaxValues As String = ""
        Public Property VatCategory As String = ""
        Public Property VatIncluded As Boolean
        Public Property StockType As String = ""
        Public Property ModifierGroupId As Integer
        Public Property PromotionDocRef As String = ""
        Public Property BatchRef As String = ""
        ''' <summary>
        ''' Nothing means no date is recorded for the line.
        ''' </summary>
        Public Property ExpireDate As DateTime?
        Public Property ProductionDate As DateTime?
        Public Property SerialWarrantyDays As Integer
        Public Property Leasing As Boolean
        Public Property BookRef As String = ""
        Public Property Serial As String = ""
        Public Property SubTranId As Integer
        Public Property SalesRep As String = ""
        Public Property SalesMan As String = ""
        Public Property RepPercentage As Decimal
        Public Property CommissionAmount As Decimal
        Public Property SalesLessStock As Boolean
        Public Property SalesLessCost As Boolean
        Public Property ForceBatchRef As Boolean
        ''' <summary>
        ''' Every new line starts with this transaction type unless a caller changes it.
        ''' </summary>
        Public Property TranType As String = "SA"
        Public Property ReturnFrom As String = ""
        Public Property IsOpenPrice As Boolean
        Public Property OnHand As Decimal
        Public Property LineNote As String = ""

        Public Property IsPromoted As Boolean
        Public Property IsWeightedItem As Boolean
        Public Property IsPackageItem As Boolean
        Public Property IsModifierItem As Boolean
        ''' <summary>
        ''' Starts as an empty list, so components can be added without a Nothing check.
        ''' </summary>
        Public Property PackageComponents As List(Of ModernPosSelectedPackageComponentModel) = New List(Of ModernPosSelectedPackageComponentModel)()

        Public ReadOnly Property DisplayName As String
            Get
                ' Falls back to ItemCode when Item is Nothing.
                Return If(Item IsNot Nothing, Item.DisplayName, ItemCode)
            End Get
        End Property

        Public ReadOnly Property LineTotal As Decimal
            Get
                ' Mirrors NetAmount unchanged. For example, with NetAmount 9.50, GrossAmount 10
                ' and VatAmount 1.43, LineTotal is 9.50.
                Return NetAmount
            End Get
        End Property
    End Class
End Namespace
