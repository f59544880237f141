' Kinds of tile the catalog grid distinguishes when rendering.
Namespace NewPOSScreen.CashMainModern.Models
    Public Enum ModernPosCatalogTileKind
        Command
        ProductGroup
        Status
        EmptyState
    End Enum
End Namespace
