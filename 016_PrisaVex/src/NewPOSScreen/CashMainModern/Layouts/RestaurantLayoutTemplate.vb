' Reuses the retail touch layout unchanged and only reports the name "Restaurant".
Namespace NewPOSScreen.CashMainModern.Layouts
Public Class RestaurantLayoutTemplate
    Inherits RetailTouchLayoutTemplate

    Public Overrides ReadOnly Property TemplateName As String
        Get
            Return "Restaurant"
        End Get
    End Property
End Class
End Namespace
