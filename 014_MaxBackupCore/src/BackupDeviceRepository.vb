Imports System.IO
Imports System.Xml.Serialization
Imports Microsoft.Win32

''' <summary>
''' The backup devices that Max_Backup_Devices (004) keeps in HKLM\SOFTWARE\MaxAutoBackup: one
''' subkey per device, its "data" value the XML of a Max_BackUp_Device_Info and its
''' "lastbackup" value the time of the last backup (round-trip "o" format).
''' </summary>
Public Class BackupDeviceRepository
    Public Const RootKeyPath As String = "SOFTWARE\MaxAutoBackup"

    ''' <summary>
    ''' Every device whose data can be read. A device with blank or unreadable data is logged
    ''' and skipped; a missing root key gives an empty list.
    ''' </summary>
    Public Overridable Function GetEnabledDevices() As List(Of DeviceInfo.Max_BackUp_Device_Info)
        Dim devices As New List(Of DeviceInfo.Max_BackUp_Device_Info)()
        Using rootKey = Registry.LocalMachine.OpenSubKey(RootKeyPath, False)
            If rootKey Is Nothing Then Return devices

            Dim serializer As New XmlSerializer(GetType(DeviceInfo.Max_BackUp_Device_Info))
            For Each deviceName In rootKey.GetSubKeyNames()
                Using devKey = rootKey.OpenSubKey(deviceName, False)
                    Dim data = If(devKey Is Nothing, Nothing, TryCast(devKey.GetValue("data"), String))
                    If String.IsNullOrWhiteSpace(data) Then
                        BackupLogger.Warning("Backup device " & deviceName & " has no data.")
                        Continue For
                    End If

                    Try
                        Using reader As New StringReader(data)
                            devices.Add(DirectCast(serializer.Deserialize(reader), DeviceInfo.Max_BackUp_Device_Info))
                        End Using
                    Catch ex As InvalidOperationException
                        BackupLogger.Warning("Backup device " & deviceName & " has unreadable data: " & ex.Message)
                    End Try
                End Using
            Next
        End Using
        Return devices
    End Function

    ''' <summary>
    ''' Records the time of a device's last backup where 004 reads it.
    ''' </summary>
    Public Overridable Sub SaveLastBackup(deviceName As String, backupTime As DateTime)
        Using devKey = Registry.LocalMachine.OpenSubKey(RootKeyPath & "\" & deviceName, True)
            If devKey IsNot Nothing Then devKey.SetValue("lastbackup", backupTime.ToString("o"), RegistryValueKind.String)
        End Using
    End Sub
End Class
