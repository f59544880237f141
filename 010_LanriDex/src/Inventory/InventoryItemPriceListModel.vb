' Holds one price-list row for an item: the list's code and English and Arabic names, the barcode
' and unit it covers, and its prices and costs. It carries data only and does not check any of
' these values.
Namespace Inventory
<Serializable>
Public Class InventoryItemPriceListModel
    Public Property ID As Integer
    Public Property PriceListCode As String
    Public Property PriceListEnName As String
    Public Property PriceListArName As String
    Public Property BarCodeType As InventoryBarcodeType
    Public Property CurPrice As Decimal
    Public Property AvgCost As Decimal
    Public Property TagPrice As Decimal
    Public Property LastBuyPrice As Decimal
    Public Property StdCost As Decimal
    Public Property BuyPrice As Decimal
    Public Property Barcode As String
    Public Property UnitCode As String
    Public Property factor As Decimal
End Class
End Namespace
