' Shows one salesperson's bookings for a chosen day as a grid of time slots, and lets the user
' step between salespeople, change the slot length and cancel bookings. load_time_steps builds a
' table of empty slots for the whole day. load_employee_appointment then reads that person's
' non-cancelled bookings, drops each slot whose time equals a booking's start, and merges the
' remaining slots in; Fill_Grid binds and sorts the result. The date picker and the salesperson
' list share one change handler, and apply_filter uses the sender to decide whether the list must
' be reloaded first. A timer refreshes each salesperson's booking count in the background, and the
' start_loading flag makes it skip ticks while a reload runs.
Imports System.Data.SqlClient
Imports GreenTechMessaging

Public Class frm_reservation
    ''' <summary>
    ''' Free-slot table for the picked day. It is rebuilt by load_time_steps and then has booked
    ''' slots removed in place by load_employee_appointment.
    ''' </summary>
    Private dst_steps As DataSet
    ''' <summary>
    ''' True while slots or counts are being reloaded; Timer1_Tick checks it to skip background
    ''' refreshes.
    ''' </summary>
    Dim start_loading As Boolean = False
    ''' <summary>
    ''' Stays False until form Load has filled the salesperson list, so change events raised before
    ''' then do not call apply_filter.
    ''' </summary>
    Dim loaded As Boolean
    ''' <summary>
    ''' Bookings plus merged free slots, used as the grid's source. It is Nothing until the first
    ''' load, which frm_reservation_SizeChanged checks.
    ''' </summary>
    Dim dst_appoints As DataSet
    ''' <summary>
    ''' Slot length in minutes, held only as the caption of btn_steps; the getter passes 20 as the
    ''' fallback to mycon.IsNull.
    ''' </summary>
    Public Property steps As Integer
        Get
            Return mycon.IsNull(btn_steps.Text, 20)
        End Get
        Set(value As Integer)
            btn_steps.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds dst_steps with one row per slot, counted from midnight of the picked date, and
    ''' fills only the time column. With stps = 20 the loop runs i = 0, 20, ..., 1420, giving 72
    ''' rows from 00:00 to 23:40; with 15 it gives 96 rows ending at 23:45.
    ''' </summary>
    Public Sub load_time_steps(stps As Integer)
        Try
            start_loading = True
            dst_steps = New DataSet
            dst_steps.Tables.Add("steps")
            dst_steps.Tables(0).Columns.Add("time", GetType(Date))
            dst_steps.Tables(0).Columns.Add("status", GetType(String))
            dst_steps.Tables(0).Columns.Add("appoint_code", GetType(String))
            ' Formatting with a literal 00:00:00 and converting back to Date drops the picker's
            ' time of day, so the first slot falls at midnight.
            Dim _Date As Date = Format(DateTimePicker1.Value, "dd/MMM/yyyy 00:00:00")


            For i As Integer = 0 To 24 * 60 - 1 Step stps

                Dim _Datetime = DateAdd(DateInterval.Minute, i, _Date)
                Dim _dr = dst_steps.Tables(0).Rows.Add
                _dr("time") = _Datetime
                dst_steps.AcceptChanges()
            Next


            start_loading = False
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Makes one flat 50x40 button captioned HH:mm per step from fromtime to totime inclusive. For
    ''' 08:00 to 10:00 at 30 minutes, 120 \ 30 = 4, so the loop runs five times (08:00 to 10:00);
    ''' integer division drops leftover minutes, so 08:00 to 09:50 ends at 09:30.
    ''' </summary>
    Public Sub load_shift_line_time(ByVal fromtime As DateTime, ByVal totime As DateTime, ByVal steps_per_minutes As Integer)
        Dim _From_time As Date = fromtime
        Dim _ToTime As Date = totime

        For i As Integer = 0 To DateDiff(DateInterval.Minute, _From_time, _ToTime) \ steps_per_minutes
            Dim _time As Date = _From_time

            Dim _button = New Button
            With _button
                ' only way at least i knew of to force the flatappearance to show that the button was checked
                .FlatAppearance.CheckedBackColor = Color.Red
                .FlatStyle = FlatStyle.Flat
                .Width = 50
                .Height = 40
                .Text = Format(_time, "HH:mm")
                .TextAlign = ContentAlignment.MiddleCenter
                .BackgroundImageLayout = ImageLayout.Stretch
            End With
            _From_time = _From_time.AddMinutes(steps_per_minutes)
        Next
    End Sub
    Private Sub frm_reservation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The slot length comes from the system parameter reservationcounter, with 20 passed as
        ' the fallback.
        steps = mycon.IsNull(Code.get_system_parameter_value("reservationcounter"), 20)
        load_employee()
        DateTimePicker1.CalendarFont = New System.Drawing.Font("Courier New", 10, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ' loaded is set before the first salesperson is selected, so that the selection's change
        ' event reaches apply_filter and performs the first grid load.
        loaded = True
        If Usr_reseller1.Items.Count > 0 Then
            Usr_reseller1.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Handles both the date change and the salesperson change; the sender passed to apply_filter
    ''' tells them apart.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged, Usr_reseller1.SelectedIndexChanged
        steps = mycon.IsNull(btn_steps.Text, 20)
        If loaded Then
            apply_filter(sender)
        End If

    End Sub
    ''' <summary>
    ''' Free slots are rebuilt first because each appointment load removes booked ones from
    ''' dst_steps. Only a date change reloads the salesperson list, since its counters depend on the
    ''' date.
    ''' </summary>
    Public Sub apply_filter(sender As Object)
        start_loading = True
        load_time_steps(steps)
        If sender Is DateTimePicker1 Then
            load_employee()
            If Usr_reseller1.Items.Count > 0 Then
                Usr_reseller1.SelectedIndex = 0
            Else
                Exit Sub
            End If

        End If

        ' List items are the DataRows added by load_employee, so the code column is read straight
        ' from the selected row.
        load_employee_appointment(Usr_reseller1.SelectedItem("code"), sender)

        start_loading = False
    End Sub
    ''' <summary>
    ''' Lists every salesperson with a counter of that person's non-cancelled bookings on the picked
    ''' date, taken from a correlated subquery. The rows themselves become the list items, so later
    ''' code can read and update their code and counter fields.
    ''' </summary>
    Public Sub load_employee()
        Try
            Dim str As String = "select code,name,(select count(doc_ref) as counter from app_header where app_date=@app_date and isnull(status,'') <> 'c' and sales_rep_code=code )   as counter  from Sales_Repr;",
            cmd As New SqlClient.SqlCommand(str, GetConnection(60)),
            ds As New DataSet,
            da As SqlClient.SqlDataAdapter

            DateCultureHelper.AddDateParameter(cmd, "@app_date", DateCultureHelper.StartOfDay(DateTimePicker1.Value))
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "emp")
            cmd.Connection.Dispose()
            Usr_reseller1.Items.Clear()
            For Each r As DataRow In ds.Tables(0).Rows

                Usr_reseller1.Items.Add(r)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub load_employee_appointment(emp_code As String, sender As Object)
        Try
            ' A Nothing sender returns before anything is read or bound.
            If IsNothing(sender) Then
                Exit Sub
            End If
            dst_appoints = New DataSet
            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim dst As New DataSet
            ' start_app_tm is aliased to time so it lines up with the slot table's time column in
            ' both the Select filter and the Merge.
            Dim str As String = "SELECT app_header.doc_ref, Sales_Repr.Name,app_header.start_app_tm as time, cust_master.NAME AS customer_name, app_header.end_app_tm, app_header.bill_no, app_header.status, app_header.cust_code,app_header.sales_rep_code FROM cust_master INNER JOIN app_header ON cust_master.CODE = app_header.cust_code INNER JOIN   Sales_Repr ON app_header.sales_rep_code = Sales_Repr.Code  where   Sales_Repr.Code=@emp_code and app_header.app_date=@appoint_date and isnull(status,'') <> 'c' ;",
            cmd As New SqlClient.SqlCommand(str, cn)
            cmd.CommandType = CommandType.Text
            DateCultureHelper.AddDateParameter(cmd, "@appoint_date", DateCultureHelper.StartOfDay(DateTimePicker1.Value))
            cmd.Parameters.AddWithValue("@emp_code", emp_code)
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dst_appoints, "app_header")

            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            cmd.Dispose()
1:

            ' Removing a row while For Each walks the same Rows collection would break the
            ' enumeration, so after each removal GoTo restarts the scan from the top. A slot goes
            ' only when a booking starts at exactly its time: with 20-minute slots, a booking at
            ' 10:10 leaves both 10:00 and 10:20 free beside it.
            For Each from_steps_dr As DataRow In dst_steps.Tables(0).Rows

                Dim dr() As DataRow = dst_appoints.Tables(0).Select("time='" & from_steps_dr.Item("time") & "'")
                If dr.Length > 0 Then
                    dst_steps.Tables(0).Rows.Remove(from_steps_dr)
                    GoTo 1
                End If
            Next


            ' Slot columns absent from the bookings table are ignored, so merged free slots carry
            ' a time but no doc_ref. The selection and cancel handlers rely on that empty doc_ref
            ' to tell free slots from bookings.
            dst_appoints.Tables(0).Merge(dst_steps.Tables(0), True, MissingSchemaAction.Ignore)
            Fill_Grid()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MessageBoxIcon.Error, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Hides every column except time and customer_name, and sorts by time so free slots and
    ''' bookings interleave in day order. The hidden doc_ref and status columns stay readable by the
    ''' handlers.
    ''' </summary>
    Public Sub Fill_Grid()
        DataGridView1.DataSource = dst_appoints
        DataGridView1.DataMember = dst_appoints.Tables(0).TableName
        For Each c As DataGridViewColumn In DataGridView1.Columns
            c.Visible = False
        Next

        DataGridView1.Columns("time").Visible = True
        DataGridView1.Columns("time").Width = 60
        DataGridView1.Columns("customer_name").Visible = True

        DataGridView1.Columns("time").DefaultCellStyle.Format = "HH:mm"
        DataGridView1.Sort(DataGridView1.Columns("Time"), System.ComponentModel.ListSortDirection.Ascending)
        DataGridView1.Columns("time").Width = 60
        DataGridView1.Columns("time").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView1.Columns("time").HeaderText = "Time"
        DataGridView1.Columns("customer_name").HeaderText = "Customer Name"
    End Sub

    ''' <summary>
    ''' Selecting the next or previous salesperson raises the shared change handler. On Error Resume
    ''' Next ignores any error from stepping past either end of the list.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        On Error Resume Next
        Usr_reseller1.SelectedIndex += 1

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        On Error Resume Next
        Usr_reseller1.SelectedIndex -= 1
    End Sub
    Public Sub Send_Sms(modile_no, app_time, cust_name)
        ' Loads the appointment SMS settings and passes the number, customer name and time to
        ' cls_sms.Send_SMS.
        Dim sms_varaible As SMS_Configurations = Code.Get_SMS_Configurations(SMS_Configurations.SMSStatus.Appointments)
        Dim _sms As New cls_sms
        Dim _message_Results As String = _sms.Send_SMS(cls_sms.SMS_Mode.IntegerMode, sms_varaible.sms_URL, modile_no, "", cust_name, app_time, sms_varaible.KeyWords, sms_varaible.EncodingMessage, sms_varaible.KeyWords, sms_varaible.EncodingMessage).ToString
    End Sub
    ''' <summary>
    ''' Rewrites only the counter field of the salesperson rows already in the list, using one
    ''' grouped query, then redraws the list; the items and the selection stay as they are.
    ''' </summary>
    Public Sub Load_Backgroud_Data()
        Try
            start_loading = True
            Dim str As String = "select count(doc_ref) as counter ,sales_rep_code from app_header where app_date=@app_date and isnull(status,'') <> 'c'  group by sales_rep_code ;",
            cmd As New SqlClient.SqlCommand(str, GetConnection(60))
            DateCultureHelper.AddDateParameter(cmd, "@app_date", DateCultureHelper.StartOfDay(DateTimePicker1.Value))

            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            cmd.Connection.Dispose()
            If Not IsNothing(dt) Then

                ' Salespeople missing from the result, including when the date has no
                ' appointments, get a count of zero.
                If dt.Columns.Contains("counter") Then

                    For Each r As DataRow In Usr_reseller1.Items
                        ' DoEvents keeps the form responsive during the loop; a timer tick raised
                        ' meanwhile sees start_loading set and returns.
                        Application.DoEvents()
                        Dim _nr() As DataRow = dt.Select("sales_rep_code='" & r("code") & "'")
                        If _nr.Length > 0 Then
                            r("counter") = _nr(0)("counter")
                        Else
                            r("counter") = 0
                        End If
                    Next

                    Usr_reseller1.Refresh()
                End If
            End If
            start_loading = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        On Error Resume Next
        ' Skips the refresh while a reload, or an earlier refresh still looping, has start_loading
        ' set.
        If start_loading Then

            Exit Sub
        End If
        Load_Backgroud_Data()
    End Sub

    Private Sub btn_steps_Click(sender As Object, e As EventArgs) Handles btn_steps.Click
        Dim ff As New frm_num_bad
        If ff.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' A zero entry becomes 20; after that the grid is rebuilt at once with the new step,
            ' provided the form has finished loading.
            If mycon.IsNull(ff.TextBox1.Text, 0) = 0 Then
                ff.TextBox1.Text = 20
            End If
            btn_steps.Text = ff.TextBox1.Text
            steps = mycon.IsNull(btn_steps.Text, 20)
            If loaded Then
                apply_filter(sender)
            End If
        End If
    End Sub
    Private cn_ As SqlConnection
    ''' <summary>
    ''' Returns the held connection, fetching a new one from GetConnection when it is missing or not
    ''' open. Every read of the property also clears all connection pools.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If

            If Not cn_.State = ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            SqlConnection.ClearAllPools()

            Return cn_
        End Get
        Set(ByVal value As SqlConnection)
            cn_ = value
        End Set
    End Property
    ''' <summary>
    ''' Marks a booking cancelled by setting status to 'c' rather than deleting it. Returns True
    ''' once the update runs. If it throws, the message is shown and the function falls through to
    ''' its default False, so the caller skips the log and the reload.
    ''' </summary>
    Public Function Cancel_appointment(ByVal doc_ref As String) As Boolean
        Try
            Dim str As String = "update  app_header set status = 'c' where doc_ref=@doc_ref;"

            Dim cmd As New SqlClient.SqlCommand(str, Connect)
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Function
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        ' Only a booking row, one with a non-empty doc_ref and a status other than 'p', can be
        ' cancelled, and only after a Yes confirmation. A successful cancel is logged and the
        ' salesperson's bookings are reloaded.
        If DataGridView1.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        Dim dr As DataGridViewRow = DataGridView1.SelectedRows(0)
        If mycon.IsNull(dr.Cells("doc_ref").Value, "") <> "" Then
            If mycon.IsNull(dr.Cells("status").Value, "") = "p" Then
                MsgBox("Can not cancel paid appointment!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If MsgBox("Do you want to cancel selected appointment?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then


                Dim _doc_ref As String = mycon.IsNull(dr.Cells("doc_ref").Value, "")
                If Cancel_appointment(_doc_ref) Then
                    Code.User_Log(Connect, Code.User_Logs.Cancel_Appointment, _doc_ref)

                    load_employee_appointment(Usr_reseller1.SelectedItem("code"), sender)
                End If
            End If


        End If
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick

    End Sub

    ''' <summary>
    ''' Paid bookings (status 'p') are painted red; every other row, free slots included, gets light
    ''' goldenrod yellow.
    ''' </summary>
    Private Sub DataGridView1_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles DataGridView1.RowPrePaint
        If e.RowIndex >= 0 Then
            Dim _status = mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("status").Value, "")
            If _status = "p" Then
                DataGridView1.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.Red
            Else
                DataGridView1.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.FromName(KnownColor.LightGoldenrodYellow.ToString)
            End If
        End If

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Me.Close()
    End Sub

    Private Sub frm_reservation_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' The time column's width is reset only after the first grid load has created
        ' dst_appoints.
        If Not IsNothing(dst_appoints) Then

            DataGridView1.Columns("time").Width = 60

        End If
    End Sub

    Private mousedown As Boolean
    Private downlocation As Point
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Setting DialogResult closes a form shown with ShowDialog, so the form returns OK only
        ' when a row is selected; otherwise it stays open.
        If DataGridView1.SelectedRows.Count > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
        start_loading = False

    End Sub

    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        ' The cancel button is turned off first and enabled again only for booked rows, since
        ' merged free slots have no doc_ref.
        btn_cancel.Enabled = False
        If DataGridView1.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        Dim dr As DataGridViewRow = DataGridView1.SelectedRows(0)
        If mycon.IsNull(dr.Cells("doc_ref").Value, "") <> "" Then
            btn_cancel.Enabled = True
        End If
    End Sub
End Class
