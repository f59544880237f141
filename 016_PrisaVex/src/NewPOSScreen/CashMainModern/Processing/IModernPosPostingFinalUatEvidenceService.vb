' Records final UAT evidence against a comparison report and its approval decision, returning an
' operation result.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosPostingFinalUatEvidenceService
        Function RecordEvidence(report As ModernPosPostingComparisonReport, approval As ModernPosPostingApprovalDecision, evidence As ModernPosPostingFinalUatEvidence) As ModernPosOperationResult
    End Interface
End Namespace
