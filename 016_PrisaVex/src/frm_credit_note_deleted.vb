' Declares the field part of a designer-managed Windows Forms class that derives from MyFrmStyle:
' its toolbar buttons, text boxes, combo boxes, labels and link labels, plus a usr_sales control.
' It also holds a SqlConnection, a DataSet and a SqlTransaction, which stay Nothing until other
' code assigns them. The constructor calls InitializeComponent, and Dispose releases the
' designer's component container.
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frm_credit_note_deleted
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base class Dispose still runs if disposing the component
        ' container throws.
        Try
            ' The container is disposed only on an explicit Dispose call, where disposing is True,
            ' and only if it was created. It stays Nothing when the form owns no designer
            ' components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in this partial class attach to these controls.
    ''' </summary>
    Friend WithEvents Button15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents gp_customer As System.Windows.Forms.GroupBox
    Friend WithEvents txt_cust_code As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_cust_name As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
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
    Friend WithEvents Label4 As Label
    Friend WithEvents btn_note As ToolStripButton
    Friend WithEvents btn_find_invoice As Button

    ''' <summary>
    ''' This field holds 0 until some code assigns it.
    ''' </summary>
    Private doc_trn As Integer
    ''' <summary>
    ''' The initializer runs during construction, before the constructor body and
    ''' InitializeComponent.
    ''' </summary>
    Private doc_type As String = "CN"






    ''' <summary>
    ''' Dim at class level makes this field Private. This Dispose override never closes or disposes
    ''' the connection.
    ''' </summary>
    Dim cn_ As SqlConnection

    ''' <summary>
    ''' This auto-implemented property starts at 0.
    ''' </summary>
    Property Change_Payment_Method_Time As Integer


    ''' <summary>
    ''' Setting this to Nothing is the same as a String's default value.
    ''' </summary>
    Property Current_Branch_Code As String = Nothing

    Private dst_doc As DataSet
    Private doc_Transactions As SqlTransaction

    ''' <summary>
    ''' InitializeComponent must run here before any control field is used, since each one is
    ''' Nothing until then.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
