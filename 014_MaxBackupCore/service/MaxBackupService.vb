' OnStart logs the start, creates a new cancellation source and runs BackupScheduler's loop on the
' thread pool with its token. OnStop cancels that source, waits up to 30 seconds for the loop's
' task and then logs the stop. OnStop uses both fields, so it relies on OnStart having run first.
Imports System.ServiceProcess
Imports System.Threading
Imports MaxBackup.Core

''' <summary>
''' The backup service: while it runs, BackupScheduler checks the devices every minute.
''' </summary>
Public Class MaxBackupService
    Inherits ServiceBase

    Private cancellation As CancellationTokenSource
    Private schedulerLoop As Task

    Public Sub New()
        ServiceName = BackupServiceController.ServiceName
    End Sub

    Public Shared Sub Main()
        ServiceBase.Run(New MaxBackupService())
    End Sub

    Protected Overrides Sub OnStart(args As String())
        BackupLogger.Info("Backup service started.")
        cancellation = New CancellationTokenSource()
        schedulerLoop = Task.Run(Function() New BackupScheduler().RunLoopAsync(cancellation.Token))
    End Sub

    Protected Overrides Sub OnStop()
        cancellation.Cancel()
        ' If the loop has not ended within 30 seconds, the stop goes on without it.
        schedulerLoop.Wait(TimeSpan.FromSeconds(30))
        BackupLogger.Info("Backup service stopped.")
    End Sub
End Class
