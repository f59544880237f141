' Declares the state of a form derived from MyFrmStyle. Most of it is toolbar buttons, tab pages,
' grids, text boxes, check boxes, combo boxes and a picture box, all held as Friend WithEvents
' fields. After them come a few fields and properties for barcode lengths, a SQL transaction,
' codes, a string format, a price list table and a selected row. Every control field is
' WithEvents, so handlers declared with Handles clauses follow the field, and assigning a
' different control to a field moves those handlers to it. Nothing here is initialised; each
' member starts as Nothing, zero or False until other code sets it.
Imports DocumentFormat.OpenXml.Drawing.Diagrams
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Item_Master_Pharmacy
    Inherits MyFrmStyle

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes each of these controls reachable from any code in the same assembly, not only
    ''' from inside the form.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Button16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents txt_group_code As System.Windows.Forms.TextBox
    Friend WithEvents txt_group_name As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_item_code As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txt_stock_price As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chk_status As System.Windows.Forms.CheckBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents cmb_item_type As System.Windows.Forms.ComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txt_ar_description As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents chk_open_price As System.Windows.Forms.CheckBox
    Friend WithEvents txt_on_hand As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_stock_values As System.Windows.Forms.TextBox
    Friend WithEvents tb_package As System.Windows.Forms.TabPage
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Typed as PrisaVex.MyListBox rather than the standard ListBox, so any Handles clause on it
    ''' must name an event that this type exposes.
    ''' </summary>
    Friend WithEvents ListBox1 As PrisaVex.MyListBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents chk_remove As System.Windows.Forms.CheckBox
    Friend WithEvents btn_pck_add_item As System.Windows.Forms.Button
    Friend WithEvents btn_pck_remove_group As System.Windows.Forms.Button
    Friend WithEvents btn_pck_edit_group As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents txt_item_name As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This grid and the dt_price_list property further down are separate members; declaring both
    ''' does not bind the grid to the table.
    ''' </summary>
    Friend WithEvents dg_price_list As System.Windows.Forms.DataGridView
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_max_disc_per As System.Windows.Forms.TextBox
    Friend WithEvents tb_promotion As System.Windows.Forms.TabPage
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents lbl_avg_cost As System.Windows.Forms.Label
    Friend WithEvents txt_avg_cost As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents chk_saleable As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents dg_package_items As System.Windows.Forms.DataGridView
    Friend WithEvents chk_auto_change_price As System.Windows.Forms.CheckBox
    Friend WithEvents btn_reset As System.Windows.Forms.Button
    Friend WithEvents btn_Browse As System.Windows.Forms.Button
    Friend WithEvents pic_logo As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' An OpenFileDialog has no chosen file until ShowDialog returns DialogResult.OK, so FileName
    ''' should only be read after that result.
    ''' </summary>
    Friend WithEvents OpenFileDialog3 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmb_price_list As System.Windows.Forms.ComboBox
    Friend WithEvents chk_patch_ref As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btn_item_history As System.Windows.Forms.Button
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents chk_leasing As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_leasing As System.Windows.Forms.Label
    Friend WithEvents Button8 As System.Windows.Forms.Button
    ''' <summary>
    ''' The drop-down's menu entries are separate fields below, and each raises its own Click event
    ''' rather than the button's.
    ''' </summary>
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents RetailMenuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LaundryMenuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chk_blk_sal_less_stock As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_blk_sal_less_stock As System.Windows.Forms.Label
    Friend WithEvents chk_blk_sale_les_buyprice As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_blk_buy_price As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btn_matrix As System.Windows.Forms.Button
    Friend WithEvents btn_import_barcode As System.Windows.Forms.Button
    Friend WithEvents btn_apply_to_all As System.Windows.Forms.Button
    Friend WithEvents Label10 As Label
    Friend WithEvents cmb_end_user As ComboBox
    Friend WithEvents txt_country_region As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents txt_Manufacture As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents txt_item_description As TextBox
    Friend WithEvents LinkLabel2 As LinkLabel
    Friend WithEvents cmbTaxHeader As ComboBox

#Region "Private Variables"
    ''' <summary>
    ''' Public auto-implemented property, so other forms can read or set it; being an Integer, it
    ''' holds 0 until something assigns it.
    ''' </summary>
    Public Property Stock_Barcode_Length As Integer
    ''' <summary>
    ''' Dim at class level declares a Private field, so unlike Stock_Barcode_Length this length is
    ''' visible only inside the class.
    ''' </summary>
    Dim Weight_Barcode_Length As Integer
    Dim itemmastercodeformat As String
    Dim defaultitemclass As String
    ''' <summary>
    ''' A SqlTransaction belongs to the one SqlConnection that began it. Every command run under it
    ''' must use that connection and have its Transaction set. It must also be committed or rolled
    ''' back before that connection can begin another, since parallel transactions on one connection
    ''' throw.
    ''' </summary>
    Dim Items_Transactions As SqlClient.SqlTransaction
    ''' <summary>
    ''' Starts as Nothing rather than an empty string. VB's = operator treats Nothing as equal to
    ''' "", while String.Equals does not, so the choice of comparison changes results for an unset
    ''' value.
    ''' </summary>
    Dim old_item_code As String
    Dim gname As String
    Dim gcode As String
    ''' <summary>
    ''' A Boolean field, so it reads False until some code sets it.
    ''' </summary>
    Dim checkparent As Boolean
    ''' <summary>
    ''' Public auto-implemented property that is Nothing until a caller assigns a table, so its Rows
    ''' must not be touched before that check.
    ''' </summary>
    Public Property dt_price_list As DataTable
    ''' <summary>
    ''' StringFormat implements IDisposable, so the instance stored here keeps its native resources
    ''' until Dispose is called on it.
    ''' </summary>
    Private frmt As StringFormat
#End Region
    ''' <summary>
    ''' Public field holding a DataRow, which stays tied to its DataTable. Reading its current
    ''' values after the row has been deleted throws DeletedRowInaccessibleException, and it is
    ''' Nothing until assigned.
    ''' </summary>
    Public Selected_Item As DataRow
End Class
