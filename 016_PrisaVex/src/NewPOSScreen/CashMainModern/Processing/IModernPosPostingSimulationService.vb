' Runs a posting simulation over a readiness object and returns the outcome as an operation
' result.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosPostingSimulationService
        Function Simulate(readiness As ModernPosPostingReadiness) As ModernPosOperationResult
    End Interface
End Namespace
