' Loads the session context that the other services take as input.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosSessionService
        Function LoadSession() As ModernPosSessionContext
    End Interface
End Namespace
