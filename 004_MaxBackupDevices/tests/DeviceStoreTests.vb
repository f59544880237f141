' Tests that need a real display. The first adds a device through the device screen and reads it
' back with BackupDeviceRepository.GetEnabledDevices. It then removes the device through the
' screen's list and button, and a Finally block deletes its registry key. The second checks that
' the time picker's Text has the "HH:mm" form.
Imports MaxBackup.Core
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports Xunit

' These tests create WinForms controls, so they need a display (CI runs them under xvfb-run).
Public Class DeviceStoreTests
    <Fact>
    Public Sub AddedDeviceIsReadByTheSchedulerAndRemovedByTheScreen()
        ' A GUID in the database name keeps this device's registry key apart from real devices and
        ' from other test runs.
        Dim database = "RoundTrip_" & Guid.NewGuid().ToString("N")
        Try
            Using screen As New Max_Backup_Devices.BackUp()
                screen.Show()
                ' The last argument, 0, is the max file count; CheckDevice expects it to be stored
                ' as 1.
                screen.Update_Device("PC1\SQLEXPRESS", database, "sa", "secret", "C:\BackUp", New List(Of String) From {"08:30", "20:00"}, "Shop", 2, 0)
                CheckDevice(New BackupDeviceRepository().GetEnabledDevices().Single(Function(d) d.Device_Name = database), database)

                Dim list = DirectCast(screen.Controls.Find("lst_devices", True).Single(), ListBox)
                ' The list shows each device under its database name, so FindStringExact finds the
                ' index of the device just added.
                list.SelectedIndex = list.FindStringExact(database)
                DirectCast(screen.Controls.Find("Button1", True).Single(), Button).PerformClick()
                Assert.DoesNotContain(New BackupDeviceRepository().GetEnabledDevices(), Function(d) d.Device_Name = database)
            End Using
        Finally
            ' The key is deleted even when an assertion fails. Passing False means no exception if
            ' the screen has already removed it.
            Registry.LocalMachine.DeleteSubKeyTree(BackupDeviceRepository.RootKeyPath & "\" & database, False)
        End Try
    End Sub

    Private Shared Sub CheckDevice(device As DeviceInfo.Max_BackUp_Device_Info, database As String)
        Assert.Equal("PC1\SQLEXPRESS", device.Server)
        Assert.Equal(database, device.DataBase)
        Assert.Equal("sa", device.Login_User)
        Assert.Equal("secret", device.Login_Password)
        Assert.Equal("C:\BackUp", device.BackUp_Path)
        Assert.Equal({"08:30", "20:00"}, device.Timeing)
        Assert.Equal("Shop", device.Compnay_Name)
        Assert.Equal(2, device.System_Type_ID)
        ' A file count of zero or less is stored as 1.
        Assert.Equal(1, device.Max_File_Count)
    End Sub

    <Fact>
    Public Sub SelectTime_GivesTheHourAndMinuteFormThatTheSchedulerMatches()
        Using picker As New Max_Backup_Devices.frm_select_time()
            Dim timeBox = DirectCast(picker.Controls("DateTimePicker1"), System.Windows.Forms.DateTimePicker)
            ' The time 7:05 puts a leading zero in both the hour and the minute, so "HH:mm" is
            ' told apart from "H:m".
            timeBox.Value = New DateTime(2024, 5, 1, 7, 5, 0)
            ' The expected text is built with the same format string in the same culture, so the
            ' time separator matches on any machine.
            Assert.Equal(New DateTime(2024, 5, 1, 7, 5, 0).ToString("HH:mm"), timeBox.Text)
        End Using
    End Sub
End Class
