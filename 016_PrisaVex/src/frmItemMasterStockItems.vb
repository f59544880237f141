Imports LanriDex.Inventory

''' <summary>
''' The item editor for every item type but expiry items (stocking, weighed, service...): the same
''' screen as frmItemMasterExpireItems, with a new item taking the type it is opened for
''' (stocking when none is given) instead of the expiry type.
''' </summary>
Public Class frmItemMasterStockItems
    Inherits frmItemMasterExpireItems

    Public Sub New(itemCode As String, _ItemMaster As InventoryItemMasterModel, itemType As InventoryItemTypeModel)
        MyBase.New(itemCode, _ItemMaster)
        If _ItemMaster Is Nothing AndAlso ItemMaster IsNot Nothing AndAlso String.IsNullOrWhiteSpace(ItemMaster.Code) Then
            ItemMaster.ItemType = If(itemType, InventoryItemTypes.GetByEnum(InventoryItemTypeEnum.Stocking))
        End If
    End Sub

End Class
