' Connects a status source to a status view. The constructor subscribes to the source's snapshot
' and error events and to the view's details request, while Start and Stop forward to the source.
' Each received snapshot is stored and rendered on the view's UI thread, and a details request
' opens a modal dialog for the most recent one. Dispose unsubscribes and disposes the source, so
' the presenter owns it.
Namespace NewPOSScreen.CashMainModern.Zatca

Public Class ModernZatcaStatusPresenter
    Implements IDisposable

    Private ReadOnly view As IZatcaStatusView
    Private ReadOnly source As IZatcaStatusSource
    Private ReadOnly uiControl As Control
    Private disposed As Boolean
    Private latestSnapshot As ZatcaStatusSnapshot = ZatcaStatusSnapshot.Waiting("Waiting for ZATCA status.")

    Public Sub New(view As IZatcaStatusView, source As IZatcaStatusSource)
        If view Is Nothing Then Throw New ArgumentNullException(NameOf(view))
        If source Is Nothing Then Throw New ArgumentNullException(NameOf(source))

        Me.view = view
        Me.source = source
        ' This is Nothing when the view is not a Control; rendering then runs on whichever thread
        ' raised the event, and ShowDialog receives Nothing as owner.
        Me.uiControl = TryCast(view, Control)
        AddHandler source.SnapshotReceived, AddressOf SourceSnapshotReceived
        ' Errors arrive as Error-kind snapshots, so the same handler stores and renders both.
        AddHandler source.WatcherError, AddressOf SourceSnapshotReceived
        AddHandler view.OpenDetailsRequested, AddressOf ViewOpenDetailsRequested
    End Sub

    Public Sub Start(folderPath As String)
        source.StartWatching(folderPath)
    End Sub

    Public Sub [Stop]()
        source.StopWatching()
    End Sub

    Private Sub SourceSnapshotReceived(sender As Object, e As ZatcaStatusSnapshotEventArgs)
        If e Is Nothing Then Return
        latestSnapshot = e.Snapshot
        RenderOnUi(latestSnapshot)
    End Sub

    Private Sub RenderOnUi(snapshot As ZatcaStatusSnapshot)
        ' The call is marshalled only once the handle exists; before that, Render runs on the
        ' calling thread. BeginInvoke queues the call and returns without waiting for it.
        If uiControl IsNot Nothing AndAlso uiControl.IsHandleCreated AndAlso uiControl.InvokeRequired Then
            uiControl.BeginInvoke(New MethodInvoker(Sub() view.Render(snapshot)))
        Else
            view.Render(snapshot)
        End If
    End Sub

    Private Sub ViewOpenDetailsRequested(sender As Object, e As EventArgs)
        Using dialog As New ModernZatcaLogDetailsDialog(latestSnapshot)
            Dim owner As IWin32Window = uiControl
            dialog.ShowDialog(owner)
        End Using
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        If disposed Then Return
        If disposing Then
            RemoveHandler source.SnapshotReceived, AddressOf SourceSnapshotReceived
            RemoveHandler source.WatcherError, AddressOf SourceSnapshotReceived
            RemoveHandler view.OpenDetailsRequested, AddressOf ViewOpenDetailsRequested
            source.Dispose()
        End If
        disposed = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class

End Namespace
