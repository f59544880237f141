' Shows a patient's past check-out records as a stack of history controls in a flow panel and
' writes edited or new records back to the database. On load, a system parameter sets the hour
' limit after which records turn read-only. Load_history then fetches check-outs and their teeth
' notes in one batch and builds one control per check-out. The add button appends a blank control
' tied to the current doc_ref, and the save button passes each changed control to SaveDocument,
' which upserts the check-out row and rewrites its teeth rows in one transaction. Panel add and
' remove events renumber the controls, and resizing keeps their widths matched.
Imports System.Data.SqlClient


Public Class frm_dental_patient_check_out
    Inherits MyFrmStyle

    ''' <summary>
    ''' Begun, committed and disposed within a single SaveDocument call; it is not reused across
    ''' calls.
    ''' </summary>
    Private doc_Transactions As SqlTransaction
    Public Property patient_code As String
    Public Property doc_ref As String
    Public Property branch_code As String

    Private cn_ As SqlConnection

    Public Property Loaded As Boolean = False
    Public Property PatientCheckoutTime As Integer
    ''' <summary>
    ''' Returns the cached connection, replacing it through GetConnection(60) when it is Nothing or
    ''' not open; ClearAllPools runs on every read.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If

            SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal value As SqlConnection)
            cn_ = value
        End Set
    End Property

    Public Sub Load_history()
        Try
            ' A two-statement batch sharing @patient_code. Table 0 holds check-outs with the
            ' doctor's name and LastCheckHours, the whole hours since the stamp. Table 1 holds the
            ' teeth rows for every appointment of the patient.
            Dim SQL As String = "SELECT  cl_patient_check_out.id,cl_appointment_master.doc_ref,cl_patient_check_out.doctor_plane,cl_patient_check_out.patient_complain,cl_patient_check_out.doctor_plane,cl_patient_check_out.stampdatetime ,cl_appointment_master.patient_code,cl_appointment_master.doc_date, UserMast.User_Name as dr_name,(DATEDIFF(HOUR,  cl_patient_check_out.stampdatetime,getdate())) AS LastCheckHours,cl_patient_check_out.doctor_id  FROM     cl_patient_check_out INNER JOIN cl_appointment_master ON cl_patient_check_out.doc_ref = cl_appointment_master.doc_ref INNER JOIN  UserMast ON cl_patient_check_out.doctor_id = UserMast.User_Id where cl_appointment_master.patient_code=@patient_code;"
            SQL &= "select teeth_name as teethname,note,doc_ref from cl_patient_teeth where doc_ref in ( SELECT cl_appointment_master.doc_ref  FROM   cl_appointment_master  where cl_appointment_master.patient_code=@patient_code) "
            Dim cmd As SqlClient.SqlCommand
            Dim dt As New DataSet
            Dim da As SqlDataAdapter
            cmd = New SqlClient.SqlCommand(SQL, Connect)
            ' A Nothing patient_code is sent as an empty string.
            cmd.Parameters.AddWithValue("@patient_code", If(patient_code, ""))
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
            cmd.Dispose()


            ' Sorted ascending by stamp, so the oldest check-out is added to the panel first.
            For Each r As DataRow In dt.Tables(0).Select("", "stampdatetime")
                Dim UcUserControl1 As New usr_patient_history_record()

                With UcUserControl1
                    .ID = r("id")
                    .txt_complain.Text = r("patient_complain")
                    .txt_plane.Text = r("doctor_plane")
                    .lbl_doctor_name.Text = r("dr_name")
                    .lbl_time.Text = r("stampdatetime")
                    .lbl_appointment.Text = r("doc_ref")
                    ' Teeth rows are matched to this check-out by doc_ref; the copied table stored
                    ' in the Tag is what SaveDocument later writes back.
                    Dim teet() As DataRow = dt.Tables(1).Select("doc_ref='" & r("doc_ref") & "'")

                    If teet.Length > 0 Then
                        Dim _dt As DataTable = teet.CopyToDataTable()
                        UcUserControl1.btn_procedure.Tag = _dt
                    End If
                    ' A 24-hour limit locks a record stamped 30 hours ago (30 > 24) but leaves one
                    ' at exactly 24 hours editable; a null hour count is treated as 0.
                    If mycon.IsNull(r("LastCheckHours"), 0) > PatientCheckoutTime Then
                        .txt_complain.ReadOnly = True
                        .txt_plane.ReadOnly = True
                        .btn_delete.Enabled = False
                    End If
                    ' Records written by another doctor than usr_id are locked the same way,
                    ' whatever their age.
                    If r("doctor_id") <> usr_id Then
                        .txt_complain.ReadOnly = True
                        .txt_plane.ReadOnly = True
                        .btn_delete.Enabled = False
                    End If
                End With
                UcUserControl1.Width = FlowLayoutPanel1.Width - 25
                FlowLayoutPanel1.Controls.Add(UcUserControl1)

                UcUserControl1.Loaded = True
            Next

        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try

    End Sub

    Private Sub frm_dental_patient_history_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The limit is in hours, and it defaults to 24 when the parameter is null. It must be set
        ' before Load_history, which compares against it.
        PatientCheckoutTime = mycon.IsNull(get_system_parameter_value("patientcheckouttime"), 24)
        Load_history()

        Loaded = True
    End Sub
    Public Sub SetTeethNames(dt As DataTable)

    End Sub
    Public Sub Fill_History()


    End Sub

    Public Function SaveDocument(c As usr_patient_history_record) As Boolean

        Dim cn As SqlConnection = Connect
        Dim cmd As SqlCommand = cn.CreateCommand
        Try
            ' Every statement below runs under this transaction, so the check-out row and its
            ' teeth rows are committed together or not at all.
            doc_Transactions = cn.BeginTransaction

            cmd.Connection = cn
            ' The command is recreated here, and this second command carries the transaction for
            ' all later statements.
            cmd = cn.CreateCommand
            cmd.Transaction = doc_Transactions

            ' The batch counts rows with this id and branch. At 0 it inserts a new row, stamps
            ' dr_checked_out on the appointment only if it is still null, and returns the new
            ' identity in @id. Otherwise it updates only the complaint and plan text.
            Dim SQL As String = "declare @counter int ;"
            SQL = SQL & " set @counter = (select count(doc_ref) from cl_patient_check_out where id=@id and branch_code=@branch_code) "
            SQL = SQL & " if @counter = 0 begin "
            SQL = SQL & " insert into cl_patient_check_out (doc_ref, branch_code,doctor_id, patient_complain,doctor_plane ) values (@doc_ref, @branch_code, @doctor_id, @patient_complain,@doctor_plane)"
            SQL = SQL & " update  cl_appointment_master set dr_checked_out=getdate() where doc_ref=@doc_ref and branch_code=@branch_code and dr_checked_out is null;"
            SQL = SQL & " set @id = (select SCOPE_IDENTITY()) ; "
            SQL = SQL & " end  "
            SQL = SQL & " if @counter > 0 begin "
            SQL = SQL & " update  cl_patient_check_out  set  patient_complain=@patient_complain,doctor_plane=@doctor_plane    where id=@id and  branch_code=@branch_code"
            SQL = SQL & " end  "
            cmd.Parameters.Clear()
            cmd.CommandText = SQL
            cmd.CommandType = CommandType.Text

            ' The value given here is replaced on the next line by the control's ID. The
            ' InputOutput direction lets SCOPE_IDENTITY flow back after an insert.
            cmd.Parameters.AddWithValue("@id", SqlDbType.Int).Direction = ParameterDirection.InputOutput
            cmd.Parameters("@id").Value = c.ID

            cmd.Parameters.AddWithValue("@doc_ref", c.lbl_appointment.Text)
            cmd.Parameters.AddWithValue("@branch_code", branch_code)
            cmd.Parameters.AddWithValue("@patient_complain", c.txt_complain.Text)
            cmd.Parameters.AddWithValue("@doctor_plane", c.txt_plane.Text)
            cmd.Parameters.AddWithValue("@doctor_id", usr_id)
            cmd.ExecuteNonQuery()
            ' After an insert this holds the new identity, and after an update the same id; the
            ' teeth statements below key on it.
            c.ID = cmd.Parameters("@id").Value
            ' make the teeth

            SQL = "delete from cl_patient_teeth where id=@id and branch_code=@branch_code;"
            ' The teeth rows for this id are deleted, then reinserted from the Tag table, so the
            ' stored set mirrors that table exactly.
            cmd.Parameters.Clear()
            cmd.CommandText = SQL
            cmd.CommandType = CommandType.Text

            cmd.Parameters.AddWithValue("@id", c.ID)
            cmd.Parameters.AddWithValue("@branch_code", branch_code)
            cmd.ExecuteNonQuery()

            If Not IsNothing(c.btn_procedure.Tag) Then
                ' Rows use the column names teethname and note, matching the alias in
                ' Load_history's second query.
                For Each c1 As DataRow In c.btn_procedure.Tag.rows
                    SQL = " insert into cl_patient_teeth (doc_ref, branch_code, teeth_name, note,id) values (@doc_ref, @branch_code, @teeth_name, @note,@id) ;"
                    cmd.Parameters.Clear()
                    cmd.CommandText = SQL
                    cmd.CommandType = CommandType.Text

                    cmd.Parameters.AddWithValue("@doc_ref", c.lbl_appointment.Text)
                    cmd.Parameters.AddWithValue("@id", c.ID)
                    cmd.Parameters.AddWithValue("@branch_code", branch_code)
                    cmd.Parameters.AddWithValue("@teeth_name", c1("teethname"))
                    cmd.Parameters.AddWithValue("@note", c1("note"))
                    cmd.ExecuteNonQuery()
                Next

            End If
            doc_Transactions.Commit()
            Return True
        Catch ex As Exception
            ' On failure the transaction is disposed without a commit and the error is shown; the
            ' function then returns False, its default.
            Try
                doc_Transactions.Dispose()
                MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch ex2 As SqlException

            End Try
        Finally
            ' The connection is closed and disposed on every call, so the next read of Connect
            ' opens a new one.
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                    SqlConnection.ClearAllPools()
                End If
            End If

            cn.Dispose()
            cmd.Dispose()

            GC.Collect()
            If Not IsNothing(doc_Transactions) Then
                doc_Transactions.Dispose()
            End If

            GC.Collect()
        End Try

    End Function

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click


        ' Only controls flagged Changed are saved; after the first save that succeeds, the message
        ' is shown and the form closes.
        For Each c As usr_patient_history_record In FlowLayoutPanel1.Controls

            If c.Changed = True Then
                If SaveDocument(c) Then
                    MsgBox("Data Saved", "", MsgBoxStyle.OkOnly, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)

                    Close()
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Records added after this carry an empty appointment reference.
    ''' </summary>
    Public Sub Clear_For_New()
        doc_ref = ""

    End Sub
    ''' <summary>
    ''' The new blank record is bound to the form's current doc_ref; adding it fires ControlAdded,
    ''' which renumbers every record.
    ''' </summary>
    Private Sub Button4_Click_1(sender As Object, e As EventArgs) Handles Button4.Click
        Dim UcUserControl1 As New usr_patient_history_record()

        With UcUserControl1
            .lbl_appointment.Text = doc_ref
        End With
        UcUserControl1.Width = FlowLayoutPanel1.Width - 25

        FlowLayoutPanel1.Controls.Add(UcUserControl1)
        FlowLayoutPanel1.ScrollControlIntoView(UcUserControl1)
        UcUserControl1.Loaded = True


    End Sub


    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs)
        Fill_History()

    End Sub

    Private Sub FlowLayoutPanel1_SizeChanged(sender As Object, e As EventArgs) Handles FlowLayoutPanel1.SizeChanged
        ' The same 25-pixel margin used when controls are created is reapplied to all of them.
        For Each uc As UserControl In FlowLayoutPanel1.Controls
            uc.Width = FlowLayoutPanel1.Width - 25
        Next

    End Sub
    Private Sub FlowLayoutPanel1_ControlAdded(sender As Object, e As ControlEventArgs) Handles FlowLayoutPanel1.ControlAdded
        ReID_Records()
    End Sub

    ''' <summary>
    ''' Labels run from 1 to n in panel order; removing the second of three makes the third show 2.
    ''' The cast expects every panel child to be a usr_patient_history_record.
    ''' </summary>
    Public Sub ReID_Records()
        For i As Integer = 0 To FlowLayoutPanel1.Controls.Count - 1
            Dim uc As usr_patient_history_record = FlowLayoutPanel1.Controls(i)
            uc.lbl_id.Text = i + 1

        Next
    End Sub

    Private Sub FlowLayoutPanel1_ControlRemoved(sender As Object, e As ControlEventArgs) Handles FlowLayoutPanel1.ControlRemoved
        ReID_Records()
    End Sub
End Class
