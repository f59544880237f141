' Part of the scan result class that holds a lookup outcome: one resolved item, a candidate list,
' the lookup kind and a message. The list and strings start non-null.
Namespace NewPOSScreen.CashMainModern.Models
    Partial Public Class ModernPosScanResult
        Public Property HasValue As Boolean
        Public Property LookupKind As String = ""
        Public Property ResolvedItem As ModernPosItemModel
        Public Property ResolvedItems As New List(Of ModernPosItemModel)()
        Public Property RequestedSpecificBarcode As Boolean
        Public Property MessageText As String = ""
    End Class
End Namespace
