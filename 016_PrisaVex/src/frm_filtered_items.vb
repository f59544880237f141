''' <summary>
''' Chooses one item when a POS search finds several (Data_Items); the till reads Selected_Row
''' after OK.
''' </summary>
Public Class frm_filtered_items

    Public Property Data_Items As List(Of LanriDex.Inventory.ItemMasterModel)
    Public Property Selected_Row As LanriDex.Inventory.ItemMasterModel

    Private Sub frm_filtered_items_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With automatic columns turned off, only the four columns below show. Each one is bound
        ' by DataPropertyName to an ItemMasterModel property.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Barcode", .HeaderText = "Barcode"})
        DataGridView1.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Name", .HeaderText = "Name"})
        DataGridView1.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Unit", .HeaderText = "Unit"})
        DataGridView1.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "UnitPrice", .HeaderText = "Price"})
        DataGridView1.DataSource = Data_Items
    End Sub

    ''' <summary>
    ''' OK and a double-click on a row share this handler, so either one picks the current row.
    ''' </summary>
    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click, DataGridView1.CellDoubleClick
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        ' TryCast gives Nothing for a row that is not an ItemMasterModel; the dialog then stays
        ' open instead of returning OK.
        Selected_Row = TryCast(DataGridView1.CurrentRow.DataBoundItem, LanriDex.Inventory.ItemMasterModel)
        If Selected_Row IsNot Nothing Then DialogResult = DialogResult.OK
    End Sub

End Class
