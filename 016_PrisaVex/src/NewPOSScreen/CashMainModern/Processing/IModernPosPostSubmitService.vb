' After submission, verifies the posted bill from the submit result. It also builds a handoff that
' combines the submit result with a receipt result and a ZATCA export folder.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosPostSubmitService
        Function VerifyPostedBill(submitResult As ModernPosPostingSubmitResult) As ModernPosOperationResult
        Function BuildHandoff(submitResult As ModernPosPostingSubmitResult, receiptResult As ModernPosOperationResult, zatcaExportFolder As String) As ModernPosOperationResult
    End Interface
End Namespace
