''' <summary>
''' Event data that pairs a POSFunctionKeyItem with its item index and page index, all set once by
''' the constructor and read-only afterwards.
''' </summary>
Public Class POSFunctionKeyEventArgs
    Inherits EventArgs

    Public ReadOnly Property Item As POSFunctionKeyItem
    Public ReadOnly Property ItemIndex As Integer
    Public ReadOnly Property PageIndex As Integer

    Public Sub New(item As POSFunctionKeyItem, itemIndex As Integer, pageIndex As Integer)
        Me.Item = item
        Me.ItemIndex = itemIndex
        Me.PageIndex = pageIndex
    End Sub
End Class
