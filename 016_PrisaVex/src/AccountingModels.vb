' Plain data holders for a financial close workflow: previews of balance sheet and profit and loss
' lines, close requests, results and run records, batch plan rows, validation issues, and
' unbalanced journal details with their adjustment requests. Every member is an auto-implemented
' property with no logic, so an unset property keeps its type's default: Nothing, zero, False, or
' the minimum Date. With Option Strict Off, assigning loosely typed values to these properties
' converts them implicitly and can fail only at run time.
Option Strict Off
Option Explicit On

Public Class BalanceSheetPreviewLine
    Public Property AccountRef As String
    Public Property AccountName As String
    Public Property AccountType As String
    ''' <summary>
    ''' Decimal holds amounts in exact base-10 form, so sums of money keep their cents without
    ''' binary floating-point rounding.
    ''' </summary>
    Public Property ClosingBalance As Decimal
End Class

Public Class CloseRunInfo
    Public Property CloseRunId As Integer
    Public Property RunNo As String
    Public Property CloseType As String
    Public Property RunStatus As String
    Public Property StartedBy As String
    Public Property StartedAt As Date
    ''' <summary>
    ''' Nullable, so it can be Nothing, unlike StartedAt, which falls back to the minimum Date when
    ''' it is never set.
    ''' </summary>
    Public Property FinishedAt As Date?
    Public Property DurationText As String
    ''' <summary>
    ''' A zero here is also the value of a result that never had this property assigned.
    ''' </summary>
    Public Property GeneratedTranRef As Integer
    Public Property Notes As String
End Class

Public Class FinancialCloseRequest
    Public Property FiscalYearId As Integer
    Public Property FiscalPeriodId As Integer
    Public Property ClosingDate As Date
    Public Property RetainedEarningsAccount As String
    Public Property ReasonText As String
    Public Property ApprovedBy As String
    Public Property ConfirmationCode As String
End Class

Public Class FinancialCloseResult
    Public Property Success As Boolean
    Public Property StatusCode As String
    Public Property MessageEn As String
    Public Property MessageAr As String
    Public Property GeneratedTranRef As Integer
    Public Property CloseRunId As Integer
    Public Property ReportPath As String
    Public Property Details As String
End Class

Public Class StoreChecklistItem
    Public Property StoreName As String
    Public Property StepName As String
    Public Property StatusText As String
    Public Property OwnerName As String
    Public Property NoteText As String
End Class

Public Class ProfitLossPreviewLine
    Public Property AccountRef As String
    Public Property AccountName As String
    Public Property AccountType As String
    Public Property NetAmount As Decimal
    Public Property CloseAmount As Decimal
End Class

Public Class BalanceSheetSummary
    Public Property SourceEnd As Date
    Public Property AssetsNet As Decimal
    Public Property LiabilitiesNet As Decimal
    Public Property EquityNet As Decimal
    Public Property Difference As Decimal
End Class

Public Class BatchClosePlanRow
    Public Property FiscalPeriodId As Integer
    Public Property PeriodNo As Integer
    Public Property PeriodCode As String
    Public Property CurrentStatus As String
    Public Property ValidationStatus As String
    Public Property PlannedAction As String
    Public Property BlockingCount As Integer
    Public Property WarningCount As Integer
    Public Property MessageText As String
End Class

Public Class ValidationIssue
    Public Property Severity As String
    Public Property RuleCode As String
    Public Property ModuleName As String
    Public Property ReferenceNo As String
    ''' <summary>
    ''' Kept as String here, while UnbalancedJournalInfo stores TranRef as Integer, so copying
    ''' between the two relies on implicit conversion.
    ''' </summary>
    Public Property TranRef As String
    Public Property AccountRef As String
    Public Property Description As String
End Class

Public Class UnbalancedJournalInfo
    Public Property TranRef As Integer
    Public Property TranDate As Date
    Public Property ReferenceNo As String
    Public Property Description As String
    Public Property DebitTotal As Decimal
    Public Property CreditTotal As Decimal
    Public Property DifferenceAmount As Decimal
End Class

Public Class UnbalancedJournalAdjustmentRequest
    Public Property FiscalPeriodId As Integer
    Public Property AdjustmentAccountRef As String
    Public Property ReasonText As String
    Public Property ApprovedBy As String
    Public Property ConfirmationCode As String
End Class
