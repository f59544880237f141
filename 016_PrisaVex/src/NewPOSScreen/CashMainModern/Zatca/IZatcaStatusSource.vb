' Folder watcher contract that raises status snapshots and watcher errors, both through snapshot
' event arguments. It is disposable, so its resources can be released when the screen closes.
Imports System
Namespace NewPOSScreen.CashMainModern.Zatca
    Public Interface IZatcaStatusSource
        Inherits IDisposable

        Event SnapshotReceived(sender As Object, e As ZatcaStatusSnapshotEventArgs)
        Event WatcherError(sender As Object, e As ZatcaStatusSnapshotEventArgs)

        Sub StartWatching(folderPath As String)
        Sub StopWatching()
    End Interface
End Namespace
