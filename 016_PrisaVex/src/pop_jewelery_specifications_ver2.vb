' Declares the field set of a Windows Forms class derived from PrisaVex.MyFrmStyle: text boxes and
' labels, unit combo boxes with rate labels, a date picker, a logo picture box with a file dialog,
' an error provider, and a two-page tab control whose second page holds a data grid with add and
' remove buttons. Nothing here assigns a value, so each control field is Nothing until something
' sets it. Two Boolean properties let a caller set flags on the form, and one plain field holds a
' grid text-editing control.
Imports LanriDex
Imports System.Data.SqlClient
Imports GreenTechMessaging
Imports GreenTechConnections
Imports GreenTechDatabaseManager

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pop_jewelery_specifications_ver2
    Inherits PrisaVex.MyFrmStyle

    ''' <summary>
    ''' Typed as the IContainer interface rather than a concrete class, so any container
    ''' implementation can be assigned to it; like every field here it is Nothing until assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields, and assigning a new control to one of
    ''' them moves those handlers from the old instance to the new one automatically.
    ''' </summary>
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txt_st_ring As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txt_laser As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txt_mStamp As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txt_dcert As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txt_rod As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txt_pack As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txt_remarks As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    ''' <summary>
    ''' DateTimePicker.Value is a non-nullable DateTime, so this picker always yields a date, even
    ''' when the user has never touched it.
    ''' </summary>
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents txt_gold_price As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txt_diamond_price As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents txt_stone_price As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents txt_pearls_price As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    ''' <summary>
    ''' Button15 and btn_copy are ToolStripButton items, not controls, so they belong to a
    ''' ToolStrip's Items collection and never appear in the form's Controls collection.
    ''' </summary>
    Friend WithEvents Button15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_reset As System.Windows.Forms.Button
    Friend WithEvents btn_Browse As System.Windows.Forms.Button
    Friend WithEvents pic_logo As System.Windows.Forms.PictureBox
    Friend WithEvents OpenFileDialog3 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txt_loss_perc As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents txt_cost_before_loss As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents txt_extra_cost_perc As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    ''' <summary>
    ''' ErrorProvider1 shows an icon beside a given control once SetError receives a message, and
    ''' keeps it there until that control's message is cleared.
    ''' </summary>
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents txt_sold_inv As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tb_details As System.Windows.Forms.TabPage
    Friend WithEvents tb_package As System.Windows.Forms.TabPage
    Friend WithEvents dg_item_packages As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_remove_items As System.Windows.Forms.Button
    Friend WithEvents btn_add_items As System.Windows.Forms.Button
    Friend WithEvents cmb_diamond_unit As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_stone_unit As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_pearls_unit As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_diamon_rate As System.Windows.Forms.Label
    Friend WithEvents lbl_stone_rate As System.Windows.Forms.Label
    Friend WithEvents lbl_pearls_rate As System.Windows.Forms.Label
    Friend WithEvents btn_copy As System.Windows.Forms.ToolStripButton
    Friend WithEvents txt_item_code As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents cmbTaxHeader As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Both properties are Boolean auto-properties and read False until a caller sets them.
    ''' When Auto_Calculate_Total_Weight is False, the total weight is left as typed and not recomputed.
    ''' </summary>
    Public Property From_Purchase As Boolean
    ''' <summary>
    ''' Being an auto-property, it gets a hidden backing field named _Auto_Calculate_Total_Weight,
    ''' so no other member of the class may declare that name.
    ''' </summary>
    Public Property Auto_Calculate_Total_Weight As Boolean
    ''' <summary>
    ''' This field is declared without WithEvents, so no Handles clause can bind to it. Events from
    ''' the control held here must be wired with AddHandler and removed with RemoveHandler, or the
    ''' handlers build up each time it is set.
    ''' </summary>
    Dim ctl As DataGridViewTextBoxEditingControl

End Class
