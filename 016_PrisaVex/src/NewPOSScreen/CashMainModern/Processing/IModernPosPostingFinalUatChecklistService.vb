' Builds a final UAT checklist from a comparison report and its approval. Evidence is optional and
' defaults to Nothing, so callers can build the checklist before any evidence is recorded.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosPostingFinalUatChecklistService
        Function BuildChecklist(report As ModernPosPostingComparisonReport, approval As ModernPosPostingApprovalDecision, Optional evidence As ModernPosPostingFinalUatEvidence = Nothing) As ModernPosOperationResult
    End Interface
End Namespace
