' Builds posting readiness from a bill state and a payment draft, with the submit mode defaulting
' to "P". That readiness is then passed to a conditional submit call.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosPostingService
        Function BuildPostingReadiness(state As ModernPosBillState, paymentDraft As ModernPosPaymentDraft, Optional submitMode As String = "P") As ModernPosOperationResult
        Function SubmitIfEnabled(readiness As ModernPosPostingReadiness) As ModernPosOperationResult
    End Interface
End Namespace
