' Event arguments carrying a single snapshot, set once in the constructor and read-only
' afterwards.
Imports System
Namespace NewPOSScreen.CashMainModern.Zatca
    Public Class ZatcaStatusSnapshotEventArgs
        Inherits EventArgs

        Public Sub New(snapshot As ZatcaStatusSnapshot)
            Me.Snapshot = snapshot
        End Sub

        Public ReadOnly Property Snapshot As ZatcaStatusSnapshot
    End Class
End Namespace
