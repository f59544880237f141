' Shows a laboratory work list of open job orders and, for the selected job, its history of
' operation steps, and lets the user start, close or delete steps. Load_Jobs fills the job grid
' from filters (employee, job number, file number, waiting/selected status) and always empties the
' history grid first; selecting a job row then fills the history grid through Load_history. Start,
' close and delete each write to lab_job_order_status and then reload the relevant grid. The
' Loaded flag keeps the filter change handlers from querying until the form's Load handler has
' filled the employee list and applied permissions.
Imports System.Data.SqlClient

Public Class frm_lab_job_list
    Private cn_ As SqlConnection
    ''' <summary>
    ''' Hands back the shared connection, replacing it with a fresh one from Code.GetConnection
    ''' whenever it is missing or not open, so callers can execute commands without opening it. Each
    ''' access also clears every connection pool in the process.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = Code.GetConnection(60)
            End If
            If Not cn_.State = ConnectionState.Open Then
                cn_ = Code.GetConnection(60)
            End If

            SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal Value As SqlConnection)
            cn_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Builds the job query from the current filter controls, runs it on Connect and binds the
    ''' result to dg_job_orders. Only jobs whose status is 'O' or 'P' are listed, and a null status
    ''' counts as 'O'.
    ''' </summary>
    Public Sub Load_Jobs()
        Try

            ' An empty doc_ref matches only history rows with an empty reference, which resets the
            ' history grid until a job row is picked again.
            Load_history("")
            Dim sql As String = "select doc_ref,job_ref, doc_date, cust_name, file_no, doctor_name, patient_name, patient_gender, descr  from lab_job_order_master  "
            sql &= " where isnull(lab_job_order_master.status,'O') in ('O','P')  "
            ' The "All" entry added by load_employee has value 0, so choosing it drops the
            ' employee filter.
            If cmb_employee.SelectedValue = 0 Then
            Else
                sql &= " and emp_code=@emp_code "
            End If
            If txt_job_no.Text <> "" Then
                sql &= " and lab_job_order_master.job_ref like '%' + @job_no + '%'"
            End If
            ' A file number search overrides the status filter: the cmb_status choice is applied
            ' only while the file number box is empty.
            If txt_file_no.Text <> "" Then
                sql &= " and lab_job_order_master.file_no like '%' + @file_no + '%'"
            Else
                ' Index 1 keeps jobs with no pending ('P' or null) status row, meaning jobs not
                ' yet worked on. Index 2 keeps jobs that have at least one. Any other index adds
                ' no condition.
                Select Case cmb_status.SelectedIndex
                    Case 1 'in wait
                        sql &= " and doc_ref  not in (select doc_ref from lab_job_order_status where isnull(lab_job_order_status.status,'P')='P' ) "

                    Case 2 ' selected

                        sql &= " and doc_ref  in (select doc_ref from lab_job_order_status where isnull(lab_job_order_status.status,'P')='P')  "


                End Select
            End If

            Dim cmd As New SqlCommand(sql, Connect)
            ' All three parameters are always added, even when the SQL does not reference them.
            cmd.Parameters.AddWithValue("@emp_code", Convert.ToString(cmb_employee.SelectedValue))
            cmd.Parameters.AddWithValue("@job_no", txt_job_no.Text)
            cmd.Parameters.AddWithValue("@file_no", txt_file_no.Text)
            Dim dt_ As New DataTable
            dt_.Load(cmd.ExecuteReader)
            dg_job_orders.DataSource = dt_
            ' doc_ref is kept in the grid but hidden, because the start, delete and history code
            ' read it from the current row.
            dg_job_orders.Columns("doc_ref").Visible = False
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the operation steps of one job into dg_history. Steps are joined to their user, status
    ''' name and operation, and to a deletion record if one exists. The deletion columns feed
    ''' dg_history_CellClick.
    ''' </summary>
    Public Sub Load_history(ByVal doc_ref As String)
        Try
            Dim sql As String = " SELECT    lab_job_order_status.status, lab_job_order_status.doc_ref, lab_job_order_status.trn, UserMast_1.User_Name, lab_job_order_status.operation_path AS name,  lab_job_order_status.start_time, lab_job_order_status.closed_time, lab_job_order_status.descr, lab_operation_status_master.status_name, UserMast.User_Name AS delete_user, lab_operation_deleted.createdatetme AS delete_time, lab_operation_deleted.deleted_reason FROM            UserMast INNER JOIN  lab_operation_deleted ON UserMast.User_Id = lab_operation_deleted.user_id RIGHT OUTER JOIN   lab_job_order_status ON lab_operation_deleted.trn = lab_job_order_status.trn LEFT OUTER JOIN  lab_operation_status_master ON lab_job_order_status.status_id = lab_operation_status_master.status_id LEFT OUTER JOIN  UserMast AS UserMast_1 ON lab_job_order_status.emp_code = UserMast_1.User_Id LEFT OUTER JOIN  lab_operation_master ON lab_job_order_status.operation_code = lab_operation_master.code   "
            sql &= " where lab_job_order_status.doc_ref =@doc_ref"
            ' Unchecked shows only pending ('P' or null) steps, which hides deleted ('D') steps.
            ' Checked shows every step.
            If chk_deleted_jobs.Checked = True Then

            Else
                sql &= " and isnull(lab_job_order_status.status,'P')='P' "
            End If

            sql &= ""
            Dim cmd As New SqlCommand(sql, Connect)
            cmd.Parameters.AddWithValue("@doc_ref", If(doc_ref, ""))
            Dim dt_ As New DataTable
            dt_.Load(cmd.ExecuteReader)
            dg_history.DataSource = dt_
            ' These columns stay hidden but must remain in the grid, because the selection, close,
            ' delete and cell click handlers read them by name.
            dg_history.Columns("trn").Visible = False
            dg_history.Columns("doc_ref").Visible = False
            dg_history.Columns("status").Visible = False
            dg_history.Columns("delete_user").Visible = False
            dg_history.Columns("delete_time").Visible = False
            dg_history.Columns("deleted_reason").Visible = False
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Property Loaded As Boolean = False
    ''' <summary>
    ''' Fills the employee combo from usermast on its own short-lived connection. An "All" row with
    ''' id "0" is appended after the real users.
    ''' </summary>
    Public Sub load_employee()
        Try

            Dim cn As SqlConnection = Code.GetConnection(60)
            Dim sql As String = "select user_id,user_name from usermast;"
            Dim cmd_ As New SqlCommand(sql, cn)
            Dim dt_ As New DataTable

            dt_.Load(cmd_.ExecuteReader)
            dt_.Rows.Add("0", "All")
            cmb_employee.DataSource = dt_
            cmb_employee.DisplayMember = "user_name"
            cmb_employee.ValueMember = "user_id"
            cn.Close()
            cn.Dispose()
            cmd_.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Order matters here. Permissions and the current user are applied while Loaded is still
    ''' False, so the change handlers fired by these assignments return early. Setting cmb_status
    ''' after Loaded is True fires its handler, which reloads jobs with the "in wait" filter.
    ''' </summary>
    Private Sub frm_lab_job_list_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Jobs()
        load_employee()
        If Code.GetRights("see_other_emp_job", False) = True Then
            cmb_employee.Enabled = True
        Else
            cmb_employee.Enabled = False
        End If
        If Code.GetRights("delete_laborator_operation", False) = True Then
            btn_delete_job.Visible = True
        Else
            btn_delete_job.Visible = False
        End If
        cmb_employee.SelectedValue = Code.usr_id
        Loaded = True
        cmb_status.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' Asks for an operation in frm_lab_order_operation and, if confirmed, inserts a pending ('P')
    ''' step for the current job under the current user. The insert runs in its own transaction on a
    ''' dedicated connection.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btn_start_job.Click
        Dim doc_ref As DataGridViewRow = dg_job_orders.CurrentRow
        If IsNothing(doc_ref) Then Exit Sub
        Dim frm_ As New frm_lab_order_operation
        If frm_.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim cn_ As SqlConnection = Code.GetConnection(60)
            Dim cmd_ As SqlCommand = cn_.CreateCommand
            Dim tr_ As SqlTransaction
            Try

                tr_ = cn_.BeginTransaction("start_job_order_list")

                cmd_.Connection = cn_

                ' The command is created again after BeginTransaction so that it can be enrolled
                ' in tr_.
                cmd_ = cn_.CreateCommand
                cmd_.Transaction = tr_
                cmd_.Parameters.Clear()
                Dim sql_ As String
                sql_ &= " insert into lab_job_order_status (doc_ref, emp_code, operation_code, status, descr,status_id,operation_path) values (@doc_ref, @emp_code, @operation_code, @status, @descr,@status_id,@operation_path);"
                cmd_.CommandText = sql_
                cmd_.CommandType = CommandType.Text
                cmd_.Parameters.AddWithValue("@doc_ref", doc_ref.Cells("doc_ref").Value)
                cmd_.Parameters.AddWithValue("@emp_code", Code.usr_id)
                ' The step stores the selected tree node's Name as its operation code and its
                ' FullPath as the readable path that Load_history shows as "name".
                cmd_.Parameters.AddWithValue("@operation_code", frm_.TreeView1.SelectedNode.Name)
                cmd_.Parameters.AddWithValue("@status", "P")
                cmd_.Parameters.AddWithValue("@descr", frm_.TextBox1.Text)
                cmd_.Parameters.AddWithValue("@status_id", frm_.cmb_status.SelectedValue)
                cmd_.Parameters.AddWithValue("@operation_path", frm_.TreeView1.SelectedNode.FullPath)
                cmd_.ExecuteNonQuery()
                tr_.Commit()
                If Not IsNothing(cn_) AndAlso cn_.State = ConnectionState.Open Then
                    cn_.Close()

                    SqlConnection.ClearAllPools()

                End If
                cn_.Dispose()
                cmd_.Dispose()
                GC.Collect()
                ' Reloads the job list so that a job which now has a pending step moves between
                ' the "in wait" and "selected" views.
                Load_Jobs()

            Catch ex As Exception
                Try
                    tr_.Dispose()
                    Code.MsgBox(ex.Message, , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    GC.Collect()
                Catch ex2 As SqlException
                End Try

            Finally
                ' Disposing a SqlTransaction that was never committed rolls it back, so a failed
                ' insert leaves no partial row.
                If Not IsNothing(tr_) Then tr_.Dispose()

                GC.Collect()

            End Try
        End If
    End Sub

    Private Sub dg_job_orders_SelectionChanged(sender As Object, e As EventArgs) Handles dg_job_orders.SelectionChanged
        If Loaded = False Then Exit Sub
        If IsNothing(dg_job_orders.CurrentRow) Then Exit Sub
        ' The hidden doc_ref cell of the chosen job selects which history is shown.
        Load_history(dg_job_orders.CurrentRow.Cells("doc_ref").Value)
    End Sub

    Private Sub cmb_employee_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_employee.SelectedIndexChanged
        If Loaded = False Then Exit Sub
        ' With "All" chosen (value 0) no single employee is selected, so starting a job is
        ' disabled.
        If cmb_employee.SelectedValue = 0 Then
            btn_start_job.Enabled = False
        Else
            btn_start_job.Enabled = True
        End If
        Load_Jobs()
    End Sub

    Private Sub cmb_status_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_status.SelectedIndexChanged
        If Loaded = False Then Exit Sub
        Load_Jobs()
    End Sub

    Private Sub dg_job_orders_SizeChanged(sender As Object, e As EventArgs) Handles dg_job_orders.SizeChanged

    End Sub

    Private Sub dg_job_orders_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg_job_orders.CellClick
        ' SelectionChanged does not fire when the user clicks the row that is already current, so
        ' a click forces the history to reload.
        dg_job_orders_SelectionChanged(sender, New System.EventArgs)
    End Sub

    Private Sub txt_file_no_TextChanged(sender As Object, e As EventArgs) Handles txt_file_no.TextChanged
        If Loaded = False Then Exit Sub
        Load_Jobs()
    End Sub

    ''' <summary>
    ''' After confirmation, stamps the current server time as closed_time on the selected history
    ''' step, identified by its hidden trn, inside a transaction. The step's job history is then
    ''' reloaded.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Dim doc_ref As DataGridViewRow = dg_history.CurrentRow
        If IsNothing(doc_ref) Then Exit Sub
        If Code.MsgBox("are you sure want to close selected operations ?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then

            Dim cn_ As SqlConnection = Code.GetConnection(60)
            Dim cmd_ As SqlCommand = cn_.CreateCommand
            Dim tr_ As SqlTransaction
            Try

                tr_ = cn_.BeginTransaction("start_job_order_list")

                cmd_.Connection = cn_

                cmd_ = cn_.CreateCommand
                cmd_.Transaction = tr_
                cmd_.Parameters.Clear()
                Dim sql_ As String
                sql_ &= " update  lab_job_order_status set closed_time=getdate() where trn=@trn;"
                cmd_.CommandText = sql_
                cmd_.CommandType = CommandType.Text
                cmd_.Parameters.AddWithValue("@trn", doc_ref.Cells("trn").Value)

                cmd_.ExecuteNonQuery()
                tr_.Commit()
                If Not IsNothing(cn_) Then
                    If cn_.State = ConnectionState.Open Then
                        cn_.Close()

                        SqlConnection.ClearAllPools()

                    End If
                End If
                cn_.Dispose()
                cmd_.Dispose()
                GC.Collect()
                Load_history(doc_ref.Cells("doc_ref").Value)

            Catch ex As Exception
                Try
                    tr_.Dispose()
                    Code.MsgBox(ex.Message, , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    GC.Collect()
                Catch ex2 As SqlException
                End Try

            Finally
                If Not IsNothing(tr_) Then tr_.Dispose()

                GC.Collect()

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Resets both buttons to enabled, then disables them according to the current step. A closed
    ''' step can still be deleted but not closed again. A deleted step allows neither action.
    ''' </summary>
    Private Sub dg_history_SelectionChanged(sender As Object, e As EventArgs) Handles dg_history.SelectionChanged
        btn_close.Enabled = True
        btn_close.BackColor = Color.Red
        btn_delete_job.Enabled = True
        If IsNothing(dg_history.CurrentRow) = False Then
            ' Only a real DateTime in closed_time counts as closed. A null value is swapped for a
            ' string first, so it fails the type test.
            If TypeOf (mycon.IsNull(dg_history.CurrentRow.Cells("closed_time").Value, "")) Is DateTime Then
                btn_close.Enabled = False
                btn_close.BackColor = Color.White
                btn_delete_job.Enabled = True
            End If
            If Convert.ToString(dg_history.CurrentRow.Cells("status").Value) = "D" Then
                ' This relabels only the grid cell for display. Nothing is written back to the
                ' database.
                dg_history.CurrentRow.Cells("status_name").Value = "Deleted"
                btn_close.Enabled = False
                btn_close.BackColor = Color.White
                btn_delete_job.Enabled = False
            End If
        End If

    End Sub

    Private Sub txt_job_no_TextChanged(sender As Object, e As EventArgs) Handles txt_job_no.TextChanged
        If Loaded = False Then Exit Sub
        Load_Jobs()
    End Sub

    ''' <summary>
    ''' Marks the selected step as deleted ('D') and records the deleting user in
    ''' lab_operation_deleted with an empty reason. Both statements run as one batch on Connect,
    ''' without a transaction.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles btn_delete_job.Click
        Try
            If IsNothing(dg_history.CurrentRow) = False Then
                If Code.MsgBox("are you sure want to delete selected job?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                    Dim sql As String
                    sql = "update lab_job_order_status set status='D' where trn=@trn"
                    sql &= " insert into lab_operation_deleted (trn, doc_ref, user_id, deleted_reason) values (@trn, @doc_ref, @user_id, @deleted_reason);"
                    Dim cmd_ As New SqlCommand(sql, Connect)
                    cmd_.Parameters.AddWithValue("@trn", dg_history.CurrentRow.Cells("trn").Value)
                    ' The job reference comes from the job grid, because the history grid only
                    ' ever holds steps of the current job.
                    cmd_.Parameters.AddWithValue("@doc_ref", dg_job_orders.CurrentRow.Cells("doc_ref").Value)
                    cmd_.Parameters.AddWithValue("@user_id", Code.usr_id)
                    cmd_.Parameters.AddWithValue("@deleted_reason", "")
                    cmd_.ExecuteNonQuery()
                    Load_history(dg_job_orders.CurrentRow.Cells("doc_ref").Value)
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub chk_deleted_jobs_CheckedChanged(sender As Object, e As EventArgs) Handles chk_deleted_jobs.CheckedChanged
        If Loaded = False Then Exit Sub
        ' The checkbox changes only the history filter, but this reloads the job list, which
        ' resets the history grid until a job row is selected.
        Load_Jobs()
    End Sub

    ''' <summary>
    ''' Clicking the status column of a deleted step shows who deleted it and when, read from the
    ''' hidden delete_user and delete_time columns.
    ''' </summary>
    Private Sub dg_history_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg_history.CellClick
        If IsNothing(dg_history.CurrentRow) = False Then
            If Convert.ToString(dg_history.CurrentRow.Cells("status").Value) = "D" Then
                If e.ColumnIndex = dg_history.Columns("status_name").Index Then
                    Dim msg_ As String = "This Operation Deleted By :" & dg_history.CurrentRow.Cells("delete_user").Value
                    msg_ &= vbCrLf & " On :" & dg_history.CurrentRow.Cells("delete_time").Value
                    Code.MsgBox(msg_, "Delete Information", MsgBoxStyle.Information, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If
            End If
        End If
    End Sub
End Class
