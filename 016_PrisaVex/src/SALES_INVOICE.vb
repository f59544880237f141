' Declares the designer-managed half of the sales invoice form: the toolbar buttons, document
' header inputs, customer card and invoice lines grid card, plus a few form-level fields for
' adjustments, a status timer and stock or pricing switches. The constructor fixes the document
' type and clears the selected address before building the controls, and Dispose releases the
' designer container before disposing the base form.
Imports CrystalDecisions.CrystalReports.Engine
Imports LanriDex
Imports LanriDex.PrintEnums
Imports GreenTechReportTransactions
Imports PrisaVex.Database
Imports PrisaVex.XtraColors
Imports GreenTechConnections
Imports GreenTechDatabaseManager
Imports GreenTechTaxManager
Imports GreenTechDatabase
Imports MaxBootstrapWinFormsControls.Sales_invoiceRowCollection
Imports MaxBootstrapWinFormsControls.BsLabelWithControl
Imports MaxBootstrapWinFormsControls
Imports GreenTechTaxManager.ZatcaPayloadVariables
Imports MaxPlusZatcaCore

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SALES_INVOICE
    Inherits MyFrmStyle

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is declared WithEvents so handler methods can attach through Handles clauses,
    ''' and Friend scope keeps them reachable from other code in the same assembly.
    ''' </summary>
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents Button16 As ToolStripButton
    Friend WithEvents btnSave As ToolStripButton
    Friend WithEvents Button1 As ToolStripButton
    Friend WithEvents btnFindDocument As ToolStripButton
    Friend WithEvents btnAdjustments As ToolStripButton
    Friend WithEvents btnPrint As ToolStripButton
    Friend WithEvents closebutton As ToolStripButton
    Friend WithEvents btn_print_thermall As ToolStripButton
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents salesPageLayout As TableLayoutPanel
    Friend WithEvents UsrDocumentTransactions2 As UsrDocumentTransactions
    Friend WithEvents tableHeader As TableLayoutPanel
    Friend WithEvents GroupBox1 As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents tlpDocumentHeader As TableLayoutPanel
    Friend WithEvents pic_other_ref As PictureBox
    Friend WithEvents lbl_currency As Label
    Friend WithEvents cmb_currency As ComboBox
    Friend WithEvents txt_rate As TextBox
    Friend WithEvents lbl_rate As Label
    Friend WithEvents txt_lpo_date As MaskedBoX
    Friend WithEvents txt_due_date As MaskedBoX
    Friend WithEvents txt_rmarks As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents txt_doc_date As MaskedBoX
    Friend WithEvents txtOtherRef As TextBox
    Friend WithEvents btn_find_invoice As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_doc_ref As TextBox
    Friend WithEvents gp_customer As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents tlpCustomerDetails As TableLayoutPanel
    Friend WithEvents flpCustomerActions As FlowLayoutPanel
    Friend WithEvents lbl_payment_method As Label
    Friend WithEvents cmb_payment As ComboBox
    Friend WithEvents btnFindEntity As Button
    Friend WithEvents txt_mobile As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txt_cust_code As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txt_cust_name As TextBox
    Friend WithEvents Label30 As Label
    Friend WithEvents txt_sales_man As TextBox
    Friend WithEvents txt_sales_name As TextBox
    Friend WithEvents lbl_edit_customer As LinkLabel
    Friend WithEvents lbl_add_new As LinkLabel
    Friend WithEvents lbl_receipt_voucher As LinkLabel
    Friend WithEvents lbl_customer_report As LinkLabel
    Friend WithEvents cmb_address As ComboBox
    Friend WithEvents lbl_address As Label
    Friend WithEvents invoiceLinesCard As MaxBootstrapWinFormsControls.usrBsGridCard

    ''' <summary>
    ''' Created with the form, so it starts empty for each form instance and is never Nothing at
    ''' first use.
    ''' </summary>
    Dim documentAdjustments As New List(Of DocumentAdjustment)

    ''' <summary>
    ''' Holds Nothing until it is assigned.
    ''' </summary>
    Private salesInvoiceZatcaStatusBadge As frm_maxplus_zatca_submit_result

    ''' <summary>
    ''' variable that contain if the form is loaded or not
    ''' </summary>
    Dim Loaded As Boolean = False
    ''' <summary>
    ''' Field initializers run when the form is constructed, so this starts as the construction
    ''' time, not the load time.
    ''' </summary>
    Dim lastStatusTime As Date = Now
    ''' <summary>
    ''' Ticks about once per second once started; a Windows Forms timer starts disabled and raises
    ''' Tick on the UI thread, so handlers can touch controls directly.
    ''' </summary>
    Private WithEvents statusTimer As New System.Windows.Forms.Timer With {.Interval = 1000}

    ''' <summary>
    ''' All three switches default to False, so the stock check, the tag-price block and the stock
    ''' effect stay off unless they are set later.
    ''' </summary>
    Dim check_stock_before_sales As Boolean = False
    Dim block_sale_less_tag_price As Boolean = False
    Dim Effect_Stock As Boolean = False

    Public Sub New()
        ' Both assignments come before InitializeComponent, so the document type is already "IN"
        ' and no address is selected while the controls are created and any events they raise
        ' during setup run.
        doc_type = "IN"
        selectedAddressCode = Nothing
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the container throws;
        ' components are released only on an explicit Dispose, where disposing is True, and not on
        ' a finalizer pass.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
