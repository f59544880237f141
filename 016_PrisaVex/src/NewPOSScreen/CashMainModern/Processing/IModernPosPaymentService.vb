' Payment contract: checks whether a bill can be paid with a collected amount, and prepares a
' payment draft from the same inputs.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosPaymentService
        Function ValidateCanPay(state As ModernPosBillState, collectedAmount As Decimal) As ModernPosOperationResult
        Function PreparePaymentDraft(state As ModernPosBillState, collectedAmount As Decimal) As ModernPosOperationResult
    End Interface
End Namespace
