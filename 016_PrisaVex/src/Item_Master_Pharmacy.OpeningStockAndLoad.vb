' Records opening stock for a pharmacy item and sets up the item master form when it opens.
' Update_Open_Stock writes a stock-take document through the caller's SqlCommand: first a header,
' then one item line, both at the default location. The load handler reads system parameters with
' fixed fallbacks, hides two tabs, binds the price list and loads the form for item code "0".
' Double-clicking the group code opens a selection dialog and validates the chosen group.
Imports System.Data.SqlClient
Imports GreenTechConnections.GreenTechDatabaseLayer
Imports GreenTechConnections.GreenTechDatabaseLayer.General_Module

Partial Public Class Item_Master_Pharmacy
    Inherits MyFrmStyle

    Function Connect() As SqlConnection
        Connect = Code.GetConnection(60)
    End Function
    Public Sub Update_Open_Stock(cmd As SqlCommand, item_code As String, qty As Double, avg_code As Double, item_name As String)
        Try
            ' When the on-hand box is read-only, no document number is generated and nothing is
            ' saved.
            If txt_on_hand.ReadOnly Then Exit Sub

            Dim trans_flag As String = "P"
            ' Save_Header and Add_Item both receive this number, and that shared number is what
            ' links the item line to its header.
            Dim doc_no As String = Auto_Generate(cmd, "ST")

            Dim st As New cl_stock_take
            st.Save_Header(cmd, trans_flag, doc_no, Format(Now, Code.GlobalDatedFromat), "ST", "", Code.Default_Location_Code, "", "", Code.usr_id)
            ' The quantity is recorded in PCS with a factor of 1. A blank average-cost box is
            ' passed as 0.
            st.Add_Item(cmd, trans_flag, Format(Now, Code.GlobalDatedFromat), doc_no, "ST", item_code, qty, "PCS", 1, avg_code, item_name, "", item_code, 0, Code.Default_Location_Code, CDbl(mycon.IsNull(txt_avg_cost.Text, 0)), False)
        Catch ex As Exception
            ' Errors are shown to the user and then rethrown, so the caller does not carry on
            ' when the stock-take was not saved.
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
    Sub Item_Master_prod_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Me.DesignMode Then Exit Sub
        LoadTaxHeaders(Me.cmbTaxHeader)
        ' Each parameter falls back to a default when IsNull finds no value. For example, a
        ' missing stock barcode length gives 13.
        defaultitemclass = mycon.IsNull(get_system_parameter_value("default_item_master_class"), "Stocking")
        itemmastercodeformat = mycon.IsNull(get_system_parameter_value("itemmastercodeformat"), "000000")
        Weight_Barcode_Length = mycon.IsNull(get_system_parameter_value("weightbarcodelength"), 5)
        Stock_Barcode_Length = mycon.IsNull(get_system_parameter_value("stockbarcodelength"), 13)

        frmt = New StringFormat()
        frmt.Alignment = StringAlignment.Center
        frmt.LineAlignment = StringAlignment.Far
        frmt.Trimming = StringTrimming.EllipsisPath
        TabControl1.TabPages.Remove(tb_package)
        TabControl1.TabPages.Remove(tb_promotion)
        fill_unit_master()

        Button10.Enabled = False
        cmb_item_type.Text = defaultitemclass
        cmb_price_list.DataSource = dst_units.Tables(1)
        cmb_price_list.ValueMember = "price_code"
        cmb_price_list.DisplayMember = "name"
        cmb_price_list.SelectedValue = Default_Price_List_code

        find_item_by_item_code("0", False)
        Button1.Enabled = False
        txt_item_code.ReadOnly = False
        Code.Set_OpenDialogFilter(OpenFileDialog3)
    End Sub
    Private Sub txt_group_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_group_code.DoubleClick
        Using frm As New frm_select_item_group
            If frm.ShowDialog = DialogResult.OK Then
                ' The selected node's Name is used as the group code and its Text as the group
                ' name. Valid_Group_Code then checks the code that was just filled in.
                Me.txt_group_code.Text = frm.TreeView1.SelectedNode.Name
                Me.txt_group_name.Text = frm.TreeView1.SelectedNode.Text
                Valid_Group_Code(txt_group_code.Text)
            End If
        End Using
    End Sub
End Class
