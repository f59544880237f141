Imports System.Reflection
Imports System.Threading
Imports DeviceInfo
Imports Xunit

Public Class SchedulerTests
    Private Class ListRepository
        Inherits BackupDeviceRepository
        ''' <summary>
        ''' Returned as is, so the test's null entry and null schedules reach the scheduler
        ''' unchanged.
        ''' </summary>
        Public Devices As New List(Of Max_BackUp_Device_Info)()
        Public Overrides Function GetEnabledDevices() As List(Of Max_BackUp_Device_Info)
            Return Devices
        End Function
    End Class

    Private Class RecordingJobService
        Inherits BackupJobService
        ''' <summary>
        ''' Guarded by SyncLock so concurrent backup calls cannot corrupt the list.
        ''' </summary>
        Public ReadOnly Ran As New List(Of String)()
        Public Overrides Function ExecuteDeviceBackup(device As Max_BackUp_Device_Info) As BackupOperationResult
            SyncLock Ran
                ' The name is recorded before the throw, so a failing device still shows up as
                ' run.
                Ran.Add(device.Device_Name)
            End SyncLock
            If device.Device_Name = "Throws" Then Throw New InvalidOperationException("backup failed")
            Return BackupOperationResult.Ok("done")
        End Function
    End Class

    Private Shared Function Device(name As String, ParamArray times As String()) As Max_BackUp_Device_Info
        ' Passing Nothing as the only argument makes times itself Nothing, so Timeing stays
        ' Nothing rather than becoming a list holding one null.
        Return New Max_BackUp_Device_Info() With {.Device_Name = name, .Timeing = If(times Is Nothing, Nothing, times.ToList())}
    End Function

    <Fact>
    Public Async Function RunOnceAsync_RunsEachDeviceWhoseScheduleListsTheCurrentMinute() As Task
        ' Keeps clear of a minute change between reading the time here and in the scheduler.
        If DateTime.Now.Second >= 58 Then Thread.Sleep(3000)
        ' Run at 10:00:59, the sleep moves the test to 10:01:02, so this read and the scheduler's
        ' read fall in the same minute.
        Dim now = DateTime.Now
        Dim repository As New ListRepository()
        repository.Devices.AddRange({
            Device("Throws", now.ToString("HH:mm")),
            Device("Padded", "00:00", " " & now.ToString("HH:mm") & " "),
            Device("OtherMinute", now.AddMinutes(1).ToString("HH:mm")),
            Device("WithSeconds", now.ToString("HH:mm") & ":00"),
            Device("NoSchedule", Nothing),
            Nothing})
        Dim jobs As New RecordingJobService()

        Await New BackupScheduler(repository, jobs).RunOnceAsync(CancellationToken.None)

        ' This expects the run to continue past the device that threw and to trim spaces around
        ' entries. It expects no match for "HH:mm:00" or for the next minute, and it expects null
        ' schedules and null devices to be skipped.
        Assert.Equal({"Throws", "Padded"}, jobs.Ran)
    End Function

    <Fact>
    Public Async Function RunOnceAsync_AlsoRunsTheMinutesPassedDuringALongBackup() As Task
        Dim now = DateTime.Now
        ' The previous check was three minutes ago, and its backup ran until now.
        Dim lastCheck = New DateTime(now.Year, now.Month, now.Day, now.Hour, now.Minute, 0).AddMinutes(-3)
        ' The field is Shared, so the value stays set for any later scheduler in the same process.
        GetType(BackupScheduler).GetField("lastCheckedMinute", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, lastCheck)
        Dim repository As New ListRepository()
        repository.Devices.AddRange({Device("AlreadyChecked", lastCheck.ToString("HH:mm")), Device("Skipped", lastCheck.AddMinutes(1).ToString("HH:mm"))})
        Dim jobs As New RecordingJobService()

        Await New BackupScheduler(repository, jobs).RunOnceAsync(CancellationToken.None)

        ' The minute already checked is not run again, while the first minute after it is, even
        ' though it lies in the past.
        Assert.Equal({"Skipped"}, jobs.Ran)
    End Function
End Class
