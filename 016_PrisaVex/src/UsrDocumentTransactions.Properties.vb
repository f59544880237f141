' Holds the designer-facing settings and internal state of a document-lines user control. Public
' properties supply the price list, branch, inventory, partner code, currency format, document
' header and grid display flags. Private Boolean flags start false, and the lookup sets are keyed
' by column name or document type code and compare case-insensitively. The selected price list
' falls back to a shared default when unset.
Imports System.ComponentModel
Imports LanriDex
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Linq
Imports System
Imports System.Windows.Forms
Imports PrisaVex.GreenTechPrint
Partial Public Class UsrDocumentTransactions
    Inherits UserControl
    ''' <summary>
    ''' InitializeComponent creates the designer-built child controls, so it has to run before any
    ''' code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()


    End Sub


    Public Property salesexpireiteminfo As Boolean = False
    Public Property purchaseexpireiteminfo As Boolean = False

    ' --- UI sorting state (header arrows) ---
    Private ReadOnly _sortDir As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
    Private _itemInsightOpen As Boolean = False
    Private _lastItemInsightKey As String = String.Empty


    Public Property selectedPriceList() As String
        Get
            ' Both Nothing and "" read back as Code.Default_Price_List_code. Setting "" therefore
            ' restores the default, while "PL2" is returned unchanged.
            Return If(String.IsNullOrEmpty(_selectedPriceList), Code.Default_Price_List_code, _selectedPriceList)
        End Get
        Set(value As String)
            _selectedPriceList = value
        End Set
    End Property

    Public Property selectedBranchCode() As String
    Public Property selectedInventoryCode() As String

    Private _Supp_Cust_Code As String
    Public Property Supp_Cust_Code() As String
        Get
            Return _Supp_Cust_Code
        End Get
        Set(value As String)
            _Supp_Cust_Code = value
        End Set
    End Property

    Private _HideBatchDateColumns As Boolean = False
    Public Property HideBatchDateColumns As Boolean
        Get
            Return _HideBatchDateColumns
        End Get
        Set(value As Boolean)
            _HideBatchDateColumns = value
        End Set
    End Property

    Private _UseAlternatingRowStyle As Boolean = True
    Public Property UseAlternatingRowStyle As Boolean
        Get
            Return _UseAlternatingRowStyle
        End Get
        Set(value As Boolean)
            _UseAlternatingRowStyle = value
        End Set
    End Property

    Private _UseReadOnlyColumnBackColor As Boolean = True
    Public Property UseReadOnlyColumnBackColor As Boolean
        Get
            Return _UseReadOnlyColumnBackColor
        End Get
        Set(value As Boolean)
            _UseReadOnlyColumnBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' LicenseManager.UsageMode is checked first because it already works inside the constructor,
    ''' before Site is assigned. Site.DesignMode only catches the hosted case later.
    ''' </summary>
    Private ReadOnly Property IsInDesigner As Boolean
        Get
            ' True when hosted in the designer
            If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then Return True
            If Me.Site IsNot Nothing AndAlso Me.Site.DesignMode Then Return True ' fallback

            Return False
        End Get
    End Property

    Private _DocumentMaster As DocumentMasterModel
    Public Property DocumentMaster() As DocumentMasterModel
        Get
            Return _DocumentMaster
        End Get
        Set(value As DocumentMasterModel)
            _DocumentMaster = value
        End Set
    End Property


    ''' <summary>
    ''' Code.Currency_Format is read once, when the control is created. Later changes to
    ''' Code.Currency_Format do not reach this instance unless the property is set.
    ''' </summary>
    Private _Currency_Format As String = Code.Currency_Format
    Public Property Currency_Format As String
        Get
            Return _Currency_Format
        End Get
        Set(value As String)
            _Currency_Format = value
        End Set
    End Property

    ''' <summary>
    ''' These start false, so a new control reports no unsaved changes and is not in the middle of a
    ''' calculation or load.
    ''' </summary>
    Private hasChanges As Boolean = False
    Private _applyingLineCalculation As Boolean = False
    Private _loadingDocumentLines As Boolean = False
    ''' <summary>
    ''' Negative configured decimals are clamped to zero. For example, -2 becomes 0 and 2 stays 2.
    ''' The value is read when the control is constructed; SetCurrency_Decimal sets it again.
    ''' </summary>
    Private _currencyDecimals As Integer = System.Math.Max(0, Code.Default_Currency_Decimal)
    Private _batchPickerBusy As Boolean = False
    ''' <summary>
    ''' Document types where the user is expected to enter batches manually.
    ''' </summary>
    Private ReadOnly ManualBatchEntryDocumentTypes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From
    {
        "PINV", "PI", "PO", "PSR", "GRN", "PR", "ST", "SA", "DM", "CINV"
    }

    Private _hooked As New HashSet(Of LanriDex.BillTransaction)

    ' Columns that should bring up the item picker popup
    Private ReadOnly PopupColumns As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From
      {"itemCode", "barcode", "name", "transactionenname", "transactionarname"}
    ''' <summary>
    ''' These three column names ignore case when looked up.
    ''' </summary>
    Private ReadOnly BatchColumns As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From
     {"batchRef", "proDate", "expDate"}

    ''' <summary>
    ''' The value -1 lies outside any zero-based row index, so it marks that no row is pending.
    ''' </summary>
    Private _pendingRow As Integer = -1
    Private _pendingText As String = ""
    Private _pickerBusy As Boolean = False

    Private iniatedCopyFrom As Boolean = False

End Class
