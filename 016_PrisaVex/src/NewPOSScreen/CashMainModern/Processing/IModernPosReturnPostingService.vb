' Builds return-posting readiness from a bill state, then passes that readiness to a conditional
' submit call.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosReturnPostingService
        Function BuildReadiness(state As ModernPosBillState) As ModernPosOperationResult
        Function SubmitIfEnabled(readiness As ModernPosReturnPostingReadiness) As ModernPosOperationResult
    End Interface
End Namespace
