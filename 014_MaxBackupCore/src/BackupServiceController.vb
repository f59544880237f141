' Wraps Windows Service Control Manager calls for one named service, which is "MaxBackupService"
' by default. IsInstalled and GetStatus log their failures and return False or Nothing instead of
' throwing. Start, Pause and Stop all go through Control. Control sends a command only when the
' service's current state allows it, and it does not wait for the new state to be reached.
Imports System.ServiceProcess

Public Class BackupServiceController
    Public Const ServiceName As String = "MaxBackupService"

    Public Function IsInstalled(Optional serviceName As String = "MaxBackupService") As Boolean
        Try
            ' Scans all installed services and compares names without regard to case.
            Return ServiceController.GetServices().Any(Function(s) String.Equals(s.ServiceName, serviceName, StringComparison.OrdinalIgnoreCase))
        Catch ex As Exception
            BackupLogger.Error("BackupServiceController.IsInstalled", ex)
            Return False
        End Try
    End Function

    Public Function GetStatus(Optional serviceName As String = "MaxBackupService") As ServiceControllerStatus?
        Try
            Using controller As New ServiceController(serviceName)
                Return controller.Status
            End Using
        Catch ex As Exception
            BackupLogger.Warning("Backup service status is unavailable: " & ex.Message)
            ' Nothing means the status could not be read, for example when no service has that
            ' name.
            Return Nothing
        End Try
    End Function

    Public Sub Start(Optional serviceName As String = "MaxBackupService")
        Control(serviceName, ServiceControllerStatus.Running)
    End Sub

    Public Sub Pause(Optional serviceName As String = "MaxBackupService")
        Control(serviceName, ServiceControllerStatus.Paused)
    End Sub

    Public Sub [Stop](Optional serviceName As String = "MaxBackupService")
        Control(serviceName, ServiceControllerStatus.Stopped)
    End Sub

    Public Sub Control(serviceName As String, target As ServiceControllerStatus)
        Try
            Using controller As New ServiceController(serviceName)
                ' Refresh makes the checks below use the current state rather than a cached one.
                controller.Refresh()
                Select Case target
                    Case ServiceControllerStatus.Running
                        ' A paused service is continued and a stopped one is started. Pending
                        ' states are left as they are.
                        If controller.Status = ServiceControllerStatus.Paused Then
                            controller.Continue()
                        End If
                        If controller.Status = ServiceControllerStatus.Stopped Then
                            controller.Start()
                        End If
                    Case ServiceControllerStatus.Paused
                        ' Nothing happens if the service is not running or does not support pause.
                        If controller.Status = ServiceControllerStatus.Running AndAlso controller.CanPauseAndContinue Then
                            controller.Pause()
                        End If
                    Case ServiceControllerStatus.Stopped
                        ' Any state other than Stopped, pending states included, is sent Stop if
                        ' the service allows it.
                        If controller.Status <> ServiceControllerStatus.Stopped AndAlso controller.CanStop Then
                            controller.Stop()
                        End If
                End Select
            End Using
        Catch ex As Exception
            BackupLogger.Error("BackupServiceController.Control", ex)
            ' Unlike the query methods, a failed command reaches the caller after it is logged.
            Throw
        End Try
    End Sub
End Class
