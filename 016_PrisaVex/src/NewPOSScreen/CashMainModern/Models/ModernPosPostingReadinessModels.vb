' Plain data holders describe the results of the point-of-sale posting pipeline: post-submit
' verification, the receipt and ZATCA handoff summary, held-bill submits, posting simulation
' checks, and field-by-field comparison reports. The classes contain only auto-properties and no
' behaviour. They nest into one another: the handoff result wraps a verification result, and the
' comparison report wraps a simulation report, with each report carrying readiness state. Strings
' start empty, lists start allocated, and every object records when it was constructed.
Imports System.Collections.Generic
Imports LanriDex

Namespace NewPOSScreen.CashMainModern.Models

    ''' <summary>
    ''' Read-only receipt / posting verification. This never assigns a final bill number.
    ''' </summary>
    Public Class ModernPosPostSubmitVerificationResult
        Public Property BillNo As String = ""
        Public Property BranchCode As String = ""
        Public Property ExpectedNetAmount As Decimal
        Public Property ReadBackNetAmount As Decimal
        Public Property TransactionCount As Integer
        Public Property PaymentCount As Integer
        ''' <summary>
        ''' Passed starts as False, so a result that is created but never evaluated reads as failed
        ''' rather than passed.
        ''' </summary>
        Public Property Passed As Boolean
        Public Property Message As String = ""
        Public Property PostedBill As BillMasterModel
        ''' <summary>
        ''' Each instance gets its own new list, so callers can add blockers or warnings directly
        ''' without a null check, and two results never share one list.
        ''' </summary>
        Public Property Blockers As List(Of String) = New List(Of String)
        Public Property Warnings As List(Of String) = New List(Of String)
        ''' <summary>
        ''' The timestamp comes from the local clock when the object is constructed, not when its
        ''' fields are later filled in.
        ''' </summary>
        Public Property CreatedAt As Date = Date.Now
    End Class

    ''' <summary>
    ''' Aggregated read-only summary after receipt print and ZATCA invoice-creation handoff.
    ''' </summary>
    Public Class ModernPosPostSubmitHandoffResult
        ''' <summary>
        ''' Both nested results start as Nothing and must be assigned before their members are read.
        ''' </summary>
        Public Property Verification As ModernPosPostSubmitVerificationResult
        Public Property ReceiptResult As ModernPosOperationResult
        Public Property ZatcaExportFolder As String = ""
        Public Property ZatcaWatcherReady As Boolean
        Public Property SummaryMessage As String = ""
        Public Property CreatedAt As Date = Date.Now
    End Class


    ''' <summary>
    ''' Preview-only HOLD submit result.
    ''' HOLD receipts are printed and parked; they must never create a final bill number.
    ''' </summary>
    Public Class ModernPosHoldSubmitResult
        Public Property BillNo As String = ""
        Public Property HoldRemark As String = ""
        ''' <summary>
        ''' Defaults to zero until a copy count is set.
        ''' </summary>
        Public Property ReceiptCopies As Integer
        Public Property HeldBill As BillMasterModel
        Public Property Message As String = ""
        Public Property CreatedAt As Date = Date.Now
    End Class

    Public Class ModernPosPostingSimulationCheck
        Public Property Name As String = ""
        Public Property Expected As String = ""
        Public Property Actual As String = ""
        Public Property Passed As Boolean
        ''' <summary>
        ''' A check counts as Required unless the caller sets a different severity.
        ''' </summary>
        Public Property Severity As String = "Required"
        Public Property Message As String = ""
    End Class

    Public Class ModernPosPostingSimulationReport
        Public Property Readiness As ModernPosPostingReadiness
        ''' <summary>
        ''' The checks list is allocated per instance, like the blockers and warnings lists, so it
        ''' is empty rather than Nothing for a report with no checks.
        ''' </summary>
        Public Property Checks As List(Of ModernPosPostingSimulationCheck) = New List(Of ModernPosPostingSimulationCheck)
        Public Property Blockers As List(Of String) = New List(Of String)
        Public Property Warnings As List(Of String) = New List(Of String)
        Public Property Passed As Boolean
        ''' <summary>
        ''' PostingEnabled and Passed are separate flags, and both default to False.
        ''' </summary>
        Public Property PostingEnabled As Boolean
        Public Property PostingBlockedReason As String = ""
        Public Property ModernNetAmount As Decimal
        Public Property ContextNetAmount As Decimal
        Public Property LineNetTotal As Decimal
        Public Property VatTotal As Decimal
        Public Property PaymentGivenTotal As Decimal
        Public Property PaymentLcTotal As Decimal
        Public Property ChangeAmount As Decimal
        Public Property TransactionCount As Integer
        Public Property PaymentCount As Integer
        Public Property CreatedAt As Date = Date.Now
    End Class

    Public Class ModernPosPostingComparisonRow
        Public Property Section As String = ""
        Public Property FieldName As String = ""
        Public Property ModernValue As String = ""
        Public Property ExpectedContextValue As String = ""
        Public Property Passed As Boolean
        ''' <summary>
        ''' A comparison row, like a simulation check, defaults to Required severity.
        ''' </summary>
        Public Property Severity As String = "Required"
        Public Property Notes As String = ""
    End Class

    Public Class ModernPosPostingComparisonReport
        Public Property ReportId As String = ""
        Public Property Readiness As ModernPosPostingReadiness
        Public Property SimulationReport As ModernPosPostingSimulationReport
        Public Property Rows As List(Of ModernPosPostingComparisonRow) = New List(Of ModernPosPostingComparisonRow)
        Public Property Blockers As List(Of String) = New List(Of String)
        Public Property Warnings As List(Of String) = New List(Of String)
        Public Property Passed As Boolean
        ''' <summary>
        ''' The export outcome is kept apart from Passed, so a comparison can pass while its export
        ''' fails; the path and error start as empty strings.
        ''' </summary>
        Public Property ExportSucceeded As Boolean
        Public Property ExportPath As String = ""
        Public Property ExportError As String = ""
        Public Property CreatedAt As Date = Date.Now
    End Class

End Namespace
