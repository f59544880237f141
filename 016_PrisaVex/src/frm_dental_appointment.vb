' Shows a dental appointment board: one day's bookings for a chosen doctor, padded with open time
' slots, with role-dependent columns and live counters. On load, load_doctors fills the doctor
' combo from usermast rows whose User_Type is listed in the appointment_screen_rights system
' parameter, and sets Is_Doctor when the logged-in user is among them. That flag locks the combo,
' shows or hides the doctor check-in and check-out columns, and picks which counter query runs.
' Init_grid rebuilds the grid from SQL and the doctor's schedule, and most actions call it
' afterwards and reselect the appointment they touched. The Loaded flag gates every event-driven
' rebuild, so binding changes during setup or programmatic navigation do not trigger queries
' early.
Imports System.Data.SqlClient

Public Class frm_dental_appointment

    ''' <summary>
    ''' Kinds of consent document that the three consent menu items pass to Signature_request.
    ''' </summary>
    Public Enum SignatureRequest
        InformedConsent
        ConsultationReferral
        InformedConsentForMedicalPhotographyAndXrays
    End Enum

    ''' <summary>
    ''' Shared connection for most queries and print calls; Connect creates it lazily and the form
    ''' disposes it when it closes.
    ''' </summary>
    Private cn_ As SqlConnection
    ''' <summary>
    ''' Schedule table currently bound to DataGridView1; Init_grid replaces it with a fresh instance
    ''' on each load.
    ''' </summary>
    Private dt_grid As DataTable
    ''' <summary>
    ''' Returns an open connection. A missing or non-open cn_ is disposed and replaced by one from
    ''' GetConnection(60). Callers must not dispose the returned object, because the field keeps
    ''' pointing at it. The setter stores a caller's connection as is.
    ''' </summary>
    Public Property Connect As SqlConnection
        Get
            If cn_ Is Nothing OrElse cn_.State <> ConnectionState.Open Then
                If cn_ IsNot Nothing Then
                    cn_.Dispose()
                End If

                cn_ = GetConnection(60)
            End If

            Return cn_
        End Get
        Set(value As SqlConnection)
            cn_ = value
        End Set
    End Property
    Private _isdoctor As Boolean = False
    ''' <summary>
    ''' True when the logged-in user is one of the listed doctors. Every assignment reapplies the
    ''' role UI at once through ApplyDoctorRoleUiState, so callers need no separate refresh.
    ''' </summary>
    Property Is_Doctor As Boolean
        Get
            Return _isdoctor
        End Get
        Set(value As Boolean)
            _isdoctor = value
            ApplyDoctorRoleUiState()
        End Set
    End Property
    Private _Loaded As Boolean = False
    ''' <summary>
    ''' Set to True only at the end of form load. While it is False, Init_grid, Load_opened_invoices
    ''' and the combo and date handlers do nothing. Filter_Appointment lowers it briefly so it can
    ''' move the controls without triggering rebuilds.
    ''' </summary>
    Property Loaded As Boolean
        Get
            Return _Loaded
        End Get
        Set(value As Boolean)
            _Loaded = value
        End Set
    End Property
    ''' <summary>
    ''' Binds cmb_doctor to the doctor rows and decides the role. With no rows the combo is disabled
    ''' and a warning is shown. Otherwise a listed current user becomes a doctor locked to their own
    ''' board. Errors are shown rather than thrown, which leaves the combo as it was.
    ''' </summary>
    Public Sub load_doctors()
        Try
            Dim doctorTypes As List(Of String) = GetConfiguredDoctorTypes()
            Dim dt As New DataTable

            Using cmd As SqlCommand = BuildDoctorListCommand(doctorTypes)
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    dt.Load(rdr)
                End Using
            End Using

            ' DataSource is assigned before ValueMember, so for a moment SelectedValue can be a
            ' whole DataRowView; TryGetSelectedDoctorId allows for that. When this runs from form
            ' load, Loaded is still False, so no rebuild runs here.
            cmb_doctor.DataSource = dt
            cmb_doctor.DisplayMember = "user_name"
            cmb_doctor.ValueMember = "user_id"

            If dt.Rows.Count = 0 Then
                Is_Doctor = False
                cmb_doctor.Enabled = False
                MsgBox("No doctors are configured for the appointment screen.", MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            ' Enabled is set before Is_Doctor, and the Is_Doctor setter then disables the combo
            ' again for a doctor user.
            cmb_doctor.Enabled = True

            If DoctorListContainsCurrentUser(dt) Then
                Is_Doctor = True
                ' Selecting by usr_id moves the combo to the doctor's own row, so the first grid
                ' load shows their board.
                cmb_doctor.SelectedValue = usr_id
            Else
                Is_Doctor = False
            End If

            ApplyDoctorRoleUiState()
        Catch ex As Exception
            MsgBox("Unable to load appointment doctors: " & ex.Message, MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Brings the controls in line with Is_Doctor. The checked-in counter panel and the doctor
    ''' action columns appear only for doctors, and the doctor combo is usable only by non-doctors,
    ''' and only when it has items. The null checks let the setter run before the designer controls
    ''' exist. The method ends by refitting the status panels to statusFlow.
    ''' </summary>
    Private Sub ApplyDoctorRoleUiState()
        If pnl_checked_in IsNot Nothing Then
            pnl_checked_in.Visible = Is_Doctor
        End If

        If cmb_doctor IsNot Nothing Then
            Dim hasDoctors As Boolean = cmb_doctor.Items.Count > 0
            cmb_doctor.Enabled = hasDoctors AndAlso Not Is_Doctor
            cmb_doctor.AccessibleDescription = If(Is_Doctor,
                "Doctor users are locked to their own appointment board.",
                "Select the doctor appointment board to view.")
        End If

        ApplyDoctorActionColumnVisibility()
        ResizeStatusPanels()
    End Sub

    ''' <summary>
    ''' Parses the appointment_screen_rights parameter as a comma list of user types, trimming
    ''' spaces and stray single or double quotes. For example, the raw text 'A', "B" ,, gives the
    ''' list A, B. Blank entries are dropped, and a missing parameter yields an empty list.
    ''' </summary>
    Private Function GetConfiguredDoctorTypes() As List(Of String)
        Dim doctorTypes As New List(Of String)
        Dim rawValue As String = Convert.ToString(IsNull(get_system_parameter_value("appointment_screen_rights"), String.Empty)).Trim
        Dim parts() As String = rawValue.Split(New Char() {","c})

        For Each part As String In parts
            Dim userType As String = part.Trim.Trim("'"c, """"c)
            If userType <> "" Then
                doctorTypes.Add(userType)
            End If
        Next

        Return doctorTypes
    End Function

    Private Function BuildDoctorListCommand(ByVal doctorTypes As List(Of String)) As SqlCommand
        Dim cmd As New SqlCommand
        cmd.Connection = Connect

        If doctorTypes Is Nothing OrElse doctorTypes.Count = 0 Then
            cmd.CommandText = "select top 0 * from usermast"
            Return cmd
        End If

        Dim parameterNames As New List(Of String)
        For i As Integer = 0 To doctorTypes.Count - 1
            Dim parameterName As String = "@user_type" & i.ToString
            parameterNames.Add(parameterName)
            cmd.Parameters.AddWithValue(parameterName, doctorTypes(i))
        Next

        cmd.CommandText = "select * from usermast where User_Type in (" & String.Join(",", parameterNames.ToArray) & ") order by user_name"
        Return cmd
    End Function

    ''' <summary>
    ''' Checks whether usr_id is among the loaded rows' user_id values. Both sides are compared as
    ''' trimmed text, ignoring case, so numeric and padded string ids still match.
    ''' </summary>
    Private Function DoctorListContainsCurrentUser(ByVal dt As DataTable) As Boolean
        If dt Is Nothing Then Return False

        For Each row As DataRow In dt.Rows
            Dim doctorId As String = Convert.ToString(IsNull(row("user_id"), String.Empty)).Trim
            If String.Equals(doctorId, Convert.ToString(usr_id).Trim, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function
    ''' <summary>
    ''' Rebuilds the schedule for the selected doctor and date. It does nothing before load
    ''' completes, and with no doctor selected it clears the grid. The steps run in this order:
    ''' query, add empty slots, bind, configure columns, sort by time, then colour rows.
    ''' </summary>
    Public Sub Init_grid()
        Try
            If Not Loaded Then Exit Sub

            Dim doctor_id As String = String.Empty
            If Not TryGetSelectedDoctorId(doctor_id, False) Then
                DataGridView1.DataSource = Nothing
                Exit Sub
            End If

            ' The day window is the half-open range from the start of the selected day to the
            ' start of the next, so an appointment at midnight belongs to exactly one day.
            Dim selectedDate As Date = DateTimePicker1.Value.Date
            Dim _sql As String
            'Build SQL
            _sql = BuildAppointmentGridSql()
            dt_grid = New DataTable
            Using cmd As New SqlCommand(_sql, Connect)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doctor_id", doctor_id)
                DateCultureHelper.AddDateParameter(cmd, "@from_app", DateCultureHelper.StartOfDay(selectedDate))
                DateCultureHelper.AddDateParameter(cmd, "@to_app", DateCultureHelper.NextDay(selectedDate))
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    dt_grid.Load(rdr)
                End Using
            End Using

            ' Slots are appended after the query rows, so the table is out of time order until the
            ' grid sort.
            AddEmptyScheduleSlots(dt_grid, selectedDate)
            DataGridView1.DataSource = dt_grid
            ConfigureScheduleGrid()
            'Order By app_time just for display
            DataGridView1.Sort(DataGridView1.Columns("Time"), System.ComponentModel.ListSortDirection.Ascending)
            ' Runs after the sort because sorting a bound grid rebuilds its rows, which would drop
            ' per-row styles set earlier.
            ApplyScheduleRowStyles()
        Catch ex As Exception
            MsgBox("Unable to load the appointment schedule: " & ex.Message, MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the schedule query text. Both roles get the same column set: non-doctors receive
    ''' typed null DR-CheckIn and DRCheckOut columns. That way the grid setup and formatting code
    ''' can address those columns by name either way, while ApplyDoctorActionColumnVisibility hides
    ''' them. As a worked age, a patient born 24 year boundaries ago whose birthday is still ahead
    ''' this year gets 24 - 1 = 23.
    ''' </summary>
    Private Function BuildAppointmentGridSql() As String
        Dim doctorColumns As String
        If Is_Doctor Then
            doctorColumns = " dr_checked_in as [DR-CheckIn], dr_checked_out as [DRCheckOut],"
        Else
            doctorColumns = " cast(null as datetime) as [DR-CheckIn], cast(null as datetime) as [DRCheckOut],"
        End If

        ' NAME is aliased to NAME2 so the link column can own the name "NAME". Cancelled rows
        ' (status 'C') are hidden, and a null status counts as open. DATEDIFF(year) counts year
        ' boundaries crossed, so one year is taken off while this year's birthday is still ahead.
        Return " SELECT cl_appointment_master.app_time AS Time, cl_appointment_master.patient_code, cl_appointment_master.doc_ref, cust_master.NAME as NAME2, cust_master.gender, checked_in as [RE-CheckIn]," & doctorColumns & " inv_doc_ref as Invoice, branch_code, (SELECT DATEDIFF(year, cust_master.birthday, getdate()) - CASE WHEN DATEADD(year, DATEDIFF(year, cust_master.birthday, getdate()), cust_master.birthday) > getdate() THEN 1 ELSE 0 END) as age FROM cl_appointment_master INNER JOIN cust_master ON cl_appointment_master.patient_code = cust_master.CODE where isnull(status,'O') <> 'C' and doctor_id=@doctor_id and app_time >= @from_app and app_time < @to_app"
    End Function

    ''' <summary>
    ''' Pads the table with a blank row for each free slot of the doctor's working day. Slots run
    ''' from start to end inclusive, in steps of the selected minutes. With 09:00 to 10:00 and 30
    ''' minutes, the offsets 0, 30 and 60 give 09:00, 09:30 and 10:00; with 45 minutes only 09:00
    ''' and 09:45 are produced. Equal start and end give a single slot. A time that already has a
    ''' row is skipped, so bookings are not doubled.
    ''' </summary>
    Private Sub AddEmptyScheduleSlots(ByVal table As DataTable, ByVal selectedDate As Date)
        ' Without a doc_ref column the table is not in the schedule query's shape, so no slots are
        ' added.
        If table Is Nothing OrElse Not table.Columns.Contains("doc_ref") Then Return

        Dim startTime As Date
        Dim endTime As Date
        If Not TryGetDoctorSchedule(selectedDate, startTime, endTime) Then Return

        Dim slotMinutes As Integer = GetSelectedSlotMinutes()
        ' Whole minutes between the two combined times; a negative value means the end time
        ' precedes the start.
        Dim scheduleMinutes As Integer = DateDiff(DateInterval.Minute, startTime, endTime)
        If scheduleMinutes < 0 Then
            MsgBox("Doctor appointment end time is earlier than the start time.", MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If

        ' The loaded schema can mark doc_ref as non-nullable; relaxing it lets Rows.Add() create a
        ' blank row before doc_ref is filled in.
        table.Columns("doc_ref").AllowDBNull = True

        For offset As Integer = 0 To scheduleMinutes Step slotMinutes
            Dim slotTime As Date = startTime.AddMinutes(offset)
            If Not DateCultureHelper.TableContainsDateTimeValue(table, "Time", slotTime) Then
                ' Blank slot rows carry only Time and an empty doc_ref. The empty doc_ref is what
                ' the rest of the form checks to tell a free slot from a booked appointment.
                Dim row As DataRow = table.Rows.Add()
                row("Time") = slotTime
                row("doc_ref") = String.Empty
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads app_start_time and app_end_time from the selected doctor's usermast row and places
    ''' them on the selected day. Returns False silently when no doctor row is selected. Returns
    ''' False with a message when either value cannot be converted by CDate, such as a null.
    ''' </summary>
    Private Function TryGetDoctorSchedule(ByVal selectedDate As Date, ByRef startTime As Date, ByRef endTime As Date) As Boolean
        Dim doctorRow As DataRowView = SelectedDoctorRow()
        If doctorRow Is Nothing Then
            Return False
        End If

        Try
            startTime = DateCultureHelper.CombineDateAndTime(selectedDate, CDate(doctorRow("app_start_time")))
            endTime = DateCultureHelper.CombineDateAndTime(selectedDate, CDate(doctorRow("app_end_time")))
            Return True
        Catch ex As Exception
            MsgBox("Selected doctor has invalid appointment start or end time.", MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Private Function SelectedDoctorRow() As DataRowView
        ' The combo is bound to a DataTable, so each item is a DataRowView; any other item type
        ' gives Nothing.
        Return TryCast(cmb_doctor.SelectedItem, DataRowView)
    End Function

    ''' <summary>
    ''' Slot length in minutes from cmb_minutes' text. It falls back to 30 when the text is not a
    ''' whole number, or is zero or negative, so the slot loop always advances. For example, "15"
    ''' gives 15, while "abc" or "0" gives 30.
    ''' </summary>
    Private Function GetSelectedSlotMinutes() As Integer
        Dim slotMinutes As Integer
        If Not Integer.TryParse(Convert.ToString(cmb_minutes.Text), slotMinutes) OrElse slotMinutes <= 0 Then
            slotMinutes = 30
        End If
        Return slotMinutes
    End Function

    ''' <summary>
    ''' Applies the grid's look and column layout after each binding, and exits when there are no
    ''' columns, as after the grid was cleared. Internal columns are hidden rather than removed. The
    ''' doctor action columns are then shown or hidden by role, the patient link column is added,
    ''' and the date formats go on last.
    ''' </summary>
    Private Sub ConfigureScheduleGrid()
        If DataGridView1.Columns.Count = 0 Then Exit Sub

        With DataGridView1
            .ShowCellToolTips = True
            .ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(31, 78, 121)
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.White
            .ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 9, FontStyle.Bold)
            .DefaultCellStyle.Font = New Font("Tahoma", 9)
            .DefaultCellStyle.BackColor = Color.White
            .DefaultCellStyle.ForeColor = Color.FromArgb(15, 23, 42)
            .DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
            .DefaultCellStyle.SelectionForeColor = Color.FromArgb(15, 23, 42)
            .AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
        End With

        ' These hidden columns still hold values that actions read through CellText, such as
        ' patient_code for the patient file and age for prescriptions.
        HideColumn("branch_code")
        HideColumn("patient_code")
        HideColumn("age")
        HideColumn("NAME2")

        ConfigureTextColumn("Time", "Time", 90, 70, 7.0F, DataGridViewContentAlignment.MiddleCenter)
        ConfigureTextColumn("doc_ref", "Appointment Ref", 120, 90, 9.0F, DataGridViewContentAlignment.MiddleLeft)
        ConfigureTextColumn("gender", "Gender", 80, 60, 6.0F, DataGridViewContentAlignment.MiddleCenter)
        ConfigureTimeColumn("RE-CheckIn", "Reception In")
        ConfigureActionColumn("DR-CheckIn", "Doctor In")
        ConfigureActionColumn("DRCheckOut", "Doctor Out")
        ConfigureActionColumn("Invoice", "Invoice")
        ApplyDoctorActionColumnVisibility()
        ConfigurePatientLinkColumn()
        DataGridViewDateFormatHelper.ApplyProjectDateFormats(DataGridView1, New String() {"Time", "RE-CheckIn", "DR-CheckIn", "DRCheckOut"}, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Adds a clickable Patient column named NAME that displays the NAME2 field, placed where NAME2
    ''' would appear, and hides NAME2 itself. The column is created only once, because unbound
    ''' columns stay in the grid across rebinds, but its layout is reapplied on every call.
    ''' CellText(row, "NAME") therefore reads the patient name through this link column.
    ''' </summary>
    Private Sub ConfigurePatientLinkColumn()
        If Not DataGridView1.Columns.Contains("NAME") Then
            Dim linkColumn As New DataGridViewLinkColumn
            With linkColumn
                .Name = "NAME"
                .DataPropertyName = "NAME2"
                .HeaderText = "Patient"
                ' Set once the column is in the grid: Mono's setter reads the grid.
                DataGridView1.Columns.Insert(0, linkColumn)
                .TrackVisitedState = False
                .LinkColor = Color.FromArgb(30, 64, 175)
                .ActiveLinkColor = Color.FromArgb(37, 99, 235)
                .VisitedLinkColor = Color.FromArgb(30, 64, 175)
            End With
        End If

        ' Runs for a new or an existing link column, so the layout holds after every rebind.
        With DataGridView1.Columns("NAME")
            .HeaderText = "Patient"
            .DataPropertyName = "NAME2"
            .MinimumWidth = 180
            .FillWeight = 22.0F
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With

        If DataGridView1.Columns.Contains("NAME2") Then
            ' Moving NAME to NAME2's display index shifts NAME2 and the columns after it to the
            ' right, so the visible patient name sits where the query placed it.
            DataGridView1.Columns("NAME").DisplayIndex = DataGridView1.Columns("NAME2").DisplayIndex
            DataGridView1.Columns("NAME2").Visible = False
        End If
    End Sub

    Private Sub HideColumn(ByVal columnName As String)
        If DataGridView1.Columns.Contains(columnName) Then
            DataGridView1.Columns(columnName).Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the DR-CheckIn and DRCheckOut columns only to doctors. It is called both from the role
    ''' setter and after each grid configuration, because each new binding recreates these columns
    ''' as visible.
    ''' </summary>
    Private Sub ApplyDoctorActionColumnVisibility()
        SetColumnVisible("DR-CheckIn", Is_Doctor)
        SetColumnVisible("DRCheckOut", Is_Doctor)
    End Sub

    ''' <summary>
    ''' Does nothing when the grid or column is missing, so role changes made before any schedule is
    ''' bound have no effect here.
    ''' </summary>
    Private Sub SetColumnVisible(ByVal columnName As String, ByVal visible As Boolean)
        If DataGridView1 Is Nothing OrElse Not DataGridView1.Columns.Contains(columnName) Then Return
        DataGridView1.Columns(columnName).Visible = visible
    End Sub

    ''' <summary>
    ''' Sets header, width, minimum width, fill weight and alignment on a column that exists.
    ''' Missing columns are skipped, so the same setup works on any query shape.
    ''' </summary>
    Private Sub ConfigureTextColumn(ByVal columnName As String, ByVal headerText As String, ByVal width As Integer, ByVal minimumWidth As Integer, ByVal fillWeight As Single, ByVal alignment As DataGridViewContentAlignment)
        If Not DataGridView1.Columns.Contains(columnName) Then Exit Sub

        With DataGridView1.Columns(columnName)
            .HeaderText = headerText
            .Width = width
            .MinimumWidth = minimumWidth
            .FillWeight = fillWeight
            .DefaultCellStyle.Alignment = alignment
        End With
    End Sub

    ''' <summary>
    ''' Formats a check-in timestamp column as a 12-hour time with an AM/PM marker.
    ''' </summary>
    Private Sub ConfigureTimeColumn(ByVal columnName As String, ByVal headerText As String)
        If Not DataGridView1.Columns.Contains(columnName) Then Exit Sub

        With DataGridView1.Columns(columnName)
            .HeaderText = headerText
            .MinimumWidth = 90
            .Width = 105
            .FillWeight = 8.0F
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .DefaultCellStyle.Format = "hh:mm tt"
        End With
    End Sub

    ''' <summary>
    ''' Styles a column whose cells act as buttons handled in DataGridView1_CellClick, with bold
    ''' blue centred text. CellFormatting shows Open in these cells when they are blank.
    ''' </summary>
    Private Sub ConfigureActionColumn(ByVal columnName As String, ByVal headerText As String)
        If Not DataGridView1.Columns.Contains(columnName) Then Exit Sub

        With DataGridView1.Columns(columnName)
            .HeaderText = headerText
            .MinimumWidth = 92
            .Width = 110
            .FillWeight = 8.0F
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .DefaultCellStyle.ForeColor = Color.FromArgb(30, 64, 175)
            .DefaultCellStyle.Font = New Font(DataGridView1.Font, FontStyle.Bold)
        End With
    End Sub

    ''' <summary>
    ''' Colours each schedule row by its most advanced state and stores a status text in row.Tag,
    ''' which becomes the tooltip for ordinary cells. Checks run from the latest stage to the
    ''' earliest: empty slot, doctor check-out, doctor check-in, reception check-in, plain booking.
    ''' For non-doctors the doctor values count as empty, so their rows stop at the reception stage
    ''' even after a doctor has checked the patient in or out.
    ''' </summary>
    Private Sub ApplyScheduleRowStyles()
        If DataGridView1.Rows.Count = 0 Then Exit Sub

        For Each row As DataGridViewRow In DataGridView1.Rows
            If row.IsNewRow Then Continue For

            Dim docRef As String = CellText(row, "doc_ref")
            Dim reCheckIn As String = CellText(row, "RE-CheckIn")
            Dim doctorCheckIn As String = If(Is_Doctor, CellText(row, "DR-CheckIn"), String.Empty)
            Dim doctorCheckOut As String = If(Is_Doctor, CellText(row, "DRCheckOut"), String.Empty)

            If docRef = "" Then
                row.DefaultCellStyle.BackColor = Color.White
                row.DefaultCellStyle.ForeColor = Color.FromArgb(100, 116, 139)
                row.Tag = "Empty slot. Double-click to add an appointment."
            ElseIf doctorCheckOut <> "" Then
                row.DefaultCellStyle.BackColor = Color.FromArgb(220, 252, 231)
                row.Tag = "Patient checked out."
            ElseIf doctorCheckIn <> "" Then
                row.DefaultCellStyle.BackColor = Color.FromArgb(219, 234, 254)
                row.Tag = "Patient is with the doctor."
            ElseIf reCheckIn <> "" Then
                row.DefaultCellStyle.BackColor = Color.FromArgb(254, 249, 195)
                row.Tag = "Patient checked in at reception."
            Else
                row.DefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
                row.Tag = "Scheduled appointment."
            End If
        Next
    End Sub

    ''' <summary>
    ''' Changing the slot length rebuilds the grid, so empty slots are regenerated at the new step.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_minutes.SelectedIndexChanged
        If Loaded Then
            Init_grid()
        End If
    End Sub
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        If Loaded Then
            Init_grid()
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. Doctors are loaded and the slot length chosen while Loaded is still
    ''' False, so binding and combo events skip their rebuilds. Only then is Loaded raised and the
    ''' grid and counters loaded once. 30 minutes is preferred when the list has it, otherwise the
    ''' first item.
    ''' </summary>
    Private Sub frm_dental_appointment_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ResizeStatusPanels()
        load_doctors()
        If cmb_minutes.Items.Contains("30") Then
            cmb_minutes.Text = "30"
        ElseIf cmb_minutes.Items.Count > 0 Then
            cmb_minutes.SelectedIndex = 0
        End If

        Loaded = True
        Init_grid()
        Load_opened_invoices()
    End Sub
    ''' <summary>
    ''' Disposes the shared connection when the form closes. Load_opened_invoices opens and disposes
    ''' its own connection, so nothing else needs cleanup here.
    ''' </summary>
    Private Sub frm_dental_appointment_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If cn_ IsNot Nothing Then
            cn_.Dispose()
            cn_ = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Opens the appointment editor for the double-clicked row. An empty slot starts a new booking
    ''' at that slot's time, while a row with a doc_ref loads that appointment. Both a row and a
    ''' selected doctor are required. On OK the grid is rebuilt and an edited appointment is
    ''' reselected; a new booking has no doc_ref here, so nothing is selected.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub

        Dim row As DataGridViewRow = Nothing
        If Not TryGetGridRow(e.RowIndex, row, True) Then Exit Sub

        Dim doctor_id As String = String.Empty
        If Not TryGetSelectedDoctorId(doctor_id, True) Then Exit Sub

        Dim selectedSlotTime As Date
        ' The time is read back through its text form and parsed, so a cell whose text does not
        ' parse as a date stops here with a message.
        If Not Date.TryParse(Convert.ToString(row.Cells("Time").Value), selectedSlotTime) Then
            MsgBox("Selected slot has an invalid appointment time.", MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim frm As New frm_dental_add_appointment
        Dim doc_ref As String = CellText(row, "doc_ref")
        ' The editor receives the slot time as text through CStr, in the current culture's date
        ' format.
        frm.Appointment_Date = CStr(selectedSlotTime)
        frm.txt_doctor_id.Text = doctor_id
        frm.txt_doctor_name.Text = cmb_doctor.Text

        If doc_ref <> "" Then
            frm.Load_Appointment(doc_ref)
        End If

        If frm.ShowDialog() = DialogResult.OK Then
            Init_grid()
            If doc_ref <> "" Then
                SelectAppointmentInGrid(doc_ref)
            End If
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Opens patient search in back-office mode. When the search closes with OK in last-appointment
    ''' mode, the label text holding that appointment's doc_ref is passed to Filter_Appointment to
    ''' jump to it.
    ''' </summary>
    Private Sub btn_find_patient_Click(sender As Object, e As EventArgs) Handles btn_find_patient.Click
        Dim frm As New pop_dental_find_pateint
        frm.Backoffice_mode = True
        frm.BringToFront()
        Dim frm_rs As DialogResult = frm.ShowDialog()
        If frm_rs = DialogResult.OK Then
            Select Case frm.OpenMode
                Case pop_dental_find_pateint.OpenMode_Return.Other
                    Exit Sub
                Case pop_dental_find_pateint.OpenMode_Return.LastAppointment
                    Filter_Appointment(frm.lbl_last_appointment.Text)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Moves the board to the given appointment: it looks up the doctor and time, switches the
    ''' doctor combo and date picker, rebuilds once and selects the row. Empty text and "0" both
    ''' count as no appointment. When several rows share the doc_ref, the newest by createdatetime
    ''' wins. A doctor user cannot jump to another doctor's appointment, since their board is locked
    ''' to their own.
    ''' </summary>
    Public Sub Filter_Appointment(ByVal doc_ref As String)
        Try
            doc_ref = Convert.ToString(IsNull(doc_ref, String.Empty)).Trim
            If doc_ref = "" OrElse doc_ref = "0" Then
                MsgBox("This patient has no previous appointment to open.", MsgBoxStyle.Information, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim dt As New DataTable
            Dim doctor_id As String
            Using cmd As New SqlCommand("select top 1 doctor_id, app_time from cl_appointment_master where doc_ref=@doc_ref order by createdatetime desc", Connect)
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                Using rdr As SqlDataReader = cmd.ExecuteReader
                    dt.Load(rdr)
                End Using
            End Using

            If dt.Rows.Count = 0 Then
                MsgBox("The selected patient's last appointment was not found.", MsgBoxStyle.Information, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            doctor_id = Convert.ToString(IsNull(dt.Rows(0)("doctor_id"), String.Empty)).Trim
            If Is_Doctor AndAlso Not String.Equals(doctor_id, Convert.ToString(usr_id), StringComparison.OrdinalIgnoreCase) Then
                MsgBox("The patient's last appointment belongs to another doctor.", MsgBoxStyle.Information, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' Loaded is lowered while the combo and date change, so their handlers do not each
            ' rebuild. As a side effect, the doctor's default slot length is not applied on this
            ' path. The previous value is restored afterwards, so a call made before load finishes
            ' still rebuilds nothing.
            Dim wasLoaded As Boolean = Loaded
            Loaded = False
            If doctor_id <> "" Then
                cmb_doctor.SelectedValue = doctor_id
            End If
            DateTimePicker1.Value = CDate(dt.Rows(0)("app_time"))
            Loaded = wasLoaded

            If Loaded Then
                Init_grid()
                SelectAppointmentInGrid(doc_ref)
            End If
        Catch ex As Exception
            ' Forces Loaded back on after an error that may have struck while it was lowered, so
            ' later events rebuild again.
            Loaded = True
            MsgBox("Unable to open the patient's last appointment: " & ex.Message, MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Prints the attendance document for the selected appointment over the shared connection; no
    ''' selection or an empty slot stops with a message.
    ''' </summary>
    Private Sub btn_check_in_Click(sender As Object, e As EventArgs) Handles btn_chk_patient_attend.Click
        Try
            Dim row As DataGridViewRow = Nothing
            Dim doc_ref As String = String.Empty
            If Not TryGetAppointmentRow(row, doc_ref, "print attendance") Then Exit Sub

            Dim app As New cls_patient_attend
            app.Print(Connect, doc_ref)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the attendance print, producing the authorization letter.
    ''' </summary>
    Private Sub btn_autorized_letter_Click(sender As Object, e As EventArgs) Handles btn_autorized_letter.Click
        Try
            Dim row As DataGridViewRow = Nothing
            Dim doc_ref As String = String.Empty
            If Not TryGetAppointmentRow(row, doc_ref, "print authorization letter") Then Exit Sub

            Dim app As New cls_authorize_letter
            app.Print(Connect, doc_ref)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the attendance print, producing the alignment authorization.
    ''' </summary>
    Private Sub btn_allignment_authorize_Click(sender As Object, e As EventArgs) Handles btn_allignment_authorize.Click
        Try
            Dim row As DataGridViewRow = Nothing
            Dim doc_ref As String = String.Empty
            If Not TryGetAppointmentRow(row, doc_ref, "print alignment authorization") Then Exit Sub

            Dim app As New cls_allignment_authorize
            app.Print(Connect, doc_ref)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' When the doctor changes after load, the slot length switches to that doctor's default,
    ''' adding it to the list if absent, and then the grid and counters reload. Setting Text can
    ''' select a list item and so fire cmb_minutes' handler, which rebuilds the grid too.
    ''' </summary>
    Private Sub cmb_doctor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_doctor.SelectedIndexChanged
        If Loaded Then
            Dim defaultMinutes As String = GetSelectedDoctorDefaultMinutes()
            If defaultMinutes <> "" Then
                If Not cmb_minutes.Items.Contains(defaultMinutes) Then
                    cmb_minutes.Items.Add(defaultMinutes)
                End If

                cmb_minutes.Text = defaultMinutes
            End If

            Init_grid()
            Load_opened_invoices()
        End If
    End Sub

    ''' <summary>
    ''' Reads the doctor's default_minues field as text. "30" is used when no doctor row is
    ''' selected, or when the field is null or blank.
    ''' </summary>
    Private Function GetSelectedDoctorDefaultMinutes() As String
        Dim doctorRow As DataRowView = SelectedDoctorRow()
        If doctorRow Is Nothing Then
            Return "30"
        End If

        Dim defaultMinutes As String = Convert.ToString(IsNull(doctorRow("default_minues"), "30")).Trim
        If defaultMinutes = "" Then
            defaultMinutes = "30"
        End If

        Return defaultMinutes
    End Function

    ''' <summary>
    ''' Routes clicks on the Invoice, DR-CheckIn and DRCheckOut cells to their screens; clicks on
    ''' other cells do nothing. Each target method validates the row itself.
    ''' </summary>
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        Try
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return

            Dim row As DataGridViewRow = Nothing
            If Not TryGetGridRow(e.RowIndex, row, False) Then Return

            Select Case DataGridView1.Columns(e.ColumnIndex).Name
                Case "Invoice"
                    OpenInvoiceForRow(row)
                Case "DR-CheckIn"
                    OpenDoctorCheckInForRow(row)
                Case "DRCheckOut"
                    OpenDoctorCheckOutForRow(row)
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the sales invoice screen tied to this appointment. The appointment doc_ref goes into
    ''' the locked LPO box, the row's Invoice value is passed as the selected invoice reference, and
    ''' the patient's details are loaded by code. After the modal screen closes, the grid is rebuilt
    ''' and the appointment reselected, so a new invoice reference shows.
    ''' </summary>
    Private Sub OpenInvoiceForRow(ByVal row As DataGridViewRow)
        Dim doc_ref As String = String.Empty
        Dim patient_code As String = String.Empty
        Dim branch_code As String = String.Empty
        If Not TryReadAppointment(row, doc_ref, patient_code, branch_code, "open invoice") Then Exit Sub

        Dim frm_inv As New dental_sales_invoice
        frm_inv.From_Dental_Appointment_Doc_Ref = doc_ref
        frm_inv.Button16.Enabled = False
        frm_inv.Button1.Enabled = False
        frm_inv.Button9.Enabled = False
        frm_inv.Selected_Doc_ref = CellText(row, "Invoice")
        frm_inv.txt_lpo.Text = frm_inv.From_Dental_Appointment_Doc_Ref
        frm_inv.txt_lpo.Enabled = False
        frm_inv.txt_cust_code.Text = patient_code
        frm_inv.Get_Customer_Info(frm_inv.txt_cust_code.Text, True)
        frm_inv.ShowDialog()
        Init_grid()
        SelectAppointmentInGrid(doc_ref)
    End Sub

    ''' <summary>
    ''' Doctor-only: opens the patient history screen for the appointment, then rebuilds and
    ''' reselects. The role check repeats in code the rule that the column follows on screen.
    ''' </summary>
    Private Sub OpenDoctorCheckInForRow(ByVal row As DataGridViewRow)
        If Not Is_Doctor Then
            MsgBox("Doctor check-in is available only for the logged-in doctor.", MsgBoxStyle.Information, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim doc_ref As String = String.Empty
        Dim patient_code As String = String.Empty
        Dim branch_code As String = String.Empty
        If Not TryReadAppointment(row, doc_ref, patient_code, branch_code, "open doctor check-in") Then Exit Sub

        Dim frm_dent As New frm_dental_patient_history
        frm_dent.lbl_patient_name.Text = CellText(row, "NAME")
        frm_dent.patient_code = patient_code
        frm_dent.doc_ref = doc_ref
        frm_dent.branch_code = branch_code
        frm_dent.ShowDialog()
        Init_grid()
        SelectAppointmentInGrid(doc_ref)
    End Sub

    ''' <summary>
    ''' Same flow as doctor check-in, opening the check-out screen instead.
    ''' </summary>
    Private Sub OpenDoctorCheckOutForRow(ByVal row As DataGridViewRow)
        If Not Is_Doctor Then
            MsgBox("Doctor check-out is available only for the logged-in doctor.", MsgBoxStyle.Information, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim doc_ref As String = String.Empty
        Dim patient_code As String = String.Empty
        Dim branch_code As String = String.Empty
        If Not TryReadAppointment(row, doc_ref, patient_code, branch_code, "open doctor check-out") Then Exit Sub

        Dim frm_dent As New frm_dental_patient_check_out
        frm_dent.lbl_patient_name.Text = CellText(row, "NAME")
        frm_dent.patient_code = patient_code
        frm_dent.doc_ref = doc_ref
        frm_dent.branch_code = branch_code
        frm_dent.ShowDialog()
        Init_grid()
        SelectAppointmentInGrid(doc_ref)
    End Sub

    ''' <summary>
    ''' A click on the patient link opens that patient's master record in a modal screen. Empty
    ''' slots have no patient_code and are rejected with a message.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
        If Not DataGridView1.Columns.Contains("NAME") OrElse e.ColumnIndex <> DataGridView1.Columns("NAME").Index Then Return

        Dim row As DataGridViewRow = Nothing
        If Not TryGetGridRow(e.RowIndex, row, True) Then Return

        Dim patient_code As String = CellText(row, "patient_code")
        If patient_code = "" Then
            MsgBox("Please select an appointment with a patient before opening the patient file.", MsgBoxStyle.Information, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If

        Dim frm As New frm_cust_master_dental
        frm.Load_From_Another = True
        frm.Load_Nationality()
        frm.txt_code.Text = patient_code
        frm.Selected_Patient_Code = patient_code
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' In a booked row, shows Open in a blank action cell and a 12-hour time when the cell holds a
    ''' date, so the button-like columns always have text. Empty slots keep blank action cells
    ''' because their doc_ref is empty. Setting FormattingApplied stops the grid from formatting the
    ''' value again.
    ''' </summary>
    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

        Dim columnName As String = DataGridView1.Columns(e.ColumnIndex).Name
        If columnName <> "Invoice" AndAlso columnName <> "DR-CheckIn" AndAlso columnName <> "DRCheckOut" Then Exit Sub

        Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
        If CellText(row, "doc_ref") = "" Then Exit Sub

        If e.Value Is Nothing OrElse IsDBNull(e.Value) OrElse Convert.ToString(e.Value).Trim = "" Then
            e.Value = "Open"
            e.FormattingApplied = True
        ElseIf TypeOf e.Value Is Date Then
            e.Value = CDate(e.Value).ToString("hh:mm tt")
            e.FormattingApplied = True
        End If
    End Sub

    ''' <summary>
    ''' Tooltips describe the action behind the link and action columns. Any other cell shows the
    ''' row status text that ApplyScheduleRowStyles put in row.Tag, or nothing if the row has no
    ''' Tag.
    ''' </summary>
    Private Sub DataGridView1_CellToolTipTextNeeded(sender As Object, e As DataGridViewCellToolTipTextNeededEventArgs) Handles DataGridView1.CellToolTipTextNeeded
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

        Select Case DataGridView1.Columns(e.ColumnIndex).Name
            Case "NAME"
                e.ToolTipText = "Open patient file"
            Case "Invoice"
                e.ToolTipText = "Open or create invoice for this appointment"
            Case "DR-CheckIn"
                e.ToolTipText = "Open doctor check-in and medical history"
            Case "DRCheckOut"
                e.ToolTipText = "Open doctor check-out"
            Case Else
                e.ToolTipText = Convert.ToString(DataGridView1.Rows(e.RowIndex).Tag)
        End Select
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Dim frm_dent As New frm_dental_sales_report
        frm_dent.Show()
    End Sub

    ''' <summary>
    ''' Polls the counters on each tick. A failure turns the timer off before the message is shown,
    ''' so a lasting error produces one dialog rather than one per tick.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            Load_opened_invoices()
        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("Appointment refresh was paused: " & ex.Message, MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the invoice list, filtered to the current doctor for doctor users, and rebuilds the
    ''' grid once the list closes.
    ''' </summary>
    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click, lbl_open_invoices.Click
        Dim frm As New frm_invoices
        If Is_Doctor Then
            frm.Doctor_ID = usr_id
        End If
        frm.ShowDialog()
        Init_grid()
    End Sub
    ''' <summary>
    ''' Refreshes the status counters and rebuilds the grid when any count changed, which lets the
    ''' timer bring in bookings or invoices made elsewhere. Doctors get counts for their own
    ''' appointments plus a checked-in count. Other users get clinic-wide counts, and their query
    ''' has no checked_in column, so that label is updated only for doctors. The method uses its own
    ''' connection, separate from the shared one. It exits early before load, or when a doctor user
    ''' has no selected doctor id.
    ''' </summary>
    Public Sub Load_opened_invoices()
        If Not Loaded Then Exit Sub

        Dim doctor_id As String = String.Empty
        If Is_Doctor AndAlso Not TryGetSelectedDoctorId(doctor_id, False) Then Exit Sub

        Using CN As SqlConnection = GetConnection(60)
            Dim dt As New DataTable
            If Is_Doctor Then
                Using CMD As New SqlCommand(BuildDoctorCounterSql(), CN)
                    DateCultureHelper.AddDateParameter(CMD, "@today", Date.Today)
                    CMD.Parameters.AddWithValue("@doctor_id", doctor_id)
                    Using rdr As SqlDataReader = CMD.ExecuteReader
                        dt.Load(rdr)
                    End Using
                End Using
            Else
                Using CMD As New SqlCommand(BuildReceptionCounterSql(), CN)
                    DateCultureHelper.AddDateParameter(CMD, "@today", Date.Today)
                    Using rdr As SqlDataReader = CMD.ExecuteReader
                        dt.Load(rdr)
                    End Using
                End Using
            End If

            If dt.Rows.Count = 0 Then Exit Sub

            Dim changed As Boolean = False
            If Is_Doctor Then
                ' UpdateCounter runs before OrElse looks at changed, so every label is updated
                ' even after an earlier one reported a change.
                changed = UpdateCounter(lbl_checked_in, dt.Rows(0).Item("checked_in"), My.Resources.IncomingMessage5) OrElse changed
            End If
            changed = UpdateCounter(lbl_open_invoices, dt.Rows(0).Item("invoice"), My.Resources.IncomingMessage5) OrElse changed
            changed = UpdateCounter(lbl_cancled, dt.Rows(0).Item("cancled"), My.Resources.canceled_appointment) OrElse changed
            changed = UpdateCounter(lbl_opened_appointment, dt.Rows(0).Item("Opened"), Nothing) OrElse changed
            If changed Then Init_grid()
        End Using
    End Sub
    ''' <summary>
    ''' Doctor counts: today's checked-in appointments that still have no status, open invoices
    ''' linked to any of the doctor's appointments regardless of date, and today's cancelled and
    ''' open appointments. A null status counts as open.
    ''' </summary>
    Private Function BuildDoctorCounterSql() As String
        Return "select  (select count(doc_ref) from cl_appointment_master where status is null and checked_in is not null and app_date = @today and doctor_id=@doctor_id) as checked_in, (SELECT count(SO_IN_HEADER.DOC_REF) FROM SO_IN_HEADER INNER JOIN cl_appointment_master ON SO_IN_HEADER.DOC_REF = cl_appointment_master.inv_doc_ref where isnull(SO_IN_HEADER.status,'O') = 'O' and cl_appointment_master.doctor_id=@doctor_id) as invoice, (select count(doc_ref) from cl_appointment_master where isnull(status,'O')='C' and app_date = @today and doctor_id=@doctor_id) as cancled, (select count(doc_ref) from cl_appointment_master where isnull(status,'O')='O' and app_date = @today and doctor_id=@doctor_id) as Opened"
    End Function

    ''' <summary>
    ''' Clinic-wide counts: all open sales invoices, plus today's cancelled and open appointments.
    ''' </summary>
    Private Function BuildReceptionCounterSql() As String
        Return "select  (select count(doc_ref) from SO_IN_HEADER where isnull(status,'O') = 'O') as invoice, (select count(doc_ref) from cl_appointment_master where isnull(status,'O')='C' and app_date = @today) as cancled, (select count(doc_ref) from cl_appointment_master where isnull(status,'O')='O' and app_date = @today) as Opened"
    End Function

    ''' <summary>
    ''' Writes the new count when it differs from the label and reports whether it changed. A sound
    ''' plays only on an increase, and only when one is given. Going from 3 to 5 updates and plays,
    ''' 5 to 2 updates silently, and 4 to 4 does nothing. The sound object must be a Stream.
    ''' </summary>
    Private Function UpdateCounter(ByVal label As Label, ByVal value As Object, ByVal sound As Object) As Boolean
        Dim newValue As Integer = SafeInt(value)
        Dim oldValue As Integer = SafeInt(label.Text)
        If newValue = oldValue Then Return False

        label.Text = newValue.ToString
        If sound IsNot Nothing AndAlso newValue > oldValue Then
            My.Computer.Audio.Play(CType(sound, System.IO.Stream), AudioPlayMode.Background)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Converts a count or label text to an integer, giving 0 for null or for text that does not
    ''' parse.
    ''' </summary>
    Private Function SafeInt(ByVal value As Object) As Integer
        Dim result As Integer
        Integer.TryParse(Convert.ToString(IsNull(value, 0)), result)
        Return result
    End Function
    ''' <summary>
    ''' Opens a new sick leave form for the selected row's patient; a row with a patient_code is
    ''' required.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Try
            Dim row As DataGridViewRow = Nothing
            Dim patient_code As String = String.Empty
            If Not TryGetPatientRow(row, patient_code, "create sick leave") Then Exit Sub

            Dim frm As New frm_patient_sick_leave
            frm.Load_From_Another = True
            frm.clear_new()
            frm.txt_file_no.Text = patient_code
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a prescription for the selected appointment, taking age and name from the row's hidden
    ''' age column and from the patient link column.
    ''' </summary>
    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Try
            Dim row As DataGridViewRow = Nothing
            Dim doc_ref As String = String.Empty
            If Not TryGetAppointmentRow(row, doc_ref, "open prescription") Then Exit Sub

            Dim frm As New frm_dental_prescription
            frm.Doc_Ref = doc_ref
            frm.Branch_code = CellText(row, "branch_code")
            frm.txt_age.Text = CellText(row, "age")
            frm.txt_patient.Text = CellText(row, "NAME")
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the historical record for the selected row's patient code.
    ''' </summary>
    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        Try
            Dim row As DataGridViewRow = Nothing
            Dim patient_code As String = String.Empty
            If Not TryGetPatientRow(row, patient_code, "open patient history") Then Exit Sub

            Dim frm As New frm_dental_patient_historical
            frm.txt_code.Text = patient_code
            frm.Load_Patient_Info(frm.txt_code.Text)
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the informed consent form for the selected row's patient, prefilled with the patient's
    ''' details and the currently selected doctor. Both a patient row and a doctor are required.
    ''' </summary>
    Public Sub Signature_request(ByVal _SignatureRequest As SignatureRequest)
        Try
            Dim row As DataGridViewRow = Nothing
            Dim patient_code As String = String.Empty
            If Not TryGetPatientRow(row, patient_code, "open consent document") Then Exit Sub

            Dim doctor_id As String = String.Empty
            If Not TryGetSelectedDoctorId(doctor_id, True) Then Exit Sub

            Dim frm As New frm_Informed_Consent
            frm.Get_Customer_Info(patient_code, True)
            frm.txt_doctor_id.Text = doctor_id
            frm.txt_doctor_name.Text = cmb_doctor.Text
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub InformedConsentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InformedConsentToolStripMenuItem.Click
        Signature_request(SignatureRequest.InformedConsent)
    End Sub

    Private Sub ConsultationReferralToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConsultationReferralToolStripMenuItem.Click
        Signature_request(SignatureRequest.ConsultationReferral)
    End Sub
    Private Sub InformedConsentForMedicalPhotographyAndXraysToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InformedConsentForMedicalPhotographyAndXraysToolStripMenuItem.Click
        Signature_request(SignatureRequest.InformedConsentForMedicalPhotographyAndXrays)
    End Sub
    ''' <summary>
    ''' Prints the laser consent for the selected appointment, following the same flow as the other
    ''' print actions.
    ''' </summary>
    Private Sub LaserConsentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LaserConsentToolStripMenuItem.Click
        Try
            Dim row As DataGridViewRow = Nothing
            Dim doc_ref As String = String.Empty
            If Not TryGetAppointmentRow(row, doc_ref, "print laser consent") Then Exit Sub

            Dim app As New cls_laser_consent
            app.Print(Connect, doc_ref)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Gets the selected doctor's user_id as trimmed text. SelectedValue can be the whole
    ''' DataRowView, for example while ValueMember is not yet in effect, or text that trims to
    ''' empty. In those cases the id is read from the selected row's user_id instead. Returns False
    ''' when no id results, showing a message only when asked.
    ''' </summary>
    Private Function TryGetSelectedDoctorId(ByRef doctorId As String, ByVal showMessage As Boolean) As Boolean
        doctorId = String.Empty
        If cmb_doctor.SelectedValue Is Nothing Then
            If showMessage Then
                MsgBox("Please select a doctor.", MsgBoxStyle.Information, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
            Return False
        End If

        doctorId = Convert.ToString(cmb_doctor.SelectedValue).Trim
        If doctorId = "" OrElse TypeOf cmb_doctor.SelectedValue Is DataRowView Then
            Dim doctorRow As DataRowView = SelectedDoctorRow()
            If doctorRow IsNot Nothing Then
                doctorId = Convert.ToString(IsNull(doctorRow("user_id"), String.Empty)).Trim
            End If
        End If

        If doctorId = "" Then
            If showMessage Then
                MsgBox("Please select a doctor.", MsgBoxStyle.Information, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Resolves a grid row by index, falling back to the current row when the index is out of
    ''' range, and rejects the new-row placeholder. The message is optional so click handlers can
    ''' fail quietly.
    ''' </summary>
    Private Function TryGetGridRow(ByVal rowIndex As Integer, ByRef row As DataGridViewRow, ByVal showMessage As Boolean) As Boolean
        row = Nothing
        If rowIndex >= 0 AndAlso rowIndex < DataGridView1.Rows.Count Then
            row = DataGridView1.Rows(rowIndex)
        ElseIf DataGridView1.CurrentRow IsNot Nothing Then
            row = DataGridView1.CurrentRow
        End If

        If row Is Nothing OrElse row.IsNewRow Then
            If showMessage Then
                MsgBox("Please select a schedule row first.", MsgBoxStyle.Information, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Finds the row that toolbar actions work on: the current row, otherwise the first selected
    ''' row.
    ''' </summary>
    Private Function TryGetCurrentRow(ByRef row As DataGridViewRow, ByVal showMessage As Boolean) As Boolean
        row = DataGridView1.CurrentRow
        If row Is Nothing AndAlso DataGridView1.SelectedRows.Count > 0 Then
            row = DataGridView1.SelectedRows(0)
        End If

        If row Is Nothing OrElse row.IsNewRow Then
            If showMessage Then
                MsgBox("Please select a schedule row first.", MsgBoxStyle.Information, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Requires a selected row that holds a booked appointment and returns its doc_ref. actionText
    ''' completes the warning sentence shown when the check fails.
    ''' </summary>
    Private Function TryGetAppointmentRow(ByRef row As DataGridViewRow, ByRef docRef As String, ByVal actionText As String) As Boolean
        row = Nothing
        docRef = String.Empty

        If Not TryGetCurrentRow(row, True) Then Return False

        docRef = CellText(row, "doc_ref")
        If docRef = "" Then
            MsgBox("Please select an existing appointment before you " & actionText & ".", MsgBoxStyle.Information, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Like TryGetAppointmentRow, but requires a patient_code, for actions that need the patient
    ''' rather than the appointment.
    ''' </summary>
    Private Function TryGetPatientRow(ByRef row As DataGridViewRow, ByRef patientCode As String, ByVal actionText As String) As Boolean
        row = Nothing
        patientCode = String.Empty

        If Not TryGetCurrentRow(row, True) Then Return False

        patientCode = CellText(row, "patient_code")
        If patientCode = "" Then
            MsgBox("Please select an appointment with a patient before you " & actionText & ".", MsgBoxStyle.Information, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reads the appointment, patient and branch keys from the given row and requires the first
    ''' two; the branch code may be empty.
    ''' </summary>
    Private Function TryReadAppointment(ByVal row As DataGridViewRow, ByRef docRef As String, ByRef patientCode As String, ByRef branchCode As String, ByVal actionText As String) As Boolean
        docRef = CellText(row, "doc_ref")
        patientCode = CellText(row, "patient_code")
        branchCode = CellText(row, "branch_code")

        If docRef = "" OrElse patientCode = "" Then
            MsgBox("Please select an existing appointment with a patient before you " & actionText & ".", MsgBoxStyle.Information, "Appointment System", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns a cell's trimmed text, or empty for a null row, a missing column, Nothing or DBNull.
    ''' Because missing columns read as empty, callers can ask for columns whatever role or query
    ''' shape is in place.
    ''' </summary>
    Private Function CellText(ByVal row As DataGridViewRow, ByVal columnName As String) As String
        If row Is Nothing OrElse Not DataGridView1.Columns.Contains(columnName) Then
            Return String.Empty
        End If

        Dim value = row.Cells(columnName).Value
        If value Is Nothing OrElse IsDBNull(value) Then
            Return String.Empty
        End If

        Return Convert.ToString(value).Trim
    End Function

    ''' <summary>
    ''' Selects and scrolls to the first row whose doc_ref matches, ignoring case. Its Time cell
    ''' becomes current, so toolbar actions that use CurrentRow act on it. With no match, the
    ''' selection is left as it is.
    ''' </summary>
    Private Sub SelectAppointmentInGrid(ByVal docRef As String)
        If docRef = "" OrElse Not DataGridView1.Columns.Contains("doc_ref") Then Exit Sub

        For Each row As DataGridViewRow In DataGridView1.Rows
            If row.IsNewRow Then Continue For
            If String.Equals(CellText(row, "doc_ref"), docRef, StringComparison.OrdinalIgnoreCase) Then
                DataGridView1.ClearSelection()
                row.Selected = True
                DataGridView1.CurrentCell = row.Cells("Time")
                If row.Index >= 0 Then
                    DataGridView1.FirstDisplayedScrollingRowIndex = row.Index
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Panel widths follow statusFlow whenever it resizes.
    ''' </summary>
    Private Sub statusFlow_SizeChanged(sender As Object, e As EventArgs) Handles statusFlow.SizeChanged
        ResizeStatusPanels()
    End Sub

    ''' <summary>
    ''' Fits each status panel to statusFlow's width, less a vertical scroll bar and two pixels, and
    ''' never below 148. With a 200-pixel client and a 17-pixel scroll bar the width is 181. With a
    ''' 150-pixel client it would be 131, so 148 is used.
    ''' </summary>
    Private Sub ResizeStatusPanels()
        If statusFlow Is Nothing Then Exit Sub

        Dim panelWidth As Integer = Math.Max(148, statusFlow.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 2)
        For Each ctl As Control In {pnl_opened_invoices, pnl_cancled, pnl_appintment, pnl_checked_in}
            If ctl IsNot Nothing Then
                ctl.Width = panelWidth
            End If
        Next
    End Sub

    Private Sub InformedConsentToolStripMenuItem_Click_1(sender As Object, e As EventArgs)

    End Sub
End Class
