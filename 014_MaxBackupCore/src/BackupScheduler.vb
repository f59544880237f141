' Polls enabled backup devices each minute and runs the backups that are due. RunLoopAsync calls
' RunOnceAsync, then sleeps until the next minute boundary. RunOnceAsync builds the set of HH:mm
' minutes since the previous check. It reads that start point from shared static state, so every
' instance follows the same last checked minute. It then loads the enabled devices, keeps those
' whose Timeing list contains one of those minutes and runs their backups one at a time on the
' thread pool.
Imports System.Collections.Concurrent
Imports System.Collections.Generic
Imports System.Threading

''' <summary>
''' Checks enabled devices once a minute. It runs backups for devices whose schedule lists the
''' current local HH:mm or a minute passed since the previous check.
''' </summary>
Public Class BackupScheduler
    Private Shared lastRunMinute As String
    ''' <summary>
    ''' Start of the last minute RunOnceAsync handled. Because it is shared, the next call can cover
    ''' minutes missed by a late or slow cycle.
    ''' </summary>
    Private Shared lastCheckedMinute As DateTime?

    Private ReadOnly repository As BackupDeviceRepository
    Private ReadOnly jobService As BackupJobService
    Private Shared ReadOnly RunningDevices As New ConcurrentDictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)

    Public Sub New()
        Me.New(New BackupDeviceRepository(), New BackupJobService())
    End Sub

    Public Sub New(repository As BackupDeviceRepository, jobService As BackupJobService)
        Me.repository = repository
        Me.jobService = jobService
    End Sub

    Public Async Function RunOnceAsync(token As CancellationToken) As Task
        If token.IsCancellationRequested Then
            Return
        End If

        Dim checkTime = DateTime.Now
        Dim thisMinute As New DateTime(checkTime.Year, checkTime.Month, checkTime.Day, checkTime.Hour, checkTime.Minute, 0)
        ' Example: if the last check was 10:03 and it is now 10:06, the due set is {10:04, 10:05,
        ' 10:06}. On the first call, on a repeat call in the same minute, or when the clock has
        ' moved back, only the current minute is checked.
        Dim firstMinute = If(lastCheckedMinute.HasValue AndAlso lastCheckedMinute.Value < thisMinute, lastCheckedMinute.Value.AddMinutes(1), thisMinute)
        ' This is updated before the devices are loaded, so an early return below still marks
        ' these minutes as checked.
        lastCheckedMinute = thisMinute
        Dim dueMinutes As New HashSet(Of String)(StringComparer.Ordinal)
        Dim checkMinute = firstMinute
        While checkMinute <= thisMinute
            ' The date is dropped, and the 24-hour text must equal a trimmed Timeing entry
            ' exactly, so "9:05" does not match "09:05". The HashSet removes repeats when a gap
            ' spans more than a day.
            dueMinutes.Add(checkMinute.ToString("HH:mm"))
            checkMinute = checkMinute.AddMinutes(1)
        End While

        Dim enabledDevices = repository.GetEnabledDevices()
        If enabledDevices Is Nothing OrElse enabledDevices.Count = 0 Then
            Return
        End If

        Dim currentMinute = thisMinute.ToString("HH:mm")
        BackupLogger.Info("Backup loop checking enabled devices. Current minute=" & currentMinute & " Count=" & enabledDevices.Count)
        ' A device is due if any minute in the set appears in its schedule.
        Dim dueDevices = enabledDevices.Where(Function(device) dueMinutes.Any(Function(m) IsDue(device, m))).ToList()
        If dueDevices Is Nothing OrElse dueDevices.Count = 0 Then
            Return
        End If

        ' Backups run one after another, and each finishes before the next device starts.
        For Each device In dueDevices
            If token.IsCancellationRequested Then
                Exit For
            End If

            Try
                ' The token only stops the task from starting, because ExecuteDeviceBackup
                ' does not receive it. A result that is Nothing or has Success False is logged
                ' as failed.
                Dim result = Await Task.Run(Function() jobService.ExecuteDeviceBackup(device), token).ConfigureAwait(True)
                Dim statusText = If(result Is Nothing OrElse Not result.Success, "failed", "completed")
                BackupLogger.Info("Backup " & statusText & " for device " & If(device Is Nothing, "unknown", device.Device_Name))
            Catch ex As OperationCanceledException
                BackupLogger.Info("Backup canceled for device " & If(device Is Nothing, "unknown", device.Device_Name))
            Catch ex As Exception
                BackupLogger.Error("Backup failed for device " & If(device Is Nothing, "unknown", device.Device_Name), ex)
            End Try
        Next
    End Function

    Public Async Function RunLoopAsync(token As CancellationToken) As Task
        While Not token.IsCancellationRequested
            Try
                Await RunOnceAsync(token).ConfigureAwait(True)
            Catch ex As OperationCanceledException
                ' Exit gracefully when the host is stopping.
            Catch ex As Exception
                BackupLogger.Error("Backup scheduler loop failed.", ex)
            End Try

            Dim nextMinute = DateTime.Now.AddMinutes(1)
            Dim alignedMinute As New DateTime(nextMinute.Year, nextMinute.Month, nextMinute.Day, nextMinute.Hour, nextMinute.Minute, 0)
            ' Example: at 10:05:42.3 the delay is 17.7 s, so the next check lands at 10:06:00.
            Dim delay = alignedMinute - DateTime.Now
            ' With under a second left, a full minute is used instead. The minute skipped this way
            ' is then covered by the catch-up range in RunOnceAsync.
            If delay.TotalMilliseconds < 1000 Then
                delay = TimeSpan.FromMinutes(1)
            End If

            Try
                Await Task.Delay(delay, token).ConfigureAwait(True)
            Catch ex As OperationCanceledException
                ' Cancellation during the wait ends the loop without raising an error.
                Exit While
            End Try
        End While
    End Function

    Private Shared Function IsDue(device As DeviceInfo.Max_BackUp_Device_Info, minuteText As String) As Boolean
        If device Is Nothing OrElse device.Timeing Is Nothing Then
            Return False
        End If

        For Each entry In device.Timeing
            ' A null entry counts as empty, and spaces around an entry are ignored.
            Dim normalized = If(entry, String.Empty).Trim()
            If String.Equals(normalized, minuteText, StringComparison.Ordinal) Then
                Return True
            End If
        Next

        Return False
    End Function
End Class
