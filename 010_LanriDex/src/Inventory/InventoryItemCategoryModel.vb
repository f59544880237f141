' Describes one item group: its code, name, parent, point-of-sale visibility and style; it carries
' data only.
Namespace Inventory
<Serializable>
Public Class InventoryItemCategoryModel

    Public Property GroupCode As String
    Public Property GroupName As String
    Public Property Parent As String
    Public Property DisplayInPos As Boolean
    Public Property GroupStyle As String

End Class
End Namespace
