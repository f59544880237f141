' Lists held bills for a session, narrowed by a query and capped by limit, and reads one held bill
' by its number.
Imports LanriDex
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosHeldBillService
        Function LoadHeldBills(session As ModernPosSessionContext, query As String, limit As Integer) As ModernPosOperationResult
        Function ReadHeldBill(billNo As String, session As ModernPosSessionContext) As ModernPosOperationResult
    End Interface
End Namespace
