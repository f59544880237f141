' Reads the source bill for a return by bill number within a session.
Imports LanriDex
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosReturnService
        Function ReadReturnSourceBill(billNo As String, session As ModernPosSessionContext) As ModernPosOperationResult
    End Interface
End Namespace
