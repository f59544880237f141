' Possible outcomes when an item is evaluated for extra input before sale.
Namespace NewPOSScreen.CashMainModern.Models
    Public Enum ModernPosSpecialItemWorkflowKind
        Normal
        BatchRequired
        SpecificIdRequired
        PackageRequired
        Blocked
    End Enum
End Namespace
