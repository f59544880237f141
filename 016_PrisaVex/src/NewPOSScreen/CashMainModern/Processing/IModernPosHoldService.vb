' Puts the current bill state on hold with a remark and returns an operation result.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosHoldService
        Function HoldCurrentBill(state As ModernPosBillState, holdRemark As String) As ModernPosOperationResult
    End Interface
End Namespace
