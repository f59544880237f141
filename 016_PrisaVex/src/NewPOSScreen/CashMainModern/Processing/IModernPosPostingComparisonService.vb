' Builds a comparison from posting readiness and a simulation report, and wraps it in an operation
' result.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosPostingComparisonService
        Function BuildComparison(readiness As ModernPosPostingReadiness, simulationReport As ModernPosPostingSimulationReport) As ModernPosOperationResult
    End Interface
End Namespace
