' Declares the controls and starting state of a salon appointment form: customer details, a
' services grid, amount, VAT and net totals, and toolbar buttons for saving, invoicing,
' previewing, cancelling and credit notes. The constructor calls InitializeComponent before
' anything else. Dispose releases the component container and then hands off to the base form's
' Dispose.
Option Strict On

Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSalonNewAppointment
    Inherits MyFrmStyle

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers anywhere in this partial class bind with Handles clauses, and those
    ''' handlers follow the field if a new control instance is assigned.
    ''' </summary>
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txtCusomerName As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtCustomerCode As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtCustomerMobile As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents dtBirthDate As DateTimePicker
    Friend WithEvents Label4 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label5 As Label
    Friend WithEvents DateTimePicker2 As DateTimePicker
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents closebutton As ToolStripButton
    Friend WithEvents btnKeyboard As ToolStripButton
    Friend WithEvents btnFindCustomer As Button
    Friend WithEvents btnSaveAppointment As ToolStripButton
    Friend WithEvents dgServices As DataGridView
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents txtAppointmentNote As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents btnAddService As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents btnRemoveService As ToolStripButton
    Friend WithEvents txtVatAmt As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txtAmount As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txtNetInvoice As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents btnCreateInvoice As ToolStripButton
    Friend WithEvents lblyears As Label
    Friend WithEvents txtSalesManName As TextBox
    Friend WithEvents btnInvocie As ToolStripButton
    Friend WithEvents btnPreviewInvoice As ToolStripButton
    Friend WithEvents btnCancelAppointment As ToolStripButton
    Friend WithEvents btnCreditNote As ToolStripButton

#Region "Fields"

    ''' <summary>
    ''' A new form starts in new-appointment mode, with no posted invoice result.
    ''' </summary>
    Private _mode As FormMode = FormMode.NewAppt
    Private _postedInvoice As SalonPostedInvoiceResult = Nothing
    ''' <summary>
    ''' The ZATCA edit lock starts False with an empty reason, so a new form is not locked.
    ''' </summary>
    Private _zatcaEditLocked As Boolean = False
    Private _zatcaEditLockReason As String = ""
    Private _AllowEdit As Boolean = True
    Private _docRef As String = ""
    ''' <summary>
    ''' The list is Nothing until assigned, so it must be created before rows are added.
    ''' </summary>
    Private _svcList As BindingList(Of AppointmentDetailRow)

#End Region

    ''' <summary>
    ''' Every WithEvents control field stays Nothing until InitializeComponent runs, so it must come
    ''' first.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
