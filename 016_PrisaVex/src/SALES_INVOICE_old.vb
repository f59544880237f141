' Declares the controls and working state of a Windows Forms sales invoice screen that derives
' from MyFrmStyle. The WithEvents fields hold the customer, document, currency, payment and
' toolbar controls, so handlers in the partial class can attach to their events with Handles
' clauses. Private fields keep a document number, a document type code, a SQL Server connection, a
' DataSet and a SqlTransaction for the class's other members to share.
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class SALES_INVOICE_old
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base class release its own resources even if disposing the component
        ' container throws.
        Try
            ' The container is released only on an explicit dispose, not from a finalizer, and
            ' only if it was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button15 As ToolStripButton
    Friend WithEvents Button9 As ToolStripButton
    Friend WithEvents gp_customer As GroupBox
    Friend WithEvents txt_cust_code As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txt_cust_name As TextBox
    Friend WithEvents Label30 As Label
    Friend WithEvents Button1 As ToolStripButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txt_due_date As MaskedBoX
    Friend WithEvents txt_rmarks As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents txt_doc_date As MaskedBoX
    Friend WithEvents txt_other_ref As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_doc_ref As TextBox
    Friend WithEvents Button10 As ToolStripButton
    Friend WithEvents closebutton As ToolStripButton
    Friend WithEvents Button16 As ToolStripButton
    Friend WithEvents usr_sales1 As usr_sales
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents cmb_users As ComboBox
    Friend WithEvents btn_add_sales_man As Button
    Friend WithEvents txt_customer_balance As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents lbl_cust_adress As Label
    Friend WithEvents txt_address As TextBox
    Friend WithEvents pic_other_ref As PictureBox
    Friend WithEvents lbl_currency As Label
    Friend WithEvents cmb_currency As ComboBox
    Friend WithEvents txt_rate As TextBox
    Friend WithEvents Button3 As Button
    Friend WithEvents btn_terms As Button
    Friend WithEvents lbl_condition As Label
    Friend WithEvents txt_lpo As TextBox
    Friend WithEvents lbl_other_ref As Label
    Friend WithEvents btn_send_mail As ToolStripButton
    Friend WithEvents lbl_payment_method As Label
    Friend WithEvents cmb_payment As ComboBox
    Friend WithEvents txt_mobile As TextBox
    Friend WithEvents lbl_mobile As Label
    Friend WithEvents lbl_customer_report As LinkLabel
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents lbl_receipt_voucher As LinkLabel
    Friend WithEvents lbl_add_new As LinkLabel
    Friend WithEvents lbl_edit_customer As LinkLabel
    Friend WithEvents txt_vat_no As TextBox
    Friend WithEvents lbl_vat_no As Label
    Friend WithEvents btn_change_payment_method As ToolStripButton
    Friend WithEvents btn_print_thermall As ToolStripButton
    Friend WithEvents cmb_address As ComboBox
    Friend WithEvents lbl_address As Label

    Private doc_trn As Integer
    ''' <summary>
    ''' Every new instance starts with the code "IN"; members see this value unless they assign
    ''' another.
    ''' </summary>
    Private doc_type As String = "IN"
    Private cn_ As SqlConnection
    ''' <summary>
    ''' With useUserOverride set to True, the user's own regional settings replace the fr-FR
    ''' defaults, such as the comma decimal separator, when fr-FR is the current system culture.
    ''' </summary>
    Dim Format1 As New System.Globalization.CultureInfo("fr-FR", True)
    Private dst_doc As DataSet
    ''' <summary>
    ''' A SqlTransaction belongs to a single connection, so commands run under it must use that same
    ''' connection.
    ''' </summary>
    Private doc_Transactions As SqlTransaction

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
