' Watches a folder tree for zip exports, parses each new or changed zip into a status snapshot and
' publishes it through SnapshotReceived. When parsing fails it publishes an Error-kind snapshot
' through WatcherError instead. StartWatching builds the FileSystemWatcher, starts an optional
' timer that restarts a named Windows service, announces a Waiting snapshot and then parses the
' newest existing zip in the background; StopWatching tears the watcher and timer down. Events are
' raised from thread-pool threads, so subscribers must marshal to their own UI thread, and
' StartWatching throws after Dispose.
Imports System.IO
Imports System.ServiceProcess
Imports System.Threading

Namespace NewPOSScreen.CashMainModern.Zatca

Public Class ModernZatcaLogWatcherService
    Implements IZatcaStatusSource

    Private ReadOnly parser As ModernZatcaLogParser
    Private ReadOnly serviceName As String
    ''' <summary>
    ''' The watcher and its folder are set together in StartWatching and cleared in StopWatching;
    ''' the pair is compared to detect a repeat call for the same folder.
    ''' </summary>
    Private watcher As FileSystemWatcher
    Private keepAliveTimer As System.Threading.Timer
    Private watchedFolder As String = ""
    Private disposed As Boolean

    Public Event SnapshotReceived As IZatcaStatusSource.SnapshotReceivedEventHandler Implements IZatcaStatusSource.SnapshotReceived
    Public Event WatcherError As IZatcaStatusSource.WatcherErrorEventHandler Implements IZatcaStatusSource.WatcherError

    Public Sub New()
        Me.New(New ModernZatcaLogParser(), "FendaVexService")
    End Sub

    ''' <summary>
    ''' A null parser gets a fresh default one, and a null service name becomes empty, which turns
    ''' off the keep-alive timer in StartWatching.
    ''' </summary>
    Public Sub New(parser As ModernZatcaLogParser, Optional serviceName As String = "FendaVexService")
        Me.parser = If(parser, New ModernZatcaLogParser())
        Me.serviceName = If(serviceName, "")
    End Sub

    Public Sub StartWatching(folderPath As String) Implements IZatcaStatusSource.StartWatching
        If disposed Then Throw New ObjectDisposedException(Me.GetType().Name)

        ' A blank path only reports a Waiting snapshot; any watcher already running is left as it
        ' is.
        If String.IsNullOrWhiteSpace(folderPath) Then
            RaiseEvent SnapshotReceived(Me, New ZatcaStatusSnapshotEventArgs(ZatcaStatusSnapshot.Waiting("No ZATCA device/export path is selected.")))
            Return
        End If

        ' The folder is created if absent, since the FileSystemWatcher constructor throws for a
        ' directory that does not exist.
        EnsureFolder(folderPath)

        ' For the same folder, compared case-insensitively, events are re-enabled and nothing is
        ' rebuilt, so neither the Waiting snapshot nor the initial scan is published again.
        If watcher IsNot Nothing AndAlso String.Equals(watchedFolder, folderPath, StringComparison.OrdinalIgnoreCase) Then
            watcher.EnableRaisingEvents = True
            Return
        End If

        ' For a different folder, the old watcher and timer are disposed before new ones are made,
        ' so at most one of each exists.
        StopWatching()

        watcher = New FileSystemWatcher(folderPath, "*.zip")
        watcher.NotifyFilter = NotifyFilters.FileName Or NotifyFilters.LastWrite Or NotifyFilters.CreationTime
        watcher.IncludeSubdirectories = True
        AddHandler watcher.Created, AddressOf OnZipChanged
        AddHandler watcher.Changed, AddressOf OnZipChanged
        watcher.EnableRaisingEvents = True
        watchedFolder = folderPath

        If Not String.IsNullOrWhiteSpace(serviceName) Then
            keepAliveTimer = New System.Threading.Timer(AddressOf KeepServiceAlive, Nothing, TimeSpan.FromMinutes(10), TimeSpan.FromMinutes(10))
        End If

        RaiseEvent SnapshotReceived(Me, New ZatcaStatusSnapshotEventArgs(ZatcaStatusSnapshot.Waiting("Watching ZATCA export folder.")))
        ' The initial scan runs off the calling thread, and its snapshot always arrives after the
        ' Waiting one raised just above.
        Task.Run(Sub() PublishLatestSnapshot(folderPath))
    End Sub

    Public Sub StopWatching() Implements IZatcaStatusSource.StopWatching
        If watcher IsNot Nothing Then
            Try
                RemoveHandler watcher.Created, AddressOf OnZipChanged
                RemoveHandler watcher.Changed, AddressOf OnZipChanged
                watcher.EnableRaisingEvents = False
                watcher.Dispose()
            Catch
            Finally
                watcher = Nothing
            End Try
        End If

        If keepAliveTimer IsNot Nothing Then
            Try
                keepAliveTimer.Dispose()
            Catch
            Finally
                keepAliveTimer = Nothing
            End Try
        End If

        watchedFolder = ""
    End Sub

    Private Sub OnZipChanged(sender As Object, e As FileSystemEventArgs)
        ' Each Created or Changed notification starts its own background parse, and each result is
        ' published separately.
        If e Is Nothing OrElse String.IsNullOrWhiteSpace(e.FullPath) Then Return
        Task.Run(Sub()
                     Try
                         Dim snapshot As ZatcaStatusSnapshot = parser.ParseZip(e.FullPath)
                         RaiseEvent SnapshotReceived(Me, New ZatcaStatusSnapshotEventArgs(snapshot))
                     Catch ex As Exception
                         RaiseEvent WatcherError(Me, New ZatcaStatusSnapshotEventArgs(New ZatcaStatusSnapshot() With {
                             .StatusKind = ZatcaStatusKind.[Error],
                             .SourceZipPath = e.FullPath,
                             .Message = "ZATCA watcher error: " & ex.Message
                         }))
                     End Try
                 End Sub)
    End Sub

    ''' <summary>
    ''' This is the timer callback. If the service is not Running it is started and waited on for up
    ''' to one minute, and every exception, such as a missing service or a wait timeout, is
    ''' discarded so none escapes the timer thread.
    ''' </summary>
    Private Sub KeepServiceAlive(state As Object)
        Try
            Using controller As New ServiceController(serviceName)
                controller.Refresh()
                If controller.Status <> ServiceControllerStatus.Running Then
                    controller.Start()
                    controller.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromMinutes(1))
                End If
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is published when the folder holds no zip; a failure is reported with the folder
    ''' path as its source.
    ''' </summary>
    Private Sub PublishLatestSnapshot(folderPath As String)
        Try
            Dim latestZip As String = FindLatestZip(folderPath)
            If String.IsNullOrWhiteSpace(latestZip) Then Return
            Dim snapshot As ZatcaStatusSnapshot = parser.ParseZip(latestZip)
            RaiseEvent SnapshotReceived(Me, New ZatcaStatusSnapshotEventArgs(snapshot))
        Catch ex As Exception
            RaiseEvent WatcherError(Me, New ZatcaStatusSnapshotEventArgs(New ZatcaStatusSnapshot() With {
                .StatusKind = ZatcaStatusKind.[Error],
                .SourceZipPath = folderPath,
                .Message = "Unable to load latest ZATCA status: " & ex.Message
            }))
        End Try
    End Sub

    ''' <summary>
    ''' Returns the zip with the latest UTC write time anywhere under the folder, or an empty string
    ''' when the folder is missing or has no zips. For example, a.zip written at 09:00 and b.zip at
    ''' 09:05 gives b.zip; on equal times the first one enumerated is kept, because the test is
    ''' strictly greater.
    ''' </summary>
    Private Shared Function FindLatestZip(folderPath As String) As String
        If String.IsNullOrWhiteSpace(folderPath) OrElse Not Directory.Exists(folderPath) Then Return ""

        Dim latest As String = ""
        Dim latestTime As DateTime = DateTime.MinValue
        For Each filePath As String In Directory.EnumerateFiles(folderPath, "*.zip", SearchOption.AllDirectories)
            Dim writeTime As DateTime = File.GetLastWriteTimeUtc(filePath)
            If writeTime > latestTime Then
                latestTime = writeTime
                latest = filePath
            End If
        Next

        Return latest
    End Function

    Private Shared Sub EnsureFolder(folderPath As String)
        If String.IsNullOrWhiteSpace(folderPath) Then Return
        If Not Directory.Exists(folderPath) Then Directory.CreateDirectory(folderPath)
    End Sub

    ''' <summary>
    ''' A second call does nothing, and when disposing is False only the flag is set.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If disposed Then Return
        If disposing Then StopWatching()
        disposed = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class

End Namespace
