' Plain data carriers for a point-of-sale screen: a held-bill summary, the result of loading a
' held bill, a payment draft, a posting-readiness check and a submit result. None of the classes
' calls another; they only hold state and link through properties. The readiness object carries a
' payment draft, which in turn carries a bill and its payment list. The constructors create every
' list property, so callers can append without null checks, and each timestamp property takes the
' clock time at construction.
Imports GreenTechTaxManager
Imports LanriDex
Imports GreenTechConnections

Namespace NewPOSScreen.CashMainModern.Models
''' <summary>
''' String properties default to empty, so display code reading them never meets Nothing unless a
''' caller assigns it.
''' </summary>
Public Class ModernPosHeldBillSummaryModel
    Public Property BillNo As String = ""
    Public Property BranchCode As String = ""
    Public Property SalesDate As Date
    Public Property ShiftId As Integer
    Public Property PosId As String = ""
    Public Property LocationCode As String = ""
    Public Property OrderModeId As Integer
    Public Property OrderModeName As String = ""
    Public Property OrderModeArabicName As String = ""
    Public Property GrossAmount As Decimal
    Public Property DiscountAmount As Decimal
    Public Property VatAmount As Decimal
    Public Property NetAmount As Decimal
    Public Property HoldRemark As String = ""

    ''' <summary>
    ''' Falls back from the English name to the Arabic name, then to a fixed label. Whitespace-only
    ''' names count as missing, so an English name of "  " yields the Arabic name, or "Held bill" if
    ''' that is blank too.
    ''' </summary>
    Public ReadOnly Property DisplayOrderMode As String
        Get
            If Not String.IsNullOrWhiteSpace(OrderModeName) Then Return OrderModeName
            If Not String.IsNullOrWhiteSpace(OrderModeArabicName) Then Return OrderModeArabicName
            Return "Held bill"
        End Get
    End Property
End Class

Public Class ModernPosHeldBillLoadResult
    Public Property Summary As ModernPosHeldBillSummaryModel
    Public Property BillNo As String = ""
    Public Property HeldBill As BillMasterModel
    Public Property LineCount As Integer
    Public Property NetAmount As Decimal
    Public Property Message As String = ""
End Class

Public Class ModernPosPaymentDraft
    Public Property Bill As BillMasterModel
    Public Property PaymentList As List(Of PaymentDetail)
    Public Property CollectedAmount As Decimal
    Public Property PayableAmount As Decimal
    Public Property PaymentGivenAmount As Decimal
    Public Property ChangeAmount As Decimal
    Public Property BalanceAmount As Decimal
    Public Property CurrencyCode As String = ""
    Public Property PaymentName As String = "Cash"
    Public Property PaymentModeType As String = "C"
    Public Property PaymentType As String = "C"
    ''' <summary>
    ''' The rate starts at 1 and both codes start at "C", alongside the default Cash name, until a
    ''' caller overrides them.
    ''' </summary>
    Public Property PaymentRate As Decimal = 1D
    Public Property IsPaymentDraftReady As Boolean
    Public Property PostingEnabled As Boolean
    Public Property PostingBlockedReason As String = ""
    ''' <summary>
    ''' Date.Now is read once per instance, so this records creation time, not the time of any later
    ''' change.
    ''' </summary>
    Public Property CreatedAt As Date = Date.Now

    ''' <summary>
    ''' Creating the list here means a fresh draft has an empty PaymentList rather than Nothing.
    ''' </summary>
    Public Sub New()
        PaymentList = New List(Of PaymentDetail)()
    End Sub
End Class

Public Class ModernPosPostingReadiness
    Public Property PaymentDraft As ModernPosPaymentDraft
    Public Property Context As BillPaymentProcessor.Context
    Public Property ConnectionDetails As GreenTechConnection
    Public Property SubmitMode As String = "P"
    ''' <summary>
    ''' CanSubmit and PostingEnabled start False and PostingBlockedReason has a default text, so a
    ''' new readiness object reports posting as blocked until a caller sets these.
    ''' </summary>
    Public Property CanSubmit As Boolean
    Public Property PostingEnabled As Boolean
    Public Property PostingBlockedReason As String = "Posting is disabled until Modern POS posting UAT is approved."
    Public Property Blockers As List(Of String)
    Public Property Warnings As List(Of String)
    Public Property NetAmount As Decimal
    Public Property PaidAmount As Decimal
    Public Property ChangeAmount As Decimal
    Public Property ShiftId As Integer
    Public Property ShiftDateText As String = ""
    Public Property PosId As String = ""
    Public Property UserId As String = ""
    Public Property UserName As String = ""
    Public Property BranchCode As String = ""
    Public Property PriceListCode As String = ""
    Public Property OrderModeId As Integer
    Public Property OrderModeName As String = ""
    Public Property CreatedAt As Date = Date.Now

    ''' <summary>
    ''' Both lists start empty, so blockers and warnings can be added directly.
    ''' </summary>
    Public Sub New()
        Blockers = New List(Of String)()
        Warnings = New List(Of String)()
    End Sub
End Class

''' <summary>
''' Success defaults to False, so a result that is never filled in reads as a failed submit.
''' </summary>
Public Class ModernPosPostingSubmitResult
    Public Property Success As Boolean
    Public Property Message As String = ""
    Public Property SubmitMode As String = "P"
    Public Property BillNo As String = ""
    Public Property NetAmount As Decimal
    Public Property PaidAmount As Decimal
    Public Property ChangeAmount As Decimal
    Public Property PostedBill As BillMasterModel
    Public Property SubmittedAt As Date = Date.Now
End Class
End Namespace
