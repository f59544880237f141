Imports System.IO
Imports System.Threading

''' <summary>
''' Runs one device's scheduled backup: BACKUP DATABASE into the device's folder, retention of
''' its newest Max_File_Count files, the upload of the new file, then its last-backup time.
''' </summary>
Public Class BackupJobService
    Private ReadOnly backupService As New SqlBackupService()
    Private ReadOnly retentionService As New BackupRetentionService()
    Private ReadOnly uploadClient As New BackupUploadClient()
    Private ReadOnly repository As New BackupDeviceRepository()

    ''' <summary>
    ''' A failed backup comes back as it is, with nothing deleted or uploaded. A failed upload
    ''' leaves the backup successful, with Uploaded False and the reason in UploadMessage.
    ''' </summary>
    Public Overridable Function ExecuteDeviceBackup(device As DeviceInfo.Max_BackUp_Device_Info) As BackupOperationResult
        If device Is Nothing Then Return BackupOperationResult.Fail("Device is required.")

        Dim connectionInfo = SqlConnectionInfo.FromValues(device.Server, device.DataBase, device.Login_User, device.Login_Password)
        Dim result = backupService.BackupDatabase(connectionInfo, device.BackUp_Path, CancellationToken.None, device.Compnay_Name)
        If Not result.Success Then Return result

        retentionService.ApplyRetention(Path.GetDirectoryName(result.BackupFilePath), device.DataBase, device.Compnay_Name, device.Max_File_Count)

        ' license_type is the device's system type as BackupLicenseType names it: Non, Retail or
        ' Restaurant.
        Dim licenseType = CType(device.System_Type_ID, BackupLicenseType).ToString()
        Dim upload = uploadClient.UploadBackupFileAsync(device.Device_Name, licenseType, result.BackupFilePath, "bak",
                                                        Path.GetFileName(result.BackupFilePath), CancellationToken.None).GetAwaiter().GetResult()
        result.Uploaded = (upload.Success = 1)
        result.UploadMessage = upload.Message

        repository.SaveLastBackup(device.Device_Name, DateTime.Now)
        Return result
    End Function
End Class
