' Builds an enablement checklist from a comparison report and its approval decision, returned as
' an operation result.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosPostingEnablementChecklistService
        Function BuildChecklist(report As ModernPosPostingComparisonReport, approval As ModernPosPostingApprovalDecision) As ModernPosOperationResult
    End Interface
End Namespace
