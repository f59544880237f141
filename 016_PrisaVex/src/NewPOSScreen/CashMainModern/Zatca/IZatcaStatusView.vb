' View contract that renders a status snapshot and can be collapsed. It raises events when details
' are requested or when the collapse state changes.
Imports System
Namespace NewPOSScreen.CashMainModern.Zatca
    Public Interface IZatcaStatusView
        Event OpenDetailsRequested(sender As Object, e As EventArgs)
        Event CollapseChanged(sender As Object, e As EventArgs)

        Sub Render(snapshot As ZatcaStatusSnapshot)
        Sub SetCollapsed(collapsed As Boolean)
        ReadOnly Property IsCollapsed As Boolean
    End Interface
End Namespace
