Imports System.Data.SqlClient
Public Class frm_open_reservation
    ''' <summary>
    ''' Backing field for Connect; the getter replaces it whenever it is Nothing or not open, so
    ''' callers always receive an open connection.
    ''' </summary>
    Private cn_ As SqlConnection
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If Not cn_.State = ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            ' Runs on every access, so each query in this form clears the client's connection
            ' pools before it executes.
            SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal value As SqlConnection)
            cn_ = value
        End Set
    End Property
    ''' <summary>
    ''' Fills the employee combo from Sales_Repr and appends a synthetic row with code "0" shown as
    ''' "All". Load_Appointments treats that value as "no rep filter".
    ''' </summary>
    Sub Load_All_Employee()
        Try

            Dim SQL As String
            SQL = "select code,name from Sales_Repr ;"
            Dim Cmd As New SqlCommand(SQL, Connect)
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter(Cmd)
            da.Fill(ds, "emp")
            ' The values follow the select order (code, name), so "0" lands in code and "All" in
            ' name.
            ds.Tables(0).Rows.Add("0", "All")
            cmb_employee.DataSource = ds.Tables(0)
            cmb_employee.DisplayMember = "name"
            cmb_employee.ValueMember = "code"
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Stays False until the employees are bound, so the SelectedIndexChanged events raised during
    ''' binding do not run an appointment query.
    ''' </summary>
    Dim isloaded As Boolean

    Private Sub frm_open_reservation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_All_Employee()
        isloaded = True
        ' Selecting the "All" row can raise SelectedIndexChanged, which loads the appointments for
        ' the first time now that isloaded is True.
        cmb_employee.SelectedValue = "0"
    End Sub
    ''' <summary>
    ''' Builds the SQL IN list from the status check boxes. Each checked box adds its code after a
    ''' comma, so with Open and Paid checked the result is ('','O','P'). The leading quoted entry
    ''' keeps the list valid when nothing is checked.
    ''' </summary>
    Function GetStatus() As String
        Dim sts As String = "''"
        ' Every control in GroupBox1 is cast to CheckBox, so any other control type placed there
        ' throws here.
        For Each chk As CheckBox In GroupBox1.Controls
            If chk.Checked Then

                Select Case chk.Name
                    Case chk_open.Name
                        sts &= ",'O'"
                    Case chk_paid.Name
                        sts &= ",'P'"
                    Case chk_Canceled.Name
                        sts &= ",'C'"
                End Select
            End If
        Next
        Return "(" & sts & ")"

    End Function
    ''' <summary>
    ''' Queries one day's appointments, joined to rep and customer names, and binds the result to
    ''' the grid. It does nothing before the form has loaded.
    ''' </summary>
    Sub Load_Appointments()
        Try
            If isloaded Then


                Dim slq As String
                slq = "SELECT  Sales_Repr.Name as sales_man, cust_master.NAME AS customer, app_header.doc_ref, app_header.app_date, app_header.cust_code, app_header.sales_rep_code, app_header.start_app_tm as Time,app_header.bill_no,app_header.status,app_header.branch_code" &
 " FROM  app_header INNER JOIN  " &
" Sales_Repr ON app_header.sales_rep_code = Sales_Repr.Code INNER JOIN  " &
" cust_master ON app_header.cust_code = cust_master.CODE    "
                ' The picker value is cut to the start of its day before it is bound, so only
                ' appointments stored on that day are matched.
                slq &= " where app_header.app_date = @app_date"
                If cmb_employee.SelectedValue <> "0" Then
                    slq &= " and app_header.sales_rep_code = @sales_rep_code"
                End If
                ' The status list is concatenated into the query text, while the date and rep are
                ' passed as parameters.
                slq &= " and app_header.status in   " & GetStatus()

                Dim Cmd As New SqlCommand(slq, Connect)
                If cmb_employee.SelectedValue <> "0" Then
                    Cmd.Parameters.AddWithValue("@sales_rep_code", "" & cmb_employee.SelectedValue)
                End If
                DateCultureHelper.AddDateParameter(Cmd, "@app_date", DateCultureHelper.StartOfDay(DateTimePicker1.Value))
                Dim ds As New DataSet
                Dim da As New SqlDataAdapter(Cmd)
                da.Fill(ds, "app")
                DataGridView1.DataSource = ds
                DataGridView1.DataMember = "app"
                ' The hidden columns stay in the data source, so other code can still read the
                ' rep, date and customer codes from the selected row.
                DataGridView1.Columns("Time").DefaultCellStyle.Format = "HH:mm"
                DataGridView1.Columns("sales_rep_code").Visible = False
                DataGridView1.Columns("app_date").Visible = False
                DataGridView1.Columns("cust_code").Visible = False
            End If

        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Handles both the date change and the employee change, so either one reloads the grid.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged, cmb_employee.SelectedIndexChanged
        If isloaded Then Load_Appointments()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The dialog closes with OK only when a row is selected; otherwise the click has no
        ' effect.
        If DataGridView1.SelectedRows.Count > 0 Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    ''' <summary>
    ''' Returns True after the update runs. On an exception it shows the error and returns the
    ''' Boolean default, False.
    ''' </summary>
    Function Cancel_appointment(doc_ref As String) As Boolean
        Try
            Dim sql = "update  app_header set status = 'c' where doc_ref=@doc_ref;"
            Dim cmd As New SqlCommand(sql, Connect)
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.ExecuteNonQuery()
            Return True

        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        Dim row = DataGridView1.SelectedRows(0)
        If mycon.IsNull(row.Cells("doc_ref").Value, "") = "" Then Exit Sub
        ' Paid appointments are refused before the confirmation prompt, so they are never updated.
        If mycon.IsNull(row.Cells("status").Value, "") = "p" Then
            MsgBox("Can not cancel paid appointment!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If MsgBox("Do you want to cancel selected appointment?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
            Dim doc_ref As String = mycon.IsNull(row.Cells("doc_ref").Value, "")
            ' The cancellation is logged only if the update succeeded.
            If Cancel_appointment(doc_ref) Then
                User_Log(Connect, User_Logs.Cancel_Appointment, doc_ref)
            End If

        End If
    End Sub

    Private Sub chk_open_CheckedChanged(sender As Object, e As EventArgs) Handles chk_open.CheckedChanged, chk_paid.CheckedChanged, chk_Canceled.CheckedChanged
        ' Load_Appointments checks isloaded itself, so check-state changes before the form loads
        ' run no query.
        Load_Appointments()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Try

            Dim f As New frm_appointment_report
            ' Opened with Show rather than as a dialog, so the report form stays open alongside
            ' this one.
            f.Show()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
