Imports LanriDex

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frm_debit_note
    Inherits MyFrmStyle

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from finalization, so the managed components
            ' are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Base disposal sits in Finally so it still runs when disposing the component
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' InitializeComponent must run first, because every control field below stays Nothing until it
    ''' does.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Friend WithEvents invoiceLinesCard As MaxBootstrapWinFormsControls.usrBsGridCard

    ''' <summary>
    ''' Created with the form, so the adjustment list is never Nothing and starts empty.
    ''' </summary>
    Private documentAdjustments As New List(Of DocumentAdjustment)
    ''' <summary>
    ''' Stays Nothing until a status badge is assigned, so check it before use.
    ''' </summary>
    Private debitNoteZatcaStatusBadge As frm_maxplus_zatca_submit_result
    Dim dst_doc As DataSet
    ''' <summary>
    ''' Starts as String.Empty rather than Nothing, so string calls on it are valid before a
    ''' reference is set.
    ''' </summary>
    Dim lpoReference As String = String.Empty

    ''' <summary>
    ''' Starts False for every new form instance.
    ''' </summary>
    Dim Loaded As Boolean = False

    Public Property From_Healthy_Doc_Ref As String
    Public Property From_Dental_Appointment_Doc_Ref As String

    ''' <summary>
    ''' Holds the source invoice number to be applied when the form loads
    ''' </summary>
    Private _pendingSourceInvoiceNo As String = ""

    ''' <summary>
    ''' Starts at the moment the form is constructed, not when it is first shown.
    ''' </summary>
    Dim lastStatusTime As Date = Now
    ''' <summary>
    ''' Ticks once a second. WithEvents lets Handles clauses on statusTimer events bind to this
    ''' instance.
    ''' </summary>
    Private WithEvents statusTimer As New Timer() With {.Interval = 1000}

    ''' <summary>
    ''' Both checks start off (False) and stay off unless set elsewhere.
    ''' </summary>
    Dim check_stock_before_sales As Boolean = False
    Dim block_sale_less_tag_price As Boolean = False
    ''' <summary>
    ''' New Stock Effect Logic. In old system, the stock effect is determined based on the max_default_doc_setup Doc master document, with invoie master having a check_for_stock_in_invoice
    ''' and Credite Note Master (DN document) having effect_stock flag set to ensure that DN wont effect stock by default (as the transaction type is selected by user)
    ''' However, in new system, the transaction type is known directly from the max_document_adjustment table which informs where to book the Debit note (credit or debit side)
    ''' accounting will always be based on the Dr. and Cr. sides booked for the debit not + lowest tax account as found the the default or configured tax groups which are basically default Tax Accounts starting from tax 0 to tax 4
    ''' so stock effect will have to be user defined per document. by default, it must be off for credit/debit note
    ''' but for sales invoices it will be user defined based on the max_document_adjustment, but set to default value of effect_stock keyed in the Max_document_master table
    ''' </summary>
    Dim Effect_Stock As Boolean = False

End Class
