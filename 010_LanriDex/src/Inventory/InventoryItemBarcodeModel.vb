' Holds one item barcode with its factor, its costs, optional timestamps and the unit it belongs
' to; it carries data only.
Namespace Inventory
<Serializable>
Public Class InventoryItemBarcodeModel
    Public Property Barcode As String
    Public Property Factor As Decimal
    Public Property BarcodeType As String
    Public Property AvgCost As Decimal
    Public Property StdCost As Decimal
    Public Property CreatedTime As Nullable(Of DateTime)
    Public Property ModifyTime As Nullable(Of DateTime)
    Public Property InventoryItemUnit As InventoryItemUnitModel
End Class
End Namespace
