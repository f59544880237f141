' A Windows Forms class that keeps a list of backup device entries in the registry under
' HKLM\SOFTWARE\MaxAutoBackup and lets the user add, edit and delete them and start, pause or stop
' a Windows service. Each device is a subkey holding a name, an XML-serialized settings object and
' a last-backup timestamp. Read_Registery loads these subkeys into an in-memory DataSet table
' bound to lst_devices. Update_Device and the delete handler change that table and then call Save
' to write every row back. A timer polls the service status into a shared field, and the status
' drop-down reads that field to decide which menu items are enabled.
Imports Microsoft.Win32
Imports System.Data.Sql
Imports System.ServiceProcess
Imports System.Xml.Serialization
Imports System.IO
Imports System.Security.Permissions
''' <summary>
''' Demands unrestricted registry permission from callers, since the device list is read from and
''' written to HKLM.
''' </summary>
<RegistryPermission(SecurityAction.Demand, Unrestricted:=True)>
Public Class BackUp
    ''' <summary>
    ''' Every ServiceController call in the class uses this name, so changing it retargets status
    ''' polling and control.
    ''' </summary>
    Public Property service_name As String = "SolviLorService"
    ' HKLM\SOFTWARE\MaxAutoBackup\<DeviceName>
    Private Const filename As String = "MaxAutoBackup"
    ''' <summary>
    ''' Compares names without regard to case; on an exception it shows a message and returns False,
    ''' so a failure looks the same as a missing service.
    ''' </summary>
    Public Function Service_Installed() As Boolean
        Try
            Return (ServiceController.GetServices().Any(Function(s) String.Equals(s.ServiceName, service_name, StringComparison.OrdinalIgnoreCase)))
        Catch ex As Exception
            MsgBox("Service_Installed: " & ex.Message, MsgBoxStyle.Critical, "Service_Installed")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Nothing until Read_Registery creates it with one table, "list", holding name, data and
    ''' lastbackup columns. Because that is the only table, Save's Tables(0) is the same table.
    ''' </summary>
    Private dst_device_list As DataSet
    ''' <summary>
    ''' Last status seen by the timer. Before the first tick it holds the enum's default 0, which
    ''' matches no ServiceControllerStatus member, so the drop-down leaves every item enabled.
    ''' </summary>
    Dim servicestatus As ServiceProcess.ServiceControllerStatus
    ''' <summary>
    ''' Returns Nothing without a message when the status cannot be read, for example when the
    ''' service is not installed, so the timer skips that tick.
    ''' </summary>
    Private Function GetServiceStatus() As ServiceProcess.ServiceControllerStatus?
        Try
            Using sc As New ServiceController(service_name)
                Return sc.Status
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Private Sub ControlService(target As ServiceControllerStatus)
        Try
            Using sc As New ServiceController(service_name)
                sc.Refresh()
                ' Each target acts only from a compatible state, so a request that is already
                ' satisfied does nothing. The calls do not wait for the new state; the timer shows
                ' the result later.
                Select Case target
                    Case ServiceControllerStatus.Running
                        If sc.Status = ServiceControllerStatus.Paused Then sc.[Continue]()
                        If sc.Status = ServiceControllerStatus.Stopped Then sc.Start()
                    Case ServiceControllerStatus.Paused
                        If sc.Status = ServiceControllerStatus.Running Then sc.Pause()
                    Case ServiceControllerStatus.Stopped
                        ' Stop is requested from any state other than Stopped, including Paused
                        ' and pending states.
                        If sc.Status <> ServiceControllerStatus.Stopped Then sc.[Stop]()
                End Select
            End Using
        Catch ex As Exception
            MsgBox("ControlService: " & ex.Message, MsgBoxStyle.Critical, "ControlService")
        End Try
    End Sub
    ''' <summary>
    ''' Opens SOFTWARE for writing, creates MaxAutoBackup if it is absent, and returns it opened for
    ''' writing. The caller must dispose it. Returns Nothing when SOFTWARE cannot be opened or an
    ''' exception occurs, for example when the process lacks rights to write HKLM.
    ''' </summary>
    Private Function EnsureRootKeyWritable() As RegistryKey
        Try
            Dim baseKey = Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
            If baseKey Is Nothing Then Return Nothing

            Dim rootKey = baseKey.OpenSubKey(filename, True)
            If rootKey Is Nothing Then
                ' The key returned by CreateSubKey is discarded, and the subkey is reopened with
                ' write access.
                baseKey.CreateSubKey(filename)
                rootKey = baseKey.OpenSubKey(filename, True)
            End If
            Return rootKey
        Catch ex As Exception
            MsgBox("EnsureRootKeyWritable: " & ex.Message, MsgBoxStyle.Critical, "EnsureRootKeyWritable")
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Yields Nothing when the key does not exist, which callers treat as an empty device list.
    ''' </summary>
    Private Function OpenRootKeyReadOnly() As RegistryKey
        Try
            Return Registry.LocalMachine.OpenSubKey("SOFTWARE\MaxAutoBackup", False)
        Catch ex As Exception
            MsgBox("OpenRootKeyReadOnly: " & ex.Message, MsgBoxStyle.Critical, "OpenRootKeyReadOnly")
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Matches subkey names without regard to case, the same way the registry itself treats key
    ''' names.
    ''' </summary>
    Private Function DeviceKeyExists(deviceName As String) As Boolean
        Try
            Using rootKey = OpenRootKeyReadOnly()
                If rootKey Is Nothing Then Return False
                Return rootKey.GetSubKeyNames().Any(Function(n) String.Equals(n, deviceName, StringComparison.OrdinalIgnoreCase))
            End Using
        Catch ex As Exception
            MsgBox("DeviceKeyExists: " & ex.Message, MsgBoxStyle.Critical, "DeviceKeyExists")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes each table row to a subkey named after its name column. CreateSubKey opens an
    ''' existing subkey or creates one, so values are overwritten in place. Subkeys whose rows are
    ''' gone are not removed here, which is why the delete handler removes them itself.
    ''' </summary>
    Private Sub Save()
        Try
            Using rootKey = EnsureRootKeyWritable()
                If rootKey Is Nothing Then Exit Sub

                For Each row As DataRow In dst_device_list.Tables(0).Rows
                    Dim deviceName As String = CStr(row("name"))
                    Using devKey = rootKey.CreateSubKey(deviceName)
                        devKey.SetValue("name", deviceName, RegistryValueKind.String)
                        devKey.SetValue("data", CStr(row("data")), RegistryValueKind.String)

                        Dim lastBackupObj = row("lastbackup")
                        ' A DBNull or non-date cell is stored as the current time. The round-trip
                        ' "o" format lets Read_Registery's TryParse recover the exact value.
                        Dim lastBackup As DateTime = If(TypeOf lastBackupObj Is DateTime, CDate(lastBackupObj), DateTime.Now)
                        devKey.SetValue("lastbackup", lastBackup.ToString("o"), RegistryValueKind.String)
                    End Using
                Next
            End Using
        Catch ex As Exception
            MsgBox("Save: " & ex.Message, MsgBoxStyle.Critical, "Save")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the table on the first call and only clears its rows on later calls, so the bound
    ''' list keeps the same table object. Each subkey becomes one row. A missing name falls back to
    ''' the subkey name, missing data to an empty string, and a missing or unparsable lastbackup to
    ''' the current time.
    ''' </summary>
    Private Sub Read_Registery()
        Try
            If dst_device_list Is Nothing Then
                dst_device_list = New DataSet()
                Dim dt = dst_device_list.Tables.Add("list")
                dt.Columns.Add("name", GetType(String))
                dt.Columns.Add("data", GetType(String))
                dt.Columns.Add("lastbackup", GetType(DateTime))
            Else
                dst_device_list.Tables("list").Rows.Clear()
            End If
            Using rootKey = OpenRootKeyReadOnly()
                If rootKey Is Nothing Then
                    ' Creates the root key when it is absent, so later saves have somewhere to
                    ' write; the table stays empty.
                    Using tmp = EnsureRootKeyWritable()
                        ' لا نكتب شيئاً هنا، فقط ننشئ المسار إن لم يكن موجوداً
                    End Using
                Else
                For Each deviceName In rootKey.GetSubKeyNames()
                    Using devKey = rootKey.OpenSubKey(deviceName, False)
                        Dim nm As String = CStr(devKey.GetValue("name", deviceName))
                        Dim dat As String = CStr(devKey.GetValue("data", String.Empty))
                        Dim lbText As String = CStr(devKey.GetValue("lastbackup", DateTime.Now.ToString("o")))
                        Dim lb As DateTime
                        If Not DateTime.TryParse(lbText, lb) Then lb = DateTime.Now
                        dst_device_list.Tables("list").Rows.Add(nm, dat, lb)
                    End Using
                Next
                End If
            End Using
            ' The list shows device names, and its SelectedValue is the serialized XML for that
            ' device.
            lst_devices.DataSource = dst_device_list.Tables("list")
            lst_devices.DisplayMember = "name"
            lst_devices.ValueMember = "data"
            dst_device_list.AcceptChanges()
        Catch ex As Exception
            MsgBox("Read_Registery: " & ex.Message, MsgBoxStyle.Critical, "Read_Registery")
        End Try
    End Sub
    ''' <summary>
    ''' Always returns an object. Empty input gives a default instance, and bad XML shows a message
    ''' and also gives a default instance, so callers never receive Nothing.
    ''' </summary>
    Public Shared Function Deserilaize(vl As String) As DeviceInfo.Max_BackUp_Device_Info
        Try
            If String.IsNullOrEmpty(vl) Then Return New DeviceInfo.Max_BackUp_Device_Info()
            Dim ff As New XmlSerializer(GetType(DeviceInfo.Max_BackUp_Device_Info))
            Using sr As New StringReader(vl)
                Return DirectCast(ff.Deserialize(sr), DeviceInfo.Max_BackUp_Device_Info)
            End Using
        Catch ex As Exception
            MsgBox("Deserilaize: " & ex.Message, MsgBoxStyle.Critical, "Deserilaize")
            Return New DeviceInfo.Max_BackUp_Device_Info()
        End Try
    End Function
    ''' <summary>
    ''' Returns an empty string on failure, which Deserilaize turns back into a default instance.
    ''' </summary>
    Private Function Serialize(cl As DeviceInfo.Max_BackUp_Device_Info) As String
        Try
            Dim ff As New XmlSerializer(GetType(DeviceInfo.Max_BackUp_Device_Info))
            Using sw As New StringWriter()
                ff.Serialize(sw, cl)
                Return sw.ToString()
            End Using
        Catch ex As Exception
            MsgBox("Serialize: " & ex.Message, MsgBoxStyle.Critical, "Serialize")
            Return String.Empty
        End Try
    End Function
    Private Sub BackUp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Read_Registery()
        Catch ex As Exception
            MsgBox("BackUp_Load: " & ex.Message, MsgBoxStyle.Critical, "BackUp_Load")
        End Try

    End Sub
    ''' <summary>
    ''' The database name is also the device name and the row key. Saving the same database
    ''' overwrites its entry, while changing the database in the edit dialog adds a new entry and
    ''' keeps the old one. A file count of 0 or less becomes 1, and 5 stays 5. LastBackup is the
    ''' current time as a culture-formatted string.
    ''' </summary>
    Public Sub Update_Device(server As String,
                             database As String,
                             user As String,
                             password As String,
                             path As String,
                             timing As List(Of String),
                             company_name As String,
                             System_type_id As Integer,
                             file_count As Integer)
        Try
            ' Loads the table first if the form has not done so, because Save and the Select below
            ' need it.
            If dst_device_list Is Nothing Then Read_Registery()

            Dim info As DeviceInfo.Max_BackUp_Device_Info
            info = New DeviceInfo.Max_BackUp_Device_Info() With {
                .Timeing = If(timing, New List(Of String)()),
                .BackUp_Path = path,
                .Compnay_Name = company_name,
                .DataBase = database,
                .Device_Name = database,
                .Login_Password = password,
                .Login_User = user,
                .Server = server,
                .Max_File_Count = If(file_count <= 0, 1, file_count),
            .System_Type_ID = System_type_id,
            .LastBackup = CStr(DateTime.Now)
        }

            ' Doubles single quotes for the filter expression, so a name like O'Neil becomes
            ' name='O''Neil'. Matching follows the table's CaseSensitive setting, and only the
            ' first match is updated.
            Dim existing = dst_device_list.Tables("list").Select("name='" & database.Replace("'", "''") & "'")
            If existing IsNot Nothing AndAlso existing.Length > 0 Then
                existing(0)("data") = Serialize(info)
                existing(0)("lastbackup") = info.LastBackup
            Else
                dst_device_list.Tables("list").Rows.Add(database, Serialize(info), info.LastBackup)
            End If

            dst_device_list.AcceptChanges()
            ' Save rewrites every row, not just the one changed here.
            Save()
        Catch ex As Exception
            MsgBox("Update_Device: " & ex.Message, MsgBoxStyle.Critical, "Update_Device")
        End Try
    End Sub
    ''' <summary>
    ''' Adds a device through an empty dialog. The system type passed on is the combo box's selected
    ''' index.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Try
            Dim frm As New frm_add_database
            If frm.ShowDialog() = DialogResult.OK Then
                Dim lst As New List(Of String)
                For Each il As String In frm.lst_timing.Items
                    lst.Add(il)
                Next
                Update_Device(frm.cmbServer.Text, frm.cmb_database.Text, frm.txt_user_id.Text, frm.txt_password.Text, frm.txt_path.Text, lst, frm.txt_company_name.Text, frm.cmb_system_type_id.SelectedIndex, CInt(frm.NumericUpDown1.Value))
            End If
        Catch ex As Exception
            MsgBox("Button4_Click: " & ex.Message, MsgBoxStyle.Critical, "Button4_Click")
        End Try
    End Sub
    ''' <summary>
    ''' Edits the selected device by loading its XML, prefilling the dialog and saving the result
    ''' through Update_Device. SelectedItem is normally a DataRowView because the list is bound to a
    ''' DataTable. SelectedValue is only a fallback.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Try
            If lst_devices.SelectedItem Is Nothing Then Return
            Dim v As String = ""
            Dim rowView = TryCast(lst_devices.SelectedItem, DataRowView)
            If rowView IsNot Nothing Then
                v = CStr(rowView.Row("data"))
            Else
                v = CStr(lst_devices.SelectedValue)
            End If
            Dim data As DeviceInfo.Max_BackUp_Device_Info = Deserilaize(v)
            Dim frm As New frm_add_database
            frm.cmbServer.Text = data.Server
            frm.cmb_database.Text = data.DataBase
            frm.txt_user_id.Text = data.Login_User
            frm.txt_password.Text = data.Login_Password
            frm.txt_path.Text = data.BackUp_Path
            frm.txt_company_name.Text = data.Compnay_Name
            ' Clamps the count to 1 because the saved value may be 0 for default instances, and a
            ' NumericUpDown throws on values outside its range.
            If data.Max_File_Count <= 0 Then data.Max_File_Count = 1
            frm.NumericUpDown1.Value = data.Max_File_Count
            ' A stored ID outside the combo box's item range throws, and the outer handler shows
            ' it as a message.
            frm.cmb_system_type_id.SelectedIndex = data.System_Type_ID
            frm.lst_timing.Items.Clear()
            If Not data.Timeing Is Nothing AndAlso data.Timeing.Count > 0 Then frm.lst_timing.Items.AddRange(data.Timeing.ToArray)
            If data.Max_File_Count <= 0 Then data.Max_File_Count = 1
            frm.NumericUpDown1.Value = data.Max_File_Count
            ' تعيين النوع المحفوظ
            frm.cmb_system_type_id.SelectedIndex = data.System_Type_ID

            frm.lst_timing.Items.Clear()
            If Not data.Timeing Is Nothing AndAlso data.Timeing.Count > 0 Then frm.lst_timing.Items.AddRange(data.Timeing.ToArray)
            If frm.ShowDialog() = DialogResult.OK Then
                Dim lst As New List(Of String)
                For Each il As String In frm.lst_timing.Items
                    lst.Add(il)
                Next
                Update_Device(frm.cmbServer.Text, frm.cmb_database.Text, frm.txt_user_id.Text, frm.txt_password.Text, frm.txt_path.Text, lst, frm.txt_company_name.Text, frm.cmb_system_type_id.SelectedIndex, CInt(frm.NumericUpDown1.Value))
            End If

        Catch ex As Exception
            MsgBox("Button6_Click: " & ex.Message, MsgBoxStyle.Critical, "Button6_Click")
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the device whose name is shown in the list box. The row is removed before the subkey
    ''' is deleted and Save runs; otherwise Save would recreate the key from the row.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            If dst_device_list Is Nothing OrElse dst_device_list.Tables("list") Is Nothing Then Return

            Dim nm As String = lst_devices.Text
            If String.IsNullOrWhiteSpace(nm) Then Exit Sub

            Dim rowsToDelete = dst_device_list.Tables("list").Select("name='" & nm.Replace("'", "''") & "'")
            If rowsToDelete IsNot Nothing AndAlso rowsToDelete.Length > 0 Then
                dst_device_list.Tables("list").Rows.Remove(rowsToDelete(0))
                dst_device_list.AcceptChanges()

                Using rootKey = EnsureRootKeyWritable()
                    If rootKey IsNot Nothing Then
                        Try
                            ' Passing False makes a missing subkey not raise an error.
                            rootKey.DeleteSubKeyTree(nm, False)
                        Catch ex As Exception
                            MsgBox("Button1_Click(DeleteSubKeyTree): " & ex.Message, MsgBoxStyle.Critical, "Button1_Click")
                        End Try
                    End If
                End Using

                ' Rewrites the remaining rows so the registry matches the table.
                Save() ' إعادة كتابة الجدول بالكامل
            End If
        Catch ex As Exception
            MsgBox("Button1_Click: " & ex.Message, MsgBoxStyle.Critical, "Button1_Click")
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes the cached status and the button caption. When the status cannot be read, the
    ''' previous value and caption are kept.
    ''' </summary>
    Private Sub Timer1_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        Try
            Dim st = GetServiceStatus()
            If st.HasValue Then
                servicestatus = st.Value
                btn_status.Text = servicestatus.ToString()
            End If
        Catch ex As Exception
            MsgBox("Timer1_Elapsed: " & ex.Message, MsgBoxStyle.Critical, "Timer1_Elapsed")
        End Try
    End Sub
    ''' <summary>
    ''' Enables all three items, then disables those that would not change the current state.
    ''' Running disables start. Paused disables pause. Stopped disables pause and stop. Pending
    ''' states match no case and leave all three enabled.
    ''' </summary>
    Private Sub btn_status_DropDownOpening(sender As Object, e As EventArgs) Handles btn_status.DropDownOpening
        Try
            btn_start.Enabled = True
            btn_paus.Enabled = True
            btn_stop.Enabled = True
            Select Case servicestatus
                Case ServiceControllerStatus.Running
                    btn_start.Enabled = False
                Case ServiceControllerStatus.Paused
                    btn_paus.Enabled = False
                Case ServiceControllerStatus.Stopped
                    btn_paus.Enabled = False
                    btn_stop.Enabled = False
            End Select
        Catch ex As Exception
            MsgBox("btn_status_DropDownOpening: " & ex.Message, MsgBoxStyle.Critical, "btn_status_DropDownOpening")
        End Try
    End Sub
    ''' <summary>
    ''' Each menu item maps to a target state in ControlService, which skips requests the current
    ''' state makes pointless.
    ''' </summary>
    Private Sub btn_start_Click(sender As Object, e As EventArgs) Handles btn_start.Click
        ControlService(ServiceControllerStatus.Running)
    End Sub
    Private Sub btn_paus_Click(sender As Object, e As EventArgs) Handles btn_paus.Click
        ControlService(ServiceControllerStatus.Paused)
    End Sub
    Private Sub btn_stop_Click(sender As Object, e As EventArgs) Handles btn_stop.Click
        ControlService(ServiceControllerStatus.Stopped)
    End Sub
End Class
