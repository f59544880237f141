' Pairs a command kind with its caption, both set by the constructor. ShortcutText stays Nothing
' until assigned.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models


Namespace NewPOSScreen.CashMainModern.Models
    Public Class PosCommandModel

        Public Sub New(commandKind As PosCommandKind, commandCaption As String)
            Me.Kind = commandKind
            Me.Caption = commandCaption
        End Sub

        Public Property Kind As PosCommandKind
        Public Property Caption As String
        Public Property ShortcutText As String

    End Class
End Namespace
