Imports LanriDex.Inventory

''' <summary>
''' Picks one of several items that share a shortcut (units or barcodes of one item): a grid of
''' name, barcode, unit and price; a double click or OK closes with SelectedItem.
''' </summary>
Public Class Frm_ItemSelector

    Public Property SelectedItem As ItemMasterModel
    Private ReadOnly items As List(Of ItemMasterModel)

    Public Sub New(ByVal items As List(Of ItemMasterModel))
        InitializeComponent()
        Me.items = If(items, New List(Of ItemMasterModel))
        For Each item As ItemMasterModel In Me.items
            Grid.Rows.Add(item.Name, item.Barcode, item.Unit, item.UnitPrice)
        Next
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click, Grid.CellDoubleClick
        If Grid.CurrentRow Is Nothing OrElse Grid.CurrentRow.Index >= items.Count Then Exit Sub
        SelectedItem = items(Grid.CurrentRow.Index)
        DialogResult = DialogResult.OK
    End Sub

End Class
