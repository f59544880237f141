' Status categories with explicit values. Waiting is zero, so it is the default.
Namespace NewPOSScreen.CashMainModern.Zatca
    Public Enum ZatcaStatusKind
        Waiting = 0
        Success = 1
        Warning = 2
        [Error] = 3
        Info = 4
    End Enum
End Namespace
