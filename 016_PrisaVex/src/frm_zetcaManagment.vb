' Runs a Windows Forms screen that manages ZATCA devices and invoice submissions. On load and
' after device actions, a background pass fetches the registered devices, posts a combo-box
' refresh to the UI thread and upserts each device into sys_zatca_devices. The grid is filled for
' the chosen date range and status filter. Each row's status lives both as text on its bound
' InvoiceHeader and as an image in the "loader" cell; SetStatus writes both, marshalling to the UI
' thread when needed, and CellFormatting turns the text into the icon shown.
Imports System.ComponentModel
Imports System.Net.NetworkInformation
Imports System.ServiceProcess
Imports System.Threading
Imports FendaVex
Imports Newtonsoft.Json

Public Class frm_zetcaManagment
    ''' <summary>
    ''' Cancelled in FormClosing; no other code in this class touches it.
    ''' </summary>
    Private cts As New CancellationTokenSource()

    ''' <summary>
    ''' Icons loaded once per form and handed out by CellFormatting for every formatted cell.
    ''' </summary>
    Private ReadOnly _imgLoading As Image = My.Resources.loading_gif
    Private ReadOnly _imgOk As Image = My.Resources.successfillx32
    Private ReadOnly _imgFail As Image = My.Resources.errorFillx32
    Private ReadOnly _imgWarn As Image = My.Resources.Annotate_Warning_4

    Private myDataset As New DataSet

    ''' <summary>
    ''' The device sync runs on the thread pool and is not awaited, so the grid fills at once and
    ''' the combo box fills later, when the sync posts back.
    ''' </summary>
    Private Sub frm_zatcaDevice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim tProcess1 = Task.Run(Function() SyncDevicesLoop())
        FillDataGridView()
    End Sub

    ''' <summary>
    ''' Upserts one device keyed on device_id: an existing row has its fields overwritten and keeps
    ''' created_at, a new row gets created_at from the server clock. No Open call is made, so
    ''' GetConnection must return an open connection or ExecuteNonQuery throws.
    ''' </summary>
    Private Sub InsertOrUpdateDevice(d As ZatcaDeviceInfo)
        Using conn As SqlClient.SqlConnection = Code.GetConnection(60)
            ' Column mapping is not one-to-one by name: RegistryNumber goes to cr_no,
            ' OrganizationName to company_en_name, OrganizationUnitName to company_ar_name,
            ' EgsSerialNumber to unique_identifier, CitySub to area and Zip to po_box.
            Dim query As New SqlClient.SqlCommand("
IF EXISTS (SELECT 1 FROM sys_zatca_devices WHERE device_id = @device_id)
    UPDATE sys_zatca_devices SET
        vat_no = @vat_no,
        cr_no = @registry_number,
        company_en_name = @organization_name,
        company_ar_name = @organization_unit_name,
        unique_identifier = @egs_serial,
        city = @city,
        area = @city_sub,
        road = @street,
        building = @building,
        po_box = @zip 
    WHERE device_id = @device_id
ELSE
    INSERT INTO sys_zatca_devices (
        device_id, vat_no, cr_no, company_en_name, company_ar_name, unique_identifier,
        city, area, road, building, po_box, created_at
    ) VALUES (
        @device_id, @vat_no, @registry_number, @organization_name, @organization_unit_name, @egs_serial,
        @city, @city_sub, @street, @building, @zip, GETDATE()
    )
", conn)

            With query.Parameters
                .AddWithValue("@device_id", d.DeviceId)
                .AddWithValue("@vat_no", d.VatNumber)
                .AddWithValue("@registry_number", d.RegistryNumber)
                .AddWithValue("@organization_name", d.OrganizationName)
                .AddWithValue("@organization_unit_name", d.OrganizationUnitName)
                .AddWithValue("@egs_serial", d.EgsSerialNumber)
                .AddWithValue("@city", d.City)
                .AddWithValue("@city_sub", d.CitySub)
                .AddWithValue("@street", d.Street)
                .AddWithValue("@building", d.BuildingNumber)
                .AddWithValue("@zip", d.Zip)
                .AddWithValue("@registered_address", d.RegisteredAddress)
            End With

            query.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        cts.Cancel()
    End Sub

    ''' <summary>
    ''' Sends one ping to the host from settings with a one-second timeout, blocking the caller. Any
    ''' status other than Success, e.g. TimedOut, returns False, as does any exception such as an
    ''' unresolvable host.
    ''' </summary>
    Private Function IsInternetAvailable() As Boolean
        Try
            Dim ping As New Ping()
            Dim reply = ping.Send(My.Settings.InternetCheckHost, 1000)
            Return (reply.Status = IPStatus.Success)
        Catch
            Return False
        End Try
    End Function

    Private Sub btn_find_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        FillDataGridView()
    End Sub

    ''' <summary>
    ''' Turns the radio buttons into the filter code passed to both the grid fill and the upload:
    ''' rdAll gives -1, rdNon 0, rduplaoded 1, and no selection falls back to -1, the same as rdAll.
    ''' </summary>
    Function getDocumentStatus() As Integer
        If rdAll.Checked Then
            Return -1
        ElseIf rdNon.Checked Then
            Return 0
        ElseIf rduplaoded.Checked Then
            Return 1
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Shows the loader icon from the bound item's ZatcaStatus text rather than the image stored in
    ''' the cell. Matching trims and ignores case, so " cleared " becomes "CLEARED" and gets the OK
    ''' icon; Nothing becomes "" and, like any unknown text, gets the fail icon.
    ''' </summary>
    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) _
        Handles DataGridView1.CellFormatting

        ' only our image column
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
        If DataGridView1.Columns(e.ColumnIndex).Name <> "loader" Then Return

        ' pull this row's bound InvoiceHeader
        Dim inv = TryCast(DataGridView1.Rows(e.RowIndex).DataBoundItem, InvoiceHeader)
        ' Rows bound to anything other than an InvoiceHeader keep the grid's default formatting.
        If inv Is Nothing Then Return

        ' map on ZatcaStatus
        Select Case If(inv.ZatcaStatus, "").Trim().ToUpperInvariant()
            Case "LOADING"
                e.Value = _imgLoading
            Case "REPORTED", "CLEARED", "SUCCESS"
                e.Value = _imgOk
            Case "FAILED", "ERROR"
                e.Value = _imgFail
            Case "WARNING"
                e.Value = _imgWarn
            Case Else
                e.Value = _imgFail
        End Select

        ' Marks the value as final so the grid does not convert it further.
        e.FormattingApplied = True
    End Sub


    ''' <summary>
    ''' Returns quietly while the form is hidden or before the shared instance exists. Dates lose
    ''' their time part and go out as yyyy-MM-dd.
    ''' </summary>
    Private Sub FillDataGridView()
        ' skip if not visible
        If Me.Visible = False Then Exit Sub

        ' only bind once your ZatcaInvoice is initialized
        If Not IsNothing(Code.FendaVex) Then
            ' grab filter values
            Dim fd = fromdate.Value.Date
            Dim td = todate.Value.Date
            Dim df = getDocumentStatus()

            Code.FendaVex.FillDataGridView(DataGridView1, fd.ToString("yyyy-MM-dd"), td.ToString("yyyy-MM-dd"), 0, df)

            ' Restamps every row after the fill: only CLEARED or REPORTED count as success.
            ' Because SetStatus also rewrites the bound text, a "REPORTED" row ends up holding
            ' "SUCCESS", which CellFormatting still maps to the OK icon.
            For Each r As DataGridViewRow In DataGridView1.Rows
                If r Is Nothing OrElse r.IsNewRow Then Continue For

                Dim zatStatus As String = ""
                ' A missing ZatcaStatus column or an odd value is swallowed, leaving "", so the
                ' row is marked FAILED.
                Try
                    zatStatus = Convert.ToString(r.Cells("ZatcaStatus").Value).Trim().ToUpperInvariant()
                Catch
                End Try

                If zatStatus = "CLEARED" OrElse zatStatus = "REPORTED" Then
                    SetStatus(r, ZatcaInvoice.RowStatus.SUCCESS)
                Else
                    SetStatus(r, ZatcaInvoice.RowStatus.FAILED)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns every column of the signed-document rows for this docRef. On any error it shows the
    ''' message and returns Nothing, which is then passed to the details dialog as is.
    ''' </summary>
    Private Function GetSignedDocument(docRef As String) As DataTable
        Try
            Dim dt As New DataTable()
            Dim sql As String =
            "SELECT * " &
            "FROM zatcaSignedDocument " &
            "WHERE docRef = @docRef"
            Using conn = GetConnection(60)
                Using cmd As New SqlClient.SqlCommand(sql, conn)
                    cmd.Parameters.AddWithValue("@docRef", docRef)
                    Dim da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
            Return dt
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Same pattern as GetSignedDocument, newest attempt first.
    ''' </summary>
    Private Function GetProcessHistory(docRef As String) As DataTable
        Try
            Dim dt As New DataTable()
            Dim sql As String =
         "SELECT proceedTime, response " &
         "FROM zatcaProcess " &
         "WHERE docRef = @docRef " &
         "ORDER BY proceedTime DESC"

            Using conn = GetConnection(60)
                Using cmd As New SqlClient.SqlCommand(sql, conn)
                    cmd.Parameters.AddWithValue("@docRef", docRef)
                    Dim da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using

            Return dt
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Header clicks (row -1) are ignored. An empty docRef cell throws on ToString and is reported
    ''' by the outer Catch. Both queries run on the UI thread before the modal dialog opens.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Try
            If e.RowIndex < 0 Then Exit Sub
            Dim docRef As String = DataGridView1.Rows(e.RowIndex).Cells("docRef").Value.ToString()
            Dim rawDt As DataTable = GetSignedDocument(docRef)
            Dim histDt As DataTable = GetProcessHistory(docRef)
            Dim detailsForm As New DetailsForm(rawDt, histDt)
            detailsForm.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Starts another device sync in the background. The index is set on the items already in the
    ''' list, since the sync's refresh is posted later.
    ''' </summary>
    Private Sub Button2_ClickAsync(sender As Object, e As EventArgs) Handles Button2.Click
        Dim tProcess1 = Task.Run(Function() SyncDevicesLoop())
        If cmbDevices.Items.Count > 0 Then
            cmbDevices.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Public because the upload passes it to StartProcessAsync as the per-row callback, which may
    ''' call it from worker threads. The image and text are chosen first, then applied inline on the
    ''' UI thread or posted with BeginInvoke, which returns without waiting. A detached row or a
    ''' grid without a "loader" column is ignored.
    ''' </summary>
    Public Sub SetStatus(row As DataGridViewRow,
                         st As ZatcaInvoice.RowStatus)
        If row Is Nothing OrElse row.DataGridView Is Nothing Then Exit Sub
        Dim dg = row.DataGridView
        If Not dg.Columns.Contains("loader") Then Exit Sub

        Dim statText As String = ""
        Dim statImg As Image = Nothing

        Select Case st
            Case ZatcaInvoice.RowStatus.LOADING
                statImg = My.Resources.loading_gif
                statText = "LOADING"
            Case ZatcaInvoice.RowStatus.SUCCESS
                statImg = My.Resources.successfillx32
                statText = "SUCCESS"
            Case ZatcaInvoice.RowStatus.FAILED
                statImg = My.Resources.errorFillx32
                statText = "FAILED"
            Case ZatcaInvoice.RowStatus.WARNING
                statImg = My.Resources.Annotate_Warning_4
                statText = "WARNING"
            ' Any enum value not listed is shown as FAILED.
            Case Else
                statImg = My.Resources.errorFillx32
                statText = "FAILED"
        End Select

        ' Errors, e.g. from a grid already disposed, are swallowed so a status update never breaks
        ' the caller.
        Try
            If dg.InvokeRequired Then
                dg.BeginInvoke(New Action(
                    Sub()
                        ' Checked inside the posted delegate because the row's state is read when
                        ' it runs, not when it was queued.
                        If row.IsNewRow Then Exit Sub

                        ' update underlying InvoiceHeader
                        Dim inv = TryCast(row.DataBoundItem, InvoiceHeader)
                        If inv IsNot Nothing Then inv.ZatcaStatus = statText

                        ' set cell -> CellFormatting will pick it up
                        row.Cells("loader").Value = statImg
                        ' Forces a repaint so CellFormatting runs again with the new status text.
                        dg.InvalidateCell(row.Cells("loader"))
                    End Sub))
            Else
                If row.IsNewRow Then Exit Sub

                ' same as above, in-line
                Dim inv = TryCast(row.DataBoundItem, InvoiceHeader)
                If inv IsNot Nothing Then inv.ZatcaStatus = statText

                row.Cells("loader").Value = statImg
                dg.InvalidateCell(row.Cells("loader"))
            End If
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' CheckedChanged fires for the button losing the check and the one gaining it; acting only on
    ''' the checked one gives one refresh per switch.
    ''' </summary>
    Private Sub DocumentStatus_CheckedChanged(sender As Object, e As EventArgs) Handles rduplaoded.CheckedChanged, rdNon.CheckedChanged, rdAll.CheckedChanged
        ' only on the rising edge
        Dim rb = TryCast(sender, RadioButton)
        If rb IsNot Nothing AndAlso rb.Checked Then
            FillDataGridView()
        End If
    End Sub


    ''' <summary>
    ''' Opens the settings dialog for the selected device, then restarts the service whatever the
    ''' dialog result. Nothing selected means the cast yields Nothing and the method exits.
    ''' </summary>
    Private Sub btnEditDeviceSettings_Click(sender As Object, e As EventArgs) Handles btnEditDeviceSettings.Click
        Dim selectedDevice = CType(cmbDevices.SelectedItem, ZatcaDeviceInfo)
        If selectedDevice Is Nothing Then
            Exit Sub
        End If
        ' Launch the device settings form
        Dim settingsForm As New FrmDeviceSettings()
        settingsForm.LoadDeviceSettings(selectedDevice)
        settingsForm.ShowDialog()
        Try
            StartOrRestartService("GreenTechService")
        Catch ex As Exception
            MessageBox.Show("Service error: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' A running service is stopped and restarted, each step waiting up to 10 seconds; a timeout
    ''' throws and is shown here. A service in any other state, such as StopPending, goes straight
    ''' to Start, and any error from that is caught here as well.
    ''' </summary>
    Private Sub StartOrRestartService(serviceName As String)
        Try
            Dim sc As New ServiceController(serviceName)

            If sc.Status = ServiceControllerStatus.Running Then
                sc.Stop()
                sc.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(10))
            End If

            sc.Start()
            sc.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(10))
        Catch ex As Exception
            MessageBox.Show("Failed: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Needs a working network and a Yes answer. It builds an encoded identifier, opens the
    ''' disconnect page in the browser with that value escaped as the data query parameter, then
    ''' resyncs devices in the background. After ConfigureAwait(False) the rest runs off the UI
    ''' thread.
    ''' </summary>
    Private Async Sub btnDeleteZatcaDevice_ClickAsync(sender As Object, e As EventArgs) Handles btnDeleteZatcaDevice.Click
        If Not IsInternetAvailable() Then
            MsgBox("No internet connection. Please check your network and try again.",, , MsgBoxStyle.Critical)
            Exit Sub
        End If

        Try
            Dim res = MessageBox.Show("Disconnect the selected ZATCA device?", "Disconnect ZATCA Device", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If res <> DialogResult.Yes Then Exit Sub
            ' Generate RETA to call the zatca device registration
            Dim zitcaProjects As New syslic.greentech(mycon.selectedConnectionDetails, "RETA")

            Dim enctext As String = Await zitcaProjects.Generate_IDAsync().ConfigureAwait(False)

            ' Then send it to your server
            Dim url As String = "https://registration.example/ksa/disconnect-zatca-device.php?data=" & Uri.EscapeDataString(enctext)

            ' Then open the browser
            Process.Start(url)

            ' SyncDevicesLoop catches and reports its own errors.
            Dim tProcess = Task.Run(Sub()
                                        Try
                                            SyncDevicesLoop().ConfigureAwait(False)
                                        Catch ex As Exception
                                            MsgBox("SyncDevicesLoop: " & ex.Message, MsgBoxStyle.Critical, "SyncDevicesLoop")
                                        End Try
                                    End Sub)

        Catch ex As Exception
            MsgBox("btnDeleteZatcaDevice_ClickAsync: " & ex.Message, MsgBoxStyle.Critical, "btnDeleteZatcaDevice_ClickAsync")
        End Try
    End Sub

    ''' <summary>
    ''' One fetch-and-store pass per call. The fetch runs on the thread pool; if the form has been
    ''' disposed or has no handle by then, BeginInvoke would fail, so the pass stops before touching
    ''' the UI or the database.
    ''' </summary>
    Private Async Function SyncDevicesLoop() As Task
        Try
            Dim devicesFromZatca As List(Of ZatcaDeviceInfo) = Await Task.Run(Function() Code.FendaVex.FetchRegisteredDevices()).ConfigureAwait(False)

            If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Exit Function

            Me.BeginInvoke(Sub()
                               ' Populate ComboBox on the UI thread
                               cmbDevices.BeginUpdate()

                               Try
                                   ' The bound source is cleared first because a data-bound
                                   ' ComboBox does not allow its Items to be changed.
                                   cmbDevices.DataSource = Nothing
                                   cmbDevices.Items.Clear()
                                   cmbDevices.DisplayMember = "Name"
                                   cmbDevices.DataSource = devicesFromZatca
                               Finally
                                   cmbDevices.EndUpdate()
                               End Try
                           End Sub)

            ' Save to database (safely off UI thread)
            For Each d In devicesFromZatca
                ' Runs on the background thread alongside the posted UI refresh. Devices are
                ' stored one by one, so a failure stops the remaining upserts while the combo box
                ' still shows the full fetched list.
                InsertOrUpdateDevice(d)
            Next
        Catch ex As Exception
            Code.MsgBox("SyncDevicesLoop: " & ex.Message,, , MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Same flow as the disconnect handler, but it opens the registration page. As a Task-returning
    ''' Click handler, its task is not awaited by the event.
    ''' </summary>
    Private Async Function Button1_ClickAsync(sender As Object, e As EventArgs) As Task Handles btnZatcaDevice.Click
        If Not IsInternetAvailable() Then
            MsgBox("No internet connection. Please check your network and try again.",, , MsgBoxStyle.Critical)
            Exit Function
        End If

        Try
            ' Generate RETA to call the zatca device registration
            Dim zitcaProjects As New syslic.greentech(mycon.selectedConnectionDetails, "RETA")

            Dim enctext As String = Await zitcaProjects.Generate_IDAsync().ConfigureAwait(False)

            ' Then send it to your server
            Dim url As String = "https://registration.example/ksa/register-zatca-device.php?data=" & Uri.EscapeDataString(enctext)

            ' Then open the browser
            Process.Start(url)

            Dim tProcess = Task.Run(Sub()
                                        Try
                                            SyncDevicesLoop().ConfigureAwait(False)
                                        Catch ex As Exception
                                            MsgBox("SyncDevicesLoop: " & ex.Message, MsgBoxStyle.Critical, "SyncDevicesLoop")
                                        End Try
                                    End Sub)

        Catch ex As Exception
            MsgBox("Button1_ClickAsync: " & ex.Message, MsgBoxStyle.Critical, "Button1_ClickAsync")
        End Try
    End Function

    ''' <summary>
    ''' The button stays disabled for the whole run and the Finally re-enables it even on failure.
    ''' Dates are formatted to yyyy-MM-dd, which drops the time; SetStatus is passed so each
    ''' processed row updates its own status icon. Nothing happens if the shared instance is
    ''' Nothing.
    ''' </summary>
    Private Async Sub btn_upload_Click(sender As Object _
, e As EventArgs) Handles btn_upload.Click
        Try
            btn_upload.Enabled = False

            If Code.FendaVex IsNot Nothing Then
                ' capture current date-range values once
                Dim df As Date = fromdate.Value
                Dim dt As Date = todate.Value
                Dim st As Integer = getDocumentStatus()

                Await Code.FendaVex.StartProcessAsync(DataGridView1, df.ToString("yyyy-MM-dd"), dt.ToString("yyyy-MM-dd"), ProgressBar1, New Action(Of DataGridViewRow, ZatcaInvoice.RowStatus)(AddressOf SetStatus),
                                                   st)
            End If

        Catch ex As Exception
            MsgBox(ex.Message,, , MsgBoxStyle.Critical)
        Finally
            btn_upload.Enabled = True
        End Try
    End Sub

End Class
