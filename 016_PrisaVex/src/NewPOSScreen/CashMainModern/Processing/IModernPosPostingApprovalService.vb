' Records a reviewer's decision and notes against a posting comparison report, returning an
' operation result.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosPostingApprovalService
        Function RecordDecision(report As ModernPosPostingComparisonReport, reviewerName As String, decision As String, notes As String) As ModernPosOperationResult
    End Interface
End Namespace
