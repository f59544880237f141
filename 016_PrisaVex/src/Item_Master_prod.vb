' Declares the controls and private state of a Windows Forms item master screen built on
' MyFrmStyle. The controls include data grids, checkboxes, combo boxes, a tree view with an image
' list, a picture box with a file dialog, and paired English and Arabic rich text boxes for names
' and descriptions. The class also holds a SQL transaction, barcode and code-format settings, and
' the currently selected item row. A native SendMessage import lets the form post Win32 messages
' straight to window handles.
Imports PrisaVex.Server_Class
Imports PrisaVex.Server_Class.Main

Imports System.Runtime.InteropServices
Imports PrisaVex.GlobalClass


Imports PrisaVexDB
Imports DocumentFormat.OpenXml.Office.CustomUI
Imports System.Data.SqlClient
Imports PrisaVex.Item_Master_prod
Imports System.ComponentModel
Imports ZXing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Item_Master_prod
    Inherits PrisaVex.MyFrmStyle

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any method in this partial class bind to these controls' events through a
    ''' Handles clause, and Friend makes the controls reachable from elsewhere in the assembly.
    ''' </summary>
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents lbl_avg_cost As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents chk_saleable As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents dg_package_items As System.Windows.Forms.DataGridView
    Friend WithEvents chk_auto_change_price As System.Windows.Forms.CheckBox
    Friend WithEvents btn_reset As System.Windows.Forms.Button
    Friend WithEvents btn_Browse As System.Windows.Forms.Button
    Friend WithEvents pic_logo As System.Windows.Forms.PictureBox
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
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents chk_blk_sal_less_stock As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_blk_sal_less_stock As System.Windows.Forms.Label
    Friend WithEvents chk_blk_sale_les_buyprice As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_blk_buy_price As System.Windows.Forms.Label
    Friend WithEvents btn_matrix As System.Windows.Forms.Button
    Friend WithEvents btn_import_barcode As System.Windows.Forms.Button
    Friend WithEvents btn_apply_to_all As System.Windows.Forms.Button
    Friend WithEvents lbl_ar_description As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_ar_name As System.Windows.Forms.RichTextBox
    Friend WithEvents txt_en_description As System.Windows.Forms.RichTextBox
    Friend WithEvents txt_ar_description As System.Windows.Forms.RichTextBox
    Friend WithEvents txt_en_name As System.Windows.Forms.RichTextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txt_avg_cost As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents cmbTaxHeader As System.Windows.Forms.ComboBox
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnModifires As System.Windows.Forms.LinkLabel
    Friend WithEvents lblmodifires As System.Windows.Forms.Label
    Friend WithEvents cmbModifires As System.Windows.Forms.ComboBox
    Friend WithEvents btnKitchenPrinters As System.Windows.Forms.LinkLabel
    Friend WithEvents lblActive As System.Windows.Forms.Label

    ''' <summary>
    ''' The barcode length is stored as a plain integer field, so it stays zero until some code
    ''' assigns it.
    ''' </summary>
    Private Weight_Barcode_Length As Integer

    Private itemmastercodeformat As String

    Private defaultitemclass As String

    ''' <summary>
    ''' A transaction kept as a field can span several method calls, but it must end in exactly one
    ''' Commit or Rollback. Every command on its connection must set this transaction before running
    ''' while it is open.
    ''' </summary>
    Private Items_Transactions As SqlTransaction

    Private gname As String
    Private gcode As String
    Private checkparent As Boolean

    ''' <summary>
    ''' The System.Drawing StringFormat held here sets alignment and trimming whenever text is drawn
    ''' with it, and it is disposable.
    ''' </summary>
    Private frmt As StringFormat

    ''' <summary>
    ''' The selected item row is public, so callers outside the form can set or read it directly. It
    ''' is Nothing until something assigns it.
    ''' </summary>
    Public Selected_Item As DataRow

    ''' <summary>
    ''' IntPtr for the handle and both parameters keeps the signature correct in 32-bit and 64-bit
    ''' processes, and CharSet.Auto resolves to the Unicode export on current Windows. SendMessage
    ''' runs synchronously, so the caller waits until the target window procedure returns.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
    Private Shared Function SendMessage(ByVal hWnd As System.IntPtr, ByVal msg As Integer, ByVal wParam As System.IntPtr, ByVal lParam As System.IntPtr) As System.IntPtr
    End Function
End Class
