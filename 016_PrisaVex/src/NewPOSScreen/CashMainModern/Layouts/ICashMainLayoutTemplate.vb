' Contract for a named layout that builds the screen's regions inside a given host control.
Imports System.Windows.Forms

Namespace NewPOSScreen.CashMainModern.Layouts
    Public Interface ICashMainLayoutTemplate
        ReadOnly Property TemplateName As String
        Function Build(host As Control) As CashMainLayoutRegions
    End Interface
End Namespace
