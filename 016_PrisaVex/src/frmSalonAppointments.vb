' Shows one day's salon appointments as a staff-by-time schedule and keeps a set of daily count
' labels up to date. RefreshAll reads active staff and the selected date's appointments from SQL
' Server into _staff and _appts, then hands both lists to the SalonScheduleView through SetData.
' The view's events drive the edits: clicking an empty slot or an appointment opens the new or
' edit dialog, and resizing an appointment writes the new duration straight to the database. Each
' of these paths ends by reloading through RefreshAll. When a dialog reports a posted invoice, a
' ZATCA submit starts for it. A one-minute timer and date changes refresh the three count labels
' asynchronously.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D

Partial Class frmSalonAppointments
    ''' <summary>
    ''' Holds the status badge from the last ZATCA submit so the next submit can pass it back in for
    ''' reuse.
    ''' </summary>
    Private salonZatcaStatusBadge As frm_maxplus_zatca_submit_result

    ' ===== knobs =====
    Private _slotMinutes As Integer = 15             ' time slice height
    ''' <summary>
    ''' Start time used for an appointment whose app_time is null.
    ''' </summary>
    Private _workStart As TimeSpan = New TimeSpan(7, 0, 0)
    Private _workEnd As TimeSpan = New TimeSpan(23, 59, 0)
    ''' <summary>
    ''' Used in LoadAppointments when an appointment still has a duration of zero or less after all
    ''' its service lines are read.
    ''' </summary>
    Private _defaultDurationMin As Integer = 30      ' fallback if no duration in DB

    ' in-memory
    Private _staff As New List(Of StaffModel)
    Private _appts As New List(Of AppointmentModel)

    ' drag state
    Private _dragAppt As AppointmentModel = Nothing
    Private _dragStartCell As DataGridViewCell = Nothing

    ' ===== DB =====
    ' expects Code.GetConnection(timeout) returning a SqlConnection

    ' ===== load & render =====

    Private Sub btnKeyboard_Click(sender As Object, e As EventArgs) Handles btnKeyboard.Click
        ShowKeyboard()
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub


    Private WithEvents SalonScheduleView1 As New SalonScheduleView

    ''' <summary>
    ''' Builds the appointment time from the selected date's midnight plus the slot offset, so
    ''' slotStart 10:15 gives 10:15 on the date in dtDate. GetStaffInfo returns Nothing when the
    ''' staff code is not found, and that Nothing goes to the dialog as is.
    ''' </summary>
    Private Sub schedule_EmptySlotClicked(staff As StaffModel, slotStart As TimeSpan) _
    Handles SalonScheduleView1.EmptySlotClicked
        Try
            Dim staffInfo As SalonStaffInfo = GetStaffInfo(staff.StaffId)
            Dim appTime As DateTime = dtDate.Value.Date.Add(slotStart)
            Dim postedInvoice As SalonPostedInvoiceResult = Nothing
            If frmSalonNewAppointment.ShowDialogNew(Me, staffInfo, appTime, postedInvoice) Then
                RefreshAll()
                ' The count task is stored rather than awaited, so the handler continues without
                ' waiting for the counts; RefreshAppointmentCardsAsync catches its own errors.
                Dim setter = RefreshAppointmentCardsAsync(dtDate.Value, Me.lblAppointmentCount, Me.lblInvoiceCount, Me.lblcancledCount)
                ' postedInvoice is Nothing unless the dialog supplied one; the single-argument
                ' overload exits on Nothing.
                StartPostedSalonInvoiceZatcaSubmit(postedInvoice)
            End If
        Catch ex As Exception
            Code.MsgBox("schedule_EmptySlotClicked failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only for a document status of "P", compared after trimming and ignoring case, and a
    ''' non-blank invoice number. The badge is created or reused first and then passed to the submit
    ''' so it can show the result. A failure here gives a warning rather than an error because the
    ''' invoice is already posted by this point.
    ''' </summary>
    Private Sub StartPostedSalonInvoiceZatcaSubmit(invoiceNo As String, docStatus As String, branchCode As String)
        Try
            If Not String.Equals((If(docStatus, "")).Trim(), "P", StringComparison.OrdinalIgnoreCase) Then Exit Sub
            Dim cleanInvoiceNo = (If(invoiceNo, "")).Trim()
            If String.IsNullOrWhiteSpace(cleanInvoiceNo) Then Exit Sub

            salonZatcaStatusBadge = MaxPlusZatcaManagementLauncher.CreateToolStripSubmitStatusBadge(
                Me,
                ToolStrip1,
                "Sales Invoice",
                cleanInvoiceNo,
                branchCode,
                salonZatcaStatusBadge)

            MaxPlusZatcaManagementLauncher.StartInteractiveSubmit(
                Me,
                "Sales Invoice",
                cleanInvoiceNo,
                branchCode,
                Nothing,
                Nothing,
                Nothing,
                salonZatcaStatusBadge)
        Catch ex As Exception
            Code.MsgBox("Salon invoice posted, but ZATCA submit could not start: " & ex.Message, Nothing, Nothing, vbExclamation, vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Unpacks the dialog's result; a null result means nothing was posted.
    ''' </summary>
    Private Sub StartPostedSalonInvoiceZatcaSubmit(postedInvoice As SalonPostedInvoiceResult)
        If postedInvoice Is Nothing Then Exit Sub
        StartPostedSalonInvoiceZatcaSubmit(postedInvoice.InvoiceNo,
                                           postedInvoice.DocStatus,
                                           postedInvoice.BranchCode)
    End Sub

    Private Sub scheduleView_EditAppointmentRequested(ap As AppointmentModel) _
    Handles SalonScheduleView1.EditAppointmentRequested
        Try
            ' find staff object by ap.StaffId
            Dim staffInfo As SalonStaffInfo = GetStaffInfo(ap.StaffId)
            Dim result As Boolean = False
            Dim postedInvoice As SalonPostedInvoiceResult = Nothing
            ' The dialog opens on the appointment's DocRef, and the result is treated as success
            ' only when it is True.
            result = frmSalonNewAppointment.ShowDialogEdit(Me, staffInfo, ap.DocRef, postedInvoice)
            If result = True Then
                RefreshAll()
                Dim setter = RefreshAppointmentCardsAsync(dtDate.Value, Me.lblAppointmentCount, Me.lblInvoiceCount, Me.lblcancledCount)
                StartPostedSalonInvoiceZatcaSubmit(postedInvoice)
            End If
        Catch ex As Exception
            Code.MsgBox("gdTiming_CellDoubleClick failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub


    ''' <summary>
    ''' The view has already written the new DurationMin into ap, so only the database needs
    ''' updating. The UPDATE targets the server rows that match both doc_ref and staff, so a resize
    ''' changes only that staff member's part of a shared appointment.
    ''' </summary>
    Private Sub scheduleView_AppointmentResized(ap As AppointmentModel) _
        Handles SalonScheduleView1.AppointmentResized
        Try
            ' Compute new end time from updated duration
            Dim newEndTime As DateTime = ap.AppTime.AddMinutes(ap.DurationMin)


            Using conn = Code.GetConnection(60)
                ' With no connection the handler exits before RefreshAll, so the grid keeps the
                ' resized size until the next reload.
                If conn Is Nothing Then Exit Sub
                Dim sql As String = "
UPDATE cl_appointment_details_serveres
SET durationMin = @durationMin
WHERE doc_ref   = @doc_ref AND salesManID=@salesManID;"
                Using cmd As New SqlCommand(sql, conn)
                    cmd.CommandType = CommandType.Text
                    ' A timeout of 0 lets the command run with no time limit; every query in this
                    ' form uses it.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@end_time", SqlDbType.DateTime).Value = CType(newEndTime, DateTime)
                    cmd.Parameters.Add("@durationMin", SqlDbType.Int).Value = CType(ap.DurationMin, Integer)
                    cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = ap.DocRef
                    cmd.Parameters.Add("@salesManID", SqlDbType.VarChar, 50).Value = ap.StaffId
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            ' Refresh UI
            RefreshAll()

        Catch ex As Exception
            Code.MsgBox("scheduleView_AppointmentResized failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

    Private Sub frmSalonAppointments_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            ' With DoubleBuffered set, the form paints through an off-screen buffer, which reduces
            ' flicker while the schedule redraws.
            Me.DoubleBuffered = True

            With SalonScheduleView1
                .BackColor = Color.White
                .Dock = DockStyle.Fill
            End With

            ' The schedule view is created in code, so it only appears once it is added to Panel1
            ' here, where it fills the panel.
            Panel1.Controls.Add(SalonScheduleView1)
            ' Each date change reloads the grid. The count labels are refreshed separately by
            ' dtDate_ValueChanged.
            AddHandler dtDate.ValueChanged, Sub() RefreshAll()
            RefreshAll()

        Catch ex As Exception
            Code.MsgBox("frmSalonAppointments_Load: " & ex.Message,
                    vbCritical, "frmSalonAppointments_Load", vbExclamation, vbOKOnly)
        End Try

    End Sub

    Private Sub RefreshAll()
        Try

            ' Both lists are replaced as a whole rather than merged. The loaders catch their own
            ' errors, so a failure leaves a partial or empty list instead of an exception.
            _staff = LoadStaff()
            _appts = LoadAppointments(dtDate.Value.Date)
            SalonScheduleView1.SetData(_staff, _appts)

        Catch ex As Exception
            Code.MsgBox("RefreshAll: " & ex.Message, vbCritical, "RefreshAll", vbExclamation, vbOKOnly)
        End Try

    End Sub

    Private Function LoadStaff() As List(Of StaffModel)
        Dim list As New List(Of StaffModel)()
        Try
            Using conn = Code.GetConnection(60)
                If conn Is Nothing Then Return list
                ' Rows with a null active value count as inactive. comision and from_users are
                ' read by the query but not copied into StaffModel here.
                Dim sql As String = "select code as StaffId,name as StaffName,comision,from_users from Sales_Repr where isnull(active,0)=1 ORDER BY name"

                Using cmd As New SqlCommand(sql, conn)
                    cmd.CommandTimeout = 0
                    Using rd = cmd.ExecuteReader()
                        While rd.Read()
                            list.Add(New StaffModel() With {
                                .StaffId = Convert.ToString(rd("StaffId")),
                                .StaffName = Convert.ToString(rd("StaffName"))
                            })
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("LoadStaff: " & ex.Message, vbCritical, "LoadStaff", vbExclamation, vbOKOnly)
        End Try
        ' After an error the list holds whatever rows were read before it.
        Return list
    End Function
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            ' Because the extended style is ORed into the base parameters each time they are read,
            ' it is applied whenever the window handle is created.
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or &H2000000
            Return cp
        End Get
    End Property
    ''' <summary>
    ''' Returns one AppointmentModel for each doc_ref and staff pair, so an appointment served by
    ''' two staff shows up once in each staff's column. A master row with no detail rows produces no
    ''' model.
    ''' </summary>
    Private Function LoadAppointments(day As Date) As List(Of AppointmentModel)
        ' dictionary to group services per (doc_ref + staff_id)
        Dim byKey As Dictionary(Of String, AppointmentModel) =
        New Dictionary(Of String, AppointmentModel)(StringComparer.OrdinalIgnoreCase)

        Try
            Using conn = Code.GetConnection(60)
                ' A missing connection gives an empty list, which is the same result as a day with
                ' no appointments.
                If conn Is Nothing Then Return New List(Of AppointmentModel)()

                ' 1) Load all appointments for the day
                Dim dtMaster As New DataTable()
                Using cmdMaster As New SqlCommand("
SET NOCOUNT ON;
SELECT 
    m.doc_ref,
    CAST(m.doc_date AS date)        AS doc_date,
    m.app_time,
    m.patient_code,
    (SELECT name FROM cust_master WHERE code = m.patient_code) AS patientName,
    m.status,
    m.inv_doc_ref,
    m.notes,m.end_time,m.durationMin
FROM cl_appointment_master AS m
WHERE CAST(m.doc_date AS date) = @d;", conn)
                    cmdMaster.CommandTimeout = 0
                    cmdMaster.Parameters.Add("@d", SqlDbType.Date).Value = day.Date
                    Using daM As New SqlDataAdapter(cmdMaster)
                        daM.Fill(dtMaster)
                    End Using
                End Using

                ' No masters means no details can join, so the second query is skipped.
                If dtMaster.Rows.Count = 0 Then Return New List(Of AppointmentModel)()

                ' index masters by doc_ref
                Dim masterByDoc As New Dictionary(Of String, DataRow)(StringComparer.OrdinalIgnoreCase)
                For Each r As DataRow In dtMaster.Rows
                    ' If a doc_ref appears twice for the day, the later row replaces the earlier
                    ' one in the index.
                    masterByDoc(Convert.ToString(r("doc_ref"))) = r
                Next

                ' 2) Load details per doc_ref + staff (+ optional serveres)
                Dim dtDet As New DataTable()
                ' The staff comes from the server row when there is one and from the detail row
                ' otherwise. A missing server duration defaults to twice the slot length, and that
                ' value is built into the SQL text: 15 gives 30.
                Using cmdDet As New SqlCommand("
SET NOCOUNT ON;
SELECT 
    d.doc_ref,
    COALESCE(s.salesManID, d.salesManID)        AS staff_id,
    d.descr                                      AS srvName,
    0 AS lineDurationMin , isnull(d.factor,1) as factor,isnull(s.durationMin," & CStr(_slotMinutes * 2) & ") as durationMin
FROM cl_appointment_details AS d
INNER JOIN cl_appointment_master AS m
    ON m.doc_ref = d.doc_ref
LEFT JOIN cl_appointment_details_serveres AS s
    ON s.fromTrn = d.trn 
   AND ISNULL(s.doc_ref,'') = ISNULL(d.doc_ref,'') 
   AND ISNULL(s.branch_code,'') = ISNULL(d.branch_code,'')
WHERE CAST(m.doc_date AS date) = @d;", conn)
                    cmdDet.CommandTimeout = 0
                    cmdDet.Parameters.Add("@d", SqlDbType.Date).Value = day.Date
                    Using daD As New SqlDataAdapter(cmdDet)
                        daD.Fill(dtDet)
                    End Using
                End Using

                ' 3) Build AppointmentModel + Services
                For Each det As DataRow In dtDet.Rows
                    Dim docRef As String = Convert.ToString(det("doc_ref"))
                    Dim staffId As String = Convert.ToString(det("staff_id"))
                    ' A line with a blank doc_ref or blank staff is skipped because it cannot be
                    ' placed in any staff column.
                    If String.IsNullOrEmpty(docRef) OrElse String.IsNullOrEmpty(staffId) Then Continue For

                    ' key = doc_ref + staff_id
                    Dim key As String = docRef & "||" & staffId

                    Dim master As DataRow = Nothing
                    If Not masterByDoc.TryGetValue(docRef, master) Then
                        Continue For
                    End If

                    Dim ap As AppointmentModel = Nothing
                    ' Master fields are copied only when the first line for a key is read; later
                    ' lines for the same key add services only.
                    If Not byKey.TryGetValue(key, ap) Then
                        Dim appTime As DateTime =
                       If(IsDBNull(master("app_time")), day.Date + _workStart, CDate(master("app_time")))

                        ' When end_time is null, EndTime is app time plus the master durationMin,
                        ' or plus 0 when that is also null. For example, 10:00 with 20 minutes
                        ' gives 10:20.
                        ap = New AppointmentModel() With {
                            .DocRef = docRef,
                            .DocDate = CDate(master("doc_date")),
                            .AppTime = appTime,
                            .StaffId = staffId,
                             .PatientCode = If(IsDBNull(master("patient_code")), "", Convert.ToString(master("patient_code"))),
                            .Status = If(IsDBNull(master("status")), "", Convert.ToString(master("status"))),
                            .inv_doc_ref = If(IsDBNull(master("inv_doc_ref")), "", Convert.ToString(master("inv_doc_ref"))),
                            .notes = If(IsDBNull(master("notes")), "", Convert.ToString(master("notes"))),
                            .PatientName = If(IsDBNull(master("patientName")), "", Convert.ToString(master("patientName"))),
                             .DurationMin = If(IsDBNull(master("durationMin")), 0, CInt(master("durationMin"))),
                            .EndTime = If(IsDBNull(master("end_time")), appTime.AddMinutes(If(IsDBNull(master("durationMin")), 0, CInt(master("durationMin")))), CDate(master("end_time"))),
                            .Services = New List(Of AppointmentServiceModel)(),
                            .SlotSpan = 1
                        }

                        byKey(key) = ap
                    End If

                        ' ----- service line for this staff -----
                        Dim factor As Integer = CInt(mycon.IsNull(det("factor"), 1))
                        ' Zero or negative factors are raised to 1.
                        If factor <= 0 Then factor = 1

                        Dim lineDur As Integer = CInt(mycon.IsNull(det("durationMin"), _slotMinutes * 2))
                        ' A non-positive line duration falls back to one slot, so 0 becomes 15.
                        If lineDur <= 0 Then lineDur = _slotMinutes

                        Dim svc As New AppointmentServiceModel() With {
                                .ServiceName = Convert.ToString(det("srvName")).Trim(),
                                .factor = factor,
                                .durationMin = lineDur
                            }

                        ' DurationMin is overwritten by each line rather than summed, so lines of
                        ' 30 then 45 leave 45.
                        ap.DurationMin = lineDur
                        ap.Services.Add(svc)
                Next

                ' 4) Final: slots & return list
                Dim result As New List(Of AppointmentModel)()
                For Each ap In byKey.Values
                    ' if no duration from details, fall back to default
                    If ap.DurationMin <= 0 Then ap.DurationMin = _defaultDurationMin

                    ' Rounds up to whole slots, so 40 minutes gives 40/15 ≈ 2.67, which rounds up
                    ' to 3 rows. Math.Max keeps at least one row.
                    Dim span As Integer = CInt(Math.Ceiling(CDbl(ap.DurationMin) / _slotMinutes))
                    ap.SlotSpan = Math.Max(1, span)

                    result.Add(ap)
                Next

                Return result
            End Using

        Catch ex As Exception
            Code.MsgBox("LoadAppointments: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
            Return New List(Of AppointmentModel)()
        End Try
    End Function
    ''' <summary>
    ''' Returns Nothing when there is no connection, no matching code, or an error, and callers pass
    ''' that result on unchecked. A null commission becomes 0.
    ''' </summary>
    Public Function GetStaffInfo(staffId As String) As SalonStaffInfo
        Try
            Using conn = Code.GetConnection(60)
                If conn Is Nothing Then Return Nothing

                Using cmd As New SqlCommand("select code as StaffId,name as StaffName,comision,from_users from Sales_Repr WHERE code = @id;", conn)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@id", SqlDbType.VarChar, 50).Value = staffId

                    Using rd = cmd.ExecuteReader()
                        If rd.Read() Then
                            Dim st As New SalonStaffInfo()
                            st.Id = rd("StaffId").ToString()
                            st.Name = rd("StaffName").ToString()
                            st.salesManComPerc = CDec(mycon.IsNull(rd("comision"), 0))
                            st.from_users = rd("from_users").ToString()
                            Return st
                        End If
                    End Using
                End Using
            End Using

            Return Nothing

        Catch ex As Exception
            Code.MsgBox("GetStaffInfo: " & ex.Message, vbCritical, "GetStaffInfo", vbExclamation, vbOKOnly)
            Return Nothing
        End Try
    End Function

    Private Sub btnKeyboard_Click_1(sender As Object, e As EventArgs)
        ShowKeyboard()
    End Sub
    ''' <summary>
    ''' RefreshAppointmentCardsAsync continues after its awaits without the UI context, so it may
    ''' call this method from a worker thread. In that case BeginInvoke re-queues the same call on
    ''' the control's thread. When no handle exists yet, the text is set directly.
    ''' </summary>
    Private Sub SetLabelSafe(target As Control, value As String)
        If target Is Nothing Then Exit Sub

        If target.IsHandleCreated AndAlso target.InvokeRequired Then
            target.BeginInvoke(New Action(Of Control, String)(AddressOf SetLabelSafe), target, value)
        Else
            target.Text = value
        End If
    End Sub
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Try
            ' 1. Create the form
            Using f As New pop_date_period()
                f.Text = "Summary Report" ' Set window title
                If f.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' 2. Use the values from the controls inside f
                    Salon.SalonReports.ShowPreview(Me, f.DateTimePicker1.Value, f.DateTimePicker2.Value)
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub btnStaffSummary_Click(sender As Object, e As EventArgs) Handles btnStaffSummary.Click
        Try

            Using f As New pop_date_period()
                If f.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' Same date-range flow as the summary report, with Nothing as the last
                    ' argument.
                    Salon.StaffSummaryReport.ShowPreview(Me, f.DateTimePicker1.Value, f.DateTimePicker2.Value, Nothing)
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub ToolStripButton1_Click_1(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Also handles the form's Load event, so the timer and the first count refresh start when the
    ''' form opens.
    ''' </summary>
    Private Async Sub frmSystemAppointment_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        refreshTimer = New Timer()
        ' 60000 ms gives one tick per minute.
        refreshTimer.Interval = 60000
        AddHandler refreshTimer.Tick, AddressOf RefreshTimer_Tick
        refreshTimer.Start()

        Await RefreshAppointmentCardsAsync(dtDate.Value, lblAppointmentCount, lblInvoiceCount, lblcancledCount)

    End Sub
    Private refreshTimer As Timer

    ''' <summary>
    ''' The timer is stopped while the query is awaited so ticks cannot overlap. Finally restarts it
    ''' even when the refresh throws.
    ''' </summary>
    Private Async Sub RefreshTimer_Tick(sender As Object, e As EventArgs)
        Try
            refreshTimer.Enabled = False
            Await RefreshAppointmentCardsAsync(dtDate.Value, lblAppointmentCount, lblInvoiceCount, lblcancledCount)

        Finally
            refreshTimer.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Gets three counts for the day in one query: all appointments, those with status INVOICE and
    ''' those with status CANCELED, compared without regard to case. On a day with no rows, SUM
    ''' returns NULL, and the IsDBNull checks keep the counts at 0 in that case. Any failure,
    ''' including a missing connection, leaves the labels unchanged because the empty Catch swallows
    ''' it.
    ''' </summary>
    Public Async Function RefreshAppointmentCardsAsync(day As DateTime, lblAppointments As Label, lblInvoices As Label, lblCanceled As Label) As Task
        Try

            Using conn = Code.GetConnection(60)
                If conn IsNot Nothing Then

                    Using cmdCount As New SqlClient.SqlCommand("
                                            SELECT 
                                                count(doc_ref)       AS new_cnt,
                                                SUM(CASE WHEN UPPER(ISNULL(status,'')) = 'INVOICE' THEN 1 ELSE 0 END)   AS invoice_cnt,
                                                SUM(CASE WHEN UPPER(ISNULL(status,'')) = 'CANCELED' THEN 1 ELSE 0 END)  AS canceled_cnt
                                            FROM cl_appointment_master
                                            WHERE CAST(doc_date AS date) = @d;", conn)

                        cmdCount.CommandTimeout = 0
                        cmdCount.Parameters.Add("@d", SqlDbType.Date).Value = day.Date

                        Using rd = Await cmdCount.ExecuteReaderAsync().ConfigureAwait(False)
                            Dim newCnt As Integer = 0
                            Dim invoiceCnt As Integer = 0
                            Dim canceledCnt As Integer = 0

                            If Await rd.ReadAsync().ConfigureAwait(False) Then
                                If Not rd.IsDBNull(0) Then newCnt = rd.GetInt32(0)
                                If Not rd.IsDBNull(1) Then invoiceCnt = rd.GetInt32(1)
                                If Not rd.IsDBNull(2) Then canceledCnt = rd.GetInt32(2)
                            End If
                            ' After ConfigureAwait(False) this code may run off the UI thread, so
                            ' the labels are set through SetLabelSafe.
                            SetLabelSafe(lblAppointments, newCnt.ToString())
                            SetLabelSafe(lblInvoices, invoiceCnt.ToString())
                            SetLabelSafe(lblCanceled, canceledCnt.ToString())
                        End Using
                    End Using

                End If
            End Using
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Runs alongside the RefreshAll handler added in the other Load handler, so a date change
    ''' updates both the grid and the counts.
    ''' </summary>
    Private Async Sub dtDate_ValueChanged(sender As Object, e As EventArgs) Handles dtDate.ValueChanged
        Await RefreshAppointmentCardsAsync(dtDate.Value, Me.lblAppointmentCount, Me.lblInvoiceCount, Me.lblcancledCount)
    End Sub
End Class
