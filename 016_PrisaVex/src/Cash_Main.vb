' Declares the point-of-sale cash form's controls as WithEvents fields, the designer component
' container and its disposal, and the private state for the current bill, system settings, shift
' details and layout sizing. These fields only declare the controls, so renaming one breaks any
' Handles clause that names it. Layout constants come in normal and compact pairs next to a width
' threshold constant, and two constants name the columns for the stored splitter distances.
Imports LanriDex
Imports GreenTechConnections
Imports GreenTechDatabaseManager
Imports System.Threading
Imports GreenTechTaxManager
Imports GreenTechPrint
Imports System.Web.UI.WebControls
Imports GreenTechCPRReader
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Cash_Main
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only managed disposal (disposing True) releases the container. During finalization the
        ' check fails and nothing is touched, and a form with no container-owned components leaves
        ' components as Nothing.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths so MyFrmStyle and Form can free their own resources;
        ' skipping it would leave the base form's resources unreleased.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach through Handles clauses; assigning a new control to one of
    ''' these fields moves those handlers to it and detaches them from the old one.
    ''' </summary>
    Friend WithEvents btnFindItem As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cashSummaryLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtbarcode As System.Windows.Forms.TextBox
    Friend WithEvents cashSearchLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btn_remove As System.Windows.Forms.Button

    Friend WithEvents lbl_bill_vat As System.Windows.Forms.Label
    Friend WithEvents btn_tran_rep As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_sales_rep As System.Windows.Forms.Button
    Friend WithEvents btn_remove_sales_rep As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbl_bill_amt As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers can touch the form's
    ''' controls directly without marshalling.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pnl_header As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents pnlSplitContainerHost As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cashFunctionLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btn_bill_discount As System.Windows.Forms.Button
    Friend WithEvents lbl_nomqty As System.Windows.Forms.Label
    Friend WithEvents lbl_qty As System.Windows.Forms.Label
    Friend WithEvents btn_numbad As System.Windows.Forms.Button
    Friend WithEvents Usr_pos_shortcut1 As Global.PrisaVex.usr_pos_shortcut
    Friend WithEvents btn_filter_bill_item As System.Windows.Forms.Button
    Friend WithEvents pnl_filter_grid As System.Windows.Forms.Panel
    Friend WithEvents cashFilterLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btn_close_filter As System.Windows.Forms.Button
    Friend WithEvents txt_filter_grid As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btn_filter As System.Windows.Forms.Button
    Friend WithEvents btnOrderMode As System.Windows.Forms.Button
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents btnCollectBill As System.Windows.Forms.Button
    Friend WithEvents btnModifires As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnAddSchedual As System.Windows.Forms.Button
    Friend WithEvents btnRemoveSchedual As System.Windows.Forms.Button
    Friend WithEvents pnlZatcaStatusBadgeHost As System.Windows.Forms.Panel
    Friend WithEvents PosFunctionKeys1 As POSFunctionKeys

    ''' <summary>
    ''' Shared and ReadOnly, so every Cash_Main instance locks on this one object and it can never
    ''' be replaced while a SyncLock is waiting on it.
    ''' </summary>
    Private Shared ReadOnly posStartupTraceLock As New Object()
    Private startupLoader As frmLoader
    Private startupLoaderDeferredDispose As frmLoader
#Region "Fields & Properties"
#Region "Bill Properties"
    ''' <summary>
    ''' A BindingList raises ListChanged on adds, removals and resets, which keeps any control bound
    ''' to it in step with the bill's transactions.
    ''' </summary>
    Private BindingTranList As System.ComponentModel.BindingList(Of BillTransaction)
    ''' <summary>
    ''' Both splitter column names are plain strings that differ only by the trailing 2, so mixing
    ''' them up would swap the two stored distances.
    ''' </summary>
    Private Const PosMasterSplitContainer1DistanceColumn As String = "spliter_distance"
    Private Const PosMasterSplitContainer2DistanceColumn As String = "spliter_distance2"
    Private Const DefaultSplitContainer1Distance As Integer = 750
    Private Const PosCompactWidthThreshold As Integer = 1180
    ''' <summary>
    ''' Each compact width is smaller than its normal partner: summary 300 to 248 saves 52, action
    ''' rail 92 to 76 saves 16, and search button 44 to 36 saves 8, for 76 in all.
    ''' </summary>
    Private Const PosSummaryNormalWidth As Integer = 300
    Private Const PosSummaryCompactWidth As Integer = 248
    Private Const PosActionRailNormalWidth As Integer = 92
    Private Const PosActionRailCompactWidth As Integer = 76
    Private Const PosSearchNormalButtonWidth As Integer = 44
    Private Const PosSearchCompactButtonWidth As Integer = 36
    Private Const PosCompactTopPanelMaxHeight As Integer = 328
    Private Const PosSplitterPanelMinimumSize As Integer = 0
    Private Const PosDocumentAdjustmentSide As String = "SALES"
    Private Const PosDiscountAdjustmentType As String = "DISCOUNT"
    ''' <summary>
    ''' The two narration texts differ, so an automatic customer discount and a manual bill discount
    ''' can be told apart by narration even though both use the same side and type strings above.
    ''' </summary>
    Private Const PosAutoCustomerDiscountNarration As String = "POS auto customer discount"
    Private Const PosManualBillDiscountNarration As String = "POS bill discount"
    Private cashMainZatcaStatusBadge As frm_maxplus_zatca_submit_result
#End Region
#Region "Params"
    ''' <summary>
    ''' Dim at class level declares a Private field, the same access as the Private members around
    ''' it.
    ''' </summary>
    Dim dt_promotions As DataTable
#End Region
    Public Property Bill_header_footer As DataTable
    Private Bill_Tran_ID As Integer
    'Manage customer discount and promotations
    Dim Auto_Customer_Discount_Perc As Double

#End Region
#Region "Sys_Params"
    Public Property Block_Sell_None_Stock_Items As Boolean
    Dim Ask_Terms_Condition As Boolean
    Public Property Cost_Method As CostMethod

    Public Property Grouping_Items As Boolean
    Dim Ask_Customer_Details As Boolean

    Dim Ask_Sales_Repr As Boolean
    Dim Roll_Printer_name As String
    Dim A4_Printer_name As String
    Public Property default_receipt_paper_size As String
    Dim pos_invoice_top_margin As String
    Public Property Print_Sales_Man_In_Receiptheader As String
    Public Property shift_id As Integer
    Public Property shift_date As String
    Public Property shift_time As String
#End Region

    ''' <summary>
    ''' A Property without an access modifier is Public in Visual Basic, so these auto-properties
    ''' are as visible as the ones marked Public.
    ''' </summary>
    Property Form_Loaded As Boolean
#Region "Promotion Properties"
    Property Promotion_Query As String

    Property sound As Boolean
    Public Property scale_method As String
    Property advacne_customer_code As String
    Property advacne_customer_name As String
#End Region
    Dim Selected_Price_List As BillPaymentProcessor.Price_List
    Dim Maintainance_doc_ref As String
    Dim SafeModetime_Parameter As Integer
    Dim Safed_time As Integer
    Dim reseration_dropdown As ToolStripDropDown
    Public Property SelectedReceiptLayOut As TemplateListItem

    Private Const ScanResetMs As Integer = 100
    Private Const ScanSpeedMs As Integer = 35

    Private _payCtx As BillPaymentProcessor.Context
    ''' <summary>
    ''' Auto-implemented Boolean properties start as False, so editing of the selected quantity and
    ''' selected transactions is off until something sets them.
    ''' </summary>
    Property EditSelectedQty As Boolean
    Property EditSelectedTransactions As Boolean
    Private _currentOrderMode As OrderModeModel
End Class
