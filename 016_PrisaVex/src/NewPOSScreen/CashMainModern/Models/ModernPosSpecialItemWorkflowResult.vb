' Reports the special-item kind an item needs, with flags for whether a batch, specific id or
' package is required or adding is blocked.
Namespace NewPOSScreen.CashMainModern.Models
    Public Class ModernPosSpecialItemWorkflowResult
        Public Property Kind As ModernPosSpecialItemWorkflowKind = ModernPosSpecialItemWorkflowKind.Normal
        Public Property Message As String = ""
        Public Property RequiresBatch As Boolean
        Public Property RequiresSpecificId As Boolean
        Public Property RequiresPackage As Boolean
        Public Property BlocksAdd As Boolean
    End Class
End Namespace
