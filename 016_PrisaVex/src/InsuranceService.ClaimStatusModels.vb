' Holds the plain data shapes for claim status work nested in InsuranceService: a change request
' and a reversal request carrying who acted and at which branch, and a log record pairing an old
' and new status with the action amount and accounting document and transaction references.
Partial Public NotInheritable Class InsuranceService

    Partial Public Class ClaimStatusChangeRequest
        Public Property UserId As String
        Public Property BranchCode As String
    End Class

    Public Class ClaimStatusReverseRequest
        Public Property ClaimDetailId As Integer
        Public Property Reason As String
        Public Property UserId As String
        Public Property BranchCode As String
    End Class

    Public Class ClaimStatusLogInfo
        Public Property StatusLogId As Integer
        Public Property ClaimId As Integer
        Public Property ClaimDetailId As Integer
        Public Property DocRef As String
        Public Property BranchCode As String
        Public Property OldStatus As String
        Public Property NewStatus As String
        Public Property ActionAmount As Decimal
        Public Property Reason As String
        Public Property UserId As String
        ''' <summary>
        ''' Nullable, so a log with no recorded date holds Nothing rather than the minimum date.
        ''' </summary>
        Public Property ActionDate As Date?
        Public Property IsReversal As Boolean
        ''' <summary>
        ''' A plain Integer, so it reads 0 unless it is set.
        ''' </summary>
        Public Property ReversedStatusLogId As Integer
        Public Property AccountingDocRef As String
        Public Property AccountingTranRef As Integer
        Public Property AccountingDebitAccountRef As String
        Public Property AccountingCreditAccountRef As String
        Public Property AccountingAmount As Decimal
        Public Property AccountingReversalDocRef As String
        Public Property AccountingReversalTranRef As Integer
    End Class

End Class
