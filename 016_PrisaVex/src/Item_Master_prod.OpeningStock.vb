' Posts an item's opening stock as a stock-take document and fills the item-type list.
' Update_Open_Stock writes a header and then one item line through the caller's command, using the
' average cost held in the cost text box. LoadItemTypes binds the combo to the inventory item
' types, showing English or Arabic names by the selected language.
Imports SolviLorDatabaseManager
Imports LanriDex


Partial Public Class Item_Master_prod
    Inherits PrisaVex.MyFrmStyle

    Public Property Avg_Cost() As Double
        Get
            ' The getter reads the text box, so it returns whatever the box shows after the
            ' setter's currency formatting.
            Return mycon.IsNull(txt_avg_cost.Text, 0)
        End Get
        Set(value As Double)
            txt_avg_cost.Text = Code.Currency(value, False)
        End Set
    End Property
    Public Property Stock_Barcode_Length() As Integer
    Public Property defultTaxHeader() As Integer
    Public Sub Update_Open_Stock(cmd As SqlClient.SqlCommand, item_code As String, qty As Double, avg_code As Double, item_name As String)
        Try
            ' The guard tests the text-box cost, not the avg_code argument, so a zero cost on
            ' screen skips posting.
            If Avg_Cost <= 0 OrElse qty <= 0 Then Exit Sub
            ' A read-only on-hand box means no opening stock is posted.
            If txt_on_hand.ReadOnly Then Exit Sub
            Dim _doc_type = "P"
            ' The document number comes from the caller's command, so the header and the item line
            ' share it.
            Dim _doc_no = Code.Auto_Generate(cmd, "ST")
            Dim mycls As New cl_stock_take
            mycls.Save_Header(cmd, _doc_type, _doc_no, Format(Now, Code.GlobalDatedFromat), "ST", "", Code.Default_Location_Code, "", "", Code.usr_id)
            mycls.Add_Item(cmd, _doc_type, Format(Now, Code.GlobalDatedFromat), _doc_no, "ST", item_code, qty, "PCS", 1, avg_code, item_name, "", item_code, 0, Code.Default_Location_Code, Avg_Cost, False)
        Catch ex As Exception
            ' The error is shown and then rethrown, so the caller's save does not go on as if
            ' the posting had succeeded.
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub LoadItemTypes()
        Try
            ' The data source is cleared first so the new display and value members take effect
            ' when it is bound again.
            cmb_item_type.DataSource = Nothing
            cmb_item_type.DisplayMember = If(Code.Selected_language = LanriDex.LanriDex.Language.English, "EnName", "ArName")
            cmb_item_type.ValueMember = "Code"
            cmb_item_type.DataSource = Inventory.InventoryItemTypes.Items
        Catch ex As Exception
            ' Errors here are only shown, not rethrown.
            Code.MsgBox("LoadItemTypes: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
