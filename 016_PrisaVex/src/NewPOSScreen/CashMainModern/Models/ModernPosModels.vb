' Defines plain data models for a point-of-sale screen: a sellable item with its price, tax, stock
' and batch details, catalog tiles that group items, product categories, and cart lines. A cart
' line holds an item, a quantity and a unit price. It works out its rounded total, then its VAT
' from the item's tax percentage and whether that tax is already included in the price. The
' computed properties keep no state of their own and are recalculated from the current property
' values on every read.
Imports LanriDex.Inventory

Namespace NewPOSScreen.CashMainModern.Models
Public Class ModernPosItemModel
    Public Property Code As String = ""
    Public Property Barcode As String = ""
    Public Property Name As String = ""
    Public Property ArabicName As String = ""
    Public Property Caption As String = ""
    Public Property Unit As String = ""
    Public Property UnitName As String = ""
    Public Property EnglishUnitName As String = ""
    Public Property ArabicUnitName As String = ""
    Public Property Price As Decimal
    ''' <summary>
    ''' Factor starts at 1 instead of the numeric default of zero.
    ''' </summary>
    Public Property Factor As Decimal = 1D
    Public Property AvgCost As Decimal
    Public Property BuyPrice As Decimal
    Public Property GroupCode As String = ""
    Public Property GroupName As String = ""
    Public Property PriceCode As String = ""
    Public Property LocationCode As String = ""
    Public Property StockType As String = ""
    Public Property IsOpenPrice As Boolean
    Public Property OnHand As Decimal
    Public Property TaxHeaderId As Integer
    Public Property TaxPercentage As Decimal
    Public Property TaxList As String = ""
    Public Property TaxValues As String = ""
    Public Property VatCategory As String = ""
    Public Property VatIncluded As Boolean
    Public Property BatchRef As String = ""
    Public Property ExpireDate As Date?
    Public Property ProductionDate As Date?
    Public Property Serial As String = ""
    Public Property SerialWarrantyDays As Integer
    Public Property DefaultLineDiscountAmount As Decimal
    Public Property Leasing As Boolean
    Public Property SalesLessStock As Boolean
    Public Property SalesLessCost As Boolean
    Public Property ForceBatchRef As Boolean
    Public Property ModifierGroupId As Integer
    Public Property PromotionDocRef As String = ""
    Public Property IsPromoted As Boolean
    Public Property BookRef As String = ""
    ''' <summary>
    ''' The package component list starts out empty rather than null, so callers can add to it
    ''' without creating it first.
    ''' </summary>
    Public Property PackageComponents As New List(Of ModernPosSelectedPackageComponentModel)()
    Public Property SourceItem As ItemMasterModel

    ''' <summary>
    ''' Returns the first non-blank value in this order: Caption, Name, ArabicName, Barcode. If all
    ''' of these are blank it returns Code, even when Code is blank too.
    ''' </summary>
    Public ReadOnly Property DisplayName As String
        Get
            If Not String.IsNullOrWhiteSpace(Caption) Then Return Caption
            If Not String.IsNullOrWhiteSpace(Name) Then Return Name
            If Not String.IsNullOrWhiteSpace(ArabicName) Then Return ArabicName
            If Not String.IsNullOrWhiteSpace(Barcode) Then Return Barcode
            Return Code
        End Get
    End Property

    Public ReadOnly Property RequiresPriceEntry As Boolean
        Get
            ' A price of zero or less requires the price to be entered, even when the item is not
            ' marked as open price.
            Return IsOpenPrice OrElse Me.Price <= 0D
        End Get
    End Property

    Public ReadOnly Property PriceBadgeText As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property PriceCaption As String
        Get
            ' Formats the price to two decimals; a price of 12.5 shows as "SAR 12.50". A price of
            ' zero or less gives an empty caption.
            If Me.Price > 0D Then Return $"SAR {Me.Price:N2}"
            Return ""
        End Get
    End Property
End Class

Public Class ModernPosCatalogTileModel
    Public Property Kind As ModernPosCatalogTileKind = ModernPosCatalogTileKind.ProductGroup
    Public Property Command As PosCommandKind = PosCommandKind.None
    Public Property Title As String = ""
    Public Property Subtitle As String = ""
    Public Property DetailText As String = ""
    Public Property BadgeText As String = ""
    Public Property Accent As Boolean
    Public Property Attention As Boolean
    Public Property Items As List(Of ModernPosItemModel) = New List(Of ModernPosItemModel)()

    Public ReadOnly Property PrimaryItem As ModernPosItemModel
        Get
            ' Returns Nothing when the list is null or empty; otherwise it returns the first item.
            If Me.Items Is Nothing OrElse Me.Items.Count = 0 Then Return Nothing
            Return Me.Items(0)
        End Get
    End Property

    Public ReadOnly Property IsGrouped As Boolean
        Get
            ' A tile with exactly one item does not count as grouped; it needs two or more.
            Return Me.Items IsNot Nothing AndAlso Me.Items.Count > 1
        End Get
    End Property
End Class

Public Class ModernPosCategoryModel
    Public Property Code As String = ""
    Public Property Name As String = ""
    Public Property ItemCount As Integer
    Public Property IsAllItems As Boolean

    Public ReadOnly Property DisplayName As String
        Get
            ' The all-items flag wins over any Name or Code value.
            If IsAllItems Then
                Return "All Items"
            End If

            If Not String.IsNullOrWhiteSpace(Name) Then
                Return Name
            End If

            If Not String.IsNullOrWhiteSpace(Code) Then
                Return Code
            End If

            Return "Uncategorized"
        End Get
    End Property
End Class

Public Class ModernPosCartLineModel
    Public Property LineId As Integer
    Public Property Item As ModernPosItemModel
    Public Property Quantity As Decimal
    Public Property UnitPrice As Decimal

    Public ReadOnly Property LineTotal As Decimal
        Get
            ' Rounds half away from zero to two decimals, so 3 × 1.335 = 4.005 becomes 4.01.
            Return Math.Round(Me.Quantity * Me.UnitPrice, 2, MidpointRounding.AwayFromZero)
        End Get
    End Property

    Public ReadOnly Property VatAmount As Decimal
        Get
            ' A missing item, or a tax percentage of zero or less, gives zero VAT.
            If Me.Item Is Nothing OrElse Me.Item.TaxPercentage <= 0D Then Return 0D

            Dim vatRate = Me.Item.TaxPercentage / 100D
            If Me.Item.VatIncluded Then
                ' Takes the VAT out of the already-rounded total. At 15%, a total of 115.00 gives
                ' 115.00 − 115.00/1.15 = 15.00.
                Return Math.Round(Me.LineTotal - (Me.LineTotal / (1D + vatRate)), 2, MidpointRounding.AwayFromZero)
            End If

            ' When VAT is not included, it is calculated on top of the total and is not part of
            ' LineTotal. At 15%, a total of 100.00 gives 15.00.
            Return Math.Round(Me.LineTotal * vatRate, 2, MidpointRounding.AwayFromZero)
        End Get
    End Property

    Public ReadOnly Property DisplayName As String
        Get
            ' With no item, the line shows an empty name instead of throwing an error.
            If Me.Item Is Nothing Then Return ""
            Return Me.Item.DisplayName
        End Get
    End Property
End Class
End Namespace
