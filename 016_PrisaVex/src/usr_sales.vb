' Declares a Windows Forms user control: its disposal, the toolbar, label, progress and layout
' controls it holds, public option flags and events for the hosting code, and private working
' state. The constructor builds the controls through InitializeComponent, and the WithEvents
' fields let event handlers attach by Handles clauses.
Imports GreenTechSystemIntegrator.DbMng
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports GreenTechLib
Imports GTIBase
Imports System.Math
Imports MaxPlusZatcaCore
Imports DocumentFormat.OpenXml
Imports Newtonsoft.Json.Linq

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class usr_sales
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure base disposal still runs even if disposing the components
        ' container throws.
        Try
            ' Managed components are released only when disposing is True, not from a finalizer,
            ' and components stays Nothing when no component needed a container.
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
    ''' Assigning a control to any of these WithEvents fields connects its Handles-clause handlers
    ''' automatically.
    ''' </summary>
    Friend WithEvents cmb_vat_mode As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents FromVehiclesCardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FromPOSBillToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_add_item As System.Windows.Forms.ToolStripButton
    Friend WithEvents lbl_tag_price As System.Windows.Forms.Label
    Friend WithEvents lbl_tag_price_label As System.Windows.Forms.Label
    Friend WithEvents btn_sales_return As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_purchase As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_import_expiry_items As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnColapse As System.Windows.Forms.Button
    Friend WithEvents ImportSerialItemsToolStripMenuItem As ToolStripMenuItem

    Public Property FromEstimation As Boolean = False
    Public POSMode As Boolean = False
    Public Property Display_Expire_Item_Information As Boolean = False
    Dim Doc_ref As String = ""
    Public doc_type As String
    Public Property check_stock_before_sales As Boolean = False
    Dim rate As Double = 1
    ''' <summary>
    ''' Handlers added by the host must match each event's named delegate signature.
    ''' </summary>
    Public Event Copy_Finished As Copy_FinishedEventHandler
    Public Event Cust_Subb_Changed As Cust_Subb_ChangedEventHandler
    Public Event ImportFromPOSBill As ImportFromPOSBillEventHandler
    Public Event RefreshGrid As RefreshGridEventHandler
    Public Event NetAmountChanged As NetAmountChangedEventHandler
    ''' <summary>
    ''' The value is read from Code.Currency_Format when the control is constructed, so later
    ''' changes there are not seen unless this property is set again.
    ''' </summary>
    Public Property Currency_Format As String = Code.Currency_Format
    Dim dstdoc As DataSet
    Dim Block_Serial_Item_Qty As Boolean = False
    Public Property Commision_Method As CommisionMethod = CommisionMethod.Before_Vat
    Private oldQty As Decimal

    Private dst_find As DataSet

    ''' <summary>
    ''' This dialog is created with each control instance rather than by InitializeComponent, and
    ''' WithEvents lets its events be handled here.
    ''' </summary>
    Private WithEvents OpenFileDialog1 As New OpenFileDialog

    Public Property isLoading As Boolean = False


    Dim ctl As DataGridViewTextBoxEditingControl

    Private WithEvents Filter As frm_filter = New frm_filter()
    Public Property ClosedStatus As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run here so that the controls exist before any other member uses
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
