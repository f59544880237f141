' Edits one device's sync settings (sync flag, export folder, sync frequency) in the
' sys_zatca_devices table, stopping a Windows service around each save. LoadDeviceSettings must
' run first: it stores the ZatcaDeviceInfo that the save reads, and it fills the controls from the
' database, with defaults where there is no value. Saving stops the service and runs one upsert.
' That upsert updates only the three settings on an existing row, or inserts the full device
' identity as a new row. It then restarts the service while a nested frmWait form shows progress
' on the UI thread.
Imports System.Data.SqlClient
Imports System.IO
Imports System.ServiceProcess
Imports FendaVex

Public Class FrmDeviceSettings

    ''' <summary>
    ''' LoadDeviceSettings sets this and btnSave_Click reads it, so saving before it is set throws
    ''' and ends in the handler's message box.
    ''' </summary>
    Public Property Device() As ZatcaDeviceInfo

    ''' <summary>
    ''' Stop is requested only when the service is neither stopped nor stopping. WaitForStatus
    ''' blocks for up to 30 seconds and throws if the state is not reached. Errors are shown here
    ''' and not rethrown, so callers cannot tell whether the stop worked.
    ''' </summary>
    Public Sub Stop_FendaVexService()
        Try
            Using ctrl As New ServiceController("FendaVexService")
                If ctrl.Status <> ServiceControllerStatus.Stopped AndAlso
               ctrl.Status <> ServiceControllerStatus.StopPending Then

                    ctrl.Stop()
                    ctrl.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))

                End If
            End Using
        Catch ex As Exception
            MsgBox("Stop_FendaVexService: " & ex.Message,
               MsgBoxStyle.Critical,
               "Stop_FendaVexService", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the stop routine: it starts only from a state other than running or
    ''' start-pending, waits up to 30 seconds, and shows errors rather than rethrowing them.
    ''' </summary>
    Public Sub Start_FendaVexService()
        Try
            Using ctrl As New ServiceController("FendaVexService")
                If ctrl.Status <> ServiceControllerStatus.Running AndAlso
               ctrl.Status <> ServiceControllerStatus.StartPending Then

                    ctrl.Start()
                    ctrl.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))

                End If
            End Using
        Catch ex As Exception
            MsgBox("Start_FendaVexService: " & ex.Message,
               MsgBoxStyle.Critical,
               "Start_FendaVexService", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim f As FrmDeviceSettings.frmWait = Nothing
        ' Tells the Finally block to bring the service back up. It becomes True once the stop call
        ' returns, even if that call only reported a failure.
        Dim serviceStopped As Boolean = False
        Try
            f = New frmWait("Saving ZATCA settings")
            f.Show(Me)

            f.SetStatus("Stopping service...")
            Application.DoEvents()
            Stop_FendaVexService()
            serviceStopped = True

            Using db = GetConnection(60)
                ' Returning here skips the write; the Finally block restarts the service and
                ' closes the wait form.
                If db Is Nothing Then Return
                f.SetStatus("Writing to database...")
                Application.DoEvents()

                Using cmd As SqlCommand =
                New SqlCommand("
IF EXISTS (SELECT 1 FROM sys_zatca_devices WHERE device_id = @device_id)
BEGIN
    UPDATE sys_zatca_devices
    SET isSynchDevice = @sync,
        exportPath = @path,
        synchFreqRate = @rate
    WHERE device_id = @device_id
END
ELSE
BEGIN
    INSERT INTO sys_zatca_devices (
        device_id, company_en_name, company_ar_name, cr_no, vat_no, unique_identifier,
        city, area, road, building, po_box, created_at, isSynchDevice, exportPath, synchFreqRate
    ) VALUES (
        @device_id, @company_en_name, @company_ar_name, @cr_no, @vat_no, @unique_identifier,
        @city, @area, @road, @building, @po_box, GETDATE(), @sync, @path, @rate
    )
END
", db)
                    ' Zero removes the command timeout, so a blocked write waits indefinitely.
                    cmd.CommandTimeout = 0

                    ' On an existing row only @device_id, @sync, @path and @rate are used; the
                    ' company and address parameters feed the INSERT branch alone. Null device
                    ' fields are sent as DBNull.
                    Dim p As SqlParameter = cmd.Parameters.Add("@device_id", SqlDbType.NVarChar, 100)
                    p.Value = If(Device.DeviceId, DBNull.Value)

                    cmd.Parameters.Add("@sync", SqlDbType.Bit).Value = If(chkIsSynchDevice.Checked, 1, 0)
                    Dim pa As SqlParameter = cmd.Parameters.Add("@path", SqlDbType.NVarChar, 400)
                    pa.Value = If(txtExportPath.Text, DBNull.Value)

                    cmd.Parameters.Add("@rate", SqlDbType.Int).Value = Convert.ToInt32(numSyncRate.Value)

                    Dim pe As SqlParameter = cmd.Parameters.Add("@company_en_name", SqlDbType.NVarChar, 200)
                    pe.Value = If(Device.OrganizationName, DBNull.Value)

                    Dim pr As SqlParameter = cmd.Parameters.Add("@company_ar_name", SqlDbType.NVarChar, 200)
                    pr.Value = If(Device.OrganizationUnitName, DBNull.Value)

                    Dim pcr As SqlParameter = cmd.Parameters.Add("@cr_no", SqlDbType.NVarChar, 50)
                    pcr.Value = If(Device.RegistryNumber, DBNull.Value)

                    Dim pvat As SqlParameter = cmd.Parameters.Add("@vat_no", SqlDbType.NVarChar, 50)
                    pvat.Value = If(Device.VatNumber, DBNull.Value)

                    Dim puid As SqlParameter = cmd.Parameters.Add("@unique_identifier", SqlDbType.NVarChar, 100)
                    puid.Value = If(Device.EgsSerialNumber, DBNull.Value)

                    Dim pc As SqlParameter = cmd.Parameters.Add("@city", SqlDbType.NVarChar, 100)
                    pc.Value = If(Device.City, DBNull.Value)

                    Dim pa2 As SqlParameter = cmd.Parameters.Add("@area", SqlDbType.NVarChar, 100)
                    pa2.Value = If(Device.CitySub, DBNull.Value)

                    Dim prd As SqlParameter = cmd.Parameters.Add("@road", SqlDbType.NVarChar, 150)
                    prd.Value = If(Device.Street, DBNull.Value)

                    Dim pb As SqlParameter = cmd.Parameters.Add("@building", SqlDbType.NVarChar, 50)
                    pb.Value = If(Device.BuildingNumber, DBNull.Value)

                    Dim ppo As SqlParameter = cmd.Parameters.Add("@po_box", SqlDbType.NVarChar, 20)
                    ppo.Value = If(Device.Zip, DBNull.Value)

                    cmd.ExecuteNonQuery()
                End Using
            End Using

            f.SetStatus("Starting service...")
            Application.DoEvents()
            Dim functionName As String = "frmfirst_Load"
            Old_Program.frmfirst.StartZatcaBackground()
            Start_FendaVexService()
            ' Cleared so the Finally block does not start the service a second time.
            serviceStopped = False
            f.SetStatus("Done")
            Application.DoEvents()

            ' Return still runs the Finally block, which closes and disposes the wait form.
            Me.Close()
            Return

        Catch ex As Exception
            MsgBox("btnSave_Click: " + ex.Message, MsgBoxStyle.Critical, "btnSave_Click", MsgBoxStyle.Exclamation)
            Return
        Finally
            ' After a failure anywhere past the stop, the service is restarted here so it is not
            ' left down.
            If serviceStopped Then Start_FendaVexService()
            If f IsNot Nothing Then
                ' Errors while closing the wait form are swallowed so they cannot replace the
                ' outcome already reached.
                Try
                    f.Close()
                    f.Dispose()
                Catch
                End Try
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Each control gets its own query. Example: with no row for the device, every lookup returns
    ''' its fallback, giving an empty path, a rate of 3 and a checked sync box.
    ''' </summary>
    Public Sub LoadDeviceSettings(device As ZatcaDeviceInfo)
        Me.Device = device
        txtExportPath.Text = GetValueFromDbOrFallback(device.DeviceId, "exportPath", "")
        numSyncRate.Value = GetIntFromDbOrFallback(device.DeviceId, "synchFreqRate", 3)
        chkIsSynchDevice.Checked = (GetIntFromDbOrFallback(device.DeviceId, "isSynchDevice", 1) = 1)
    End Sub

    Private Function GetValueFromDbOrFallback(deviceId As String, field As String, fallback As String) As String
        Using connection = GetConnection(60)
            ' A column name cannot be a parameter, so it is placed in brackets with any ] doubled;
            ' the device id stays a parameter.
            Dim command As New SqlCommand($"SELECT [{field.Replace("]", "]]")}] FROM sys_zatca_devices WHERE device_id = @id", connection)
            command.Parameters.AddWithValue("@id", deviceId)

            Dim result = command.ExecuteScalar()
            ' Nothing means no matching row and DBNull means a null column; both give the
            ' fallback.
            Return If(result Is Nothing OrElse IsDBNull(result), fallback, result.ToString())
        End Using
    End Function

    Private Function GetIntFromDbOrFallback(deviceId As String, field As String, fallback As Integer) As Integer
        ' Example: a stored "5" parses to 5; a missing row returns the fallback text "3", which
        ' parses back to 3; non-integer text also yields the fallback.
        Dim s = GetValueFromDbOrFallback(deviceId, field, fallback.ToString())
        Dim value As Integer
        If Integer.TryParse(s, value) Then Return value
        Return fallback
    End Function

    ''' <summary>
    ''' Replaces the export path only when a folder is confirmed; cancelling keeps the current text.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Using folderDialog As New FolderBrowserDialog()
            folderDialog.Description = "Select Export Folder"
            folderDialog.ShowNewFolderButton = True

            If folderDialog.ShowDialog() = DialogResult.OK Then
                txtExportPath.Text = folderDialog.SelectedPath
            End If
        End Using
    End Sub

    Private Sub btnSave_Click_1(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' A progress dialog built in code with a marquee bar. It has no control box, so the user
    ''' cannot close it; btnSave_Click closes and disposes it.
    ''' </summary>
    Friend Class frmWait
        Inherits Form
        Private ReadOnly p As ProgressBar
        Private ReadOnly lbl As Label

        Public Sub New(title As String)
            Me.Text = title
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterParent
            Me.ControlBox = False
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.Width = 420 : Me.Height = 130
            Me.TopMost = True

            lbl = New Label() With {.Left = 12, .Top = 12, .Width = 380, .AutoSize = False, .Text = "Please wait..."}
            p = New ProgressBar() With {.Left = 12, .Top = 40, .Width = 380, .Style = ProgressBarStyle.Marquee, .MarqueeAnimationSpeed = 30}
            Me.Controls.Add(lbl)
            Me.Controls.Add(p)
        End Sub

        Public Sub SetStatus(text As String)
            ' Off the UI thread, the label update is posted with BeginInvoke. Before the handle
            ' exists, or on the UI thread, it is set directly.
            If Me.IsHandleCreated AndAlso Me.InvokeRequired Then
                Me.BeginInvoke(CType(Sub() lbl.Text = text, MethodInvoker))
            Else
                lbl.Text = text
            End If
        End Sub
    End Class
End Class
