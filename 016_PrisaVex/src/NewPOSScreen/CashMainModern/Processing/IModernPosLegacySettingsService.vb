' Single-call contract that loads the legacy settings model.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosLegacySettingsService
        Function LoadSettings() As ModernPosLegacySettingsModel
    End Interface
End Namespace
