' Reuses the retail touch layout unchanged and only reports the name "Compact Counter".
Namespace NewPOSScreen.CashMainModern.Layouts
Public Class CompactCounterLayoutTemplate
    Inherits RetailTouchLayoutTemplate

    Public Overrides ReadOnly Property TemplateName As String
        Get
            Return "Compact Counter"
        End Get
    End Property
End Class
End Namespace
