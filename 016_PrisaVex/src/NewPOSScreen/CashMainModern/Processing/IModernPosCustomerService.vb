' Attaches a customer by code to a bill state or clears it, each reporting an operation result.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosCustomerService
        Function AttachCustomer(state As ModernPosBillState, customerCode As String) As ModernPosOperationResult
        Function ClearCustomer(state As ModernPosBillState) As ModernPosOperationResult
    End Interface
End Namespace
