' Builds and shows a printable salary slip report for one pay period, optionally limited to one
' employee. Get_Sql turns the period picker and the employee box into a query, and Button1_Click
' fills a DataSet with that query's rows plus the company table and binds it to a Crystal report
' in a viewer window. The employee box is filled through the employee lookup dialog, opened by
' Button3 or by double-clicking the box.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO
Public Class pop_hr_slip_salary
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    Public Function Get_Sql() As String
        Dim Sql As String
        Dim dd As String
        Dim ddd As Date
        ' Joins only the month and year into a string such as "3/2024" and implicitly converts it
        ' to a Date, so the day chosen in the picker does not reach the filter.
        ddd = dt_period.Value.Month & "/" & dt_period.Value.Year
        dd = ddd.ToString


        ' Returns one row per allowance or deduction line of each employee's slip. The RIGHT OUTER
        ' JOIN keeps slips that have no such lines, leaving their allowance and deduction columns
        ' NULL. The CASE takes the line's name from the allowance or deduction master according to
        ' doc_type; any other doc_type gives NULL.
        Sql = "SELECT        HR_EMPLOYEE.Emp_no, hr_salary_header.salary_period, hr_slip_salary_details.pay_type, hr_slip_salary_details.pay_source, hr_slip_salary_details.cheque_ref,  " &
                         "                         hr_slip_salary_details.cheque_date, hr_slip_salary_details.basic_work_hrs, hr_slip_salary_details.basic_over_hrs, hr_slip_salary_details.total_work_hrs, hr_slip_salary_details.over_hrs,  " &
                         "                         hr_slip_salary_details.over_hrs_value, hr_slip_salary_details.basic_salary, hr_slip_salary_details.net_salary, (CASE WHEN hr_salary_allow_dedu.doc_type = 'ALLOWANCE' THEN   " &
                         "                            (SELECT        name   " &
                         "                              FROM            HR_ALLO_MASTER   " &
                         "                              WHERE        code = doc_code) WHEN hr_salary_allow_dedu.doc_type = 'DEDUCTION' THEN   " &
                         "                            (SELECT        name   " &
                         "                              FROM            HR_DEDUCT_MASTER   " &
                         "                              WHERE        code = doc_code) END) AS allowa_ded_name, hr_salary_allow_dedu.amt, hr_salary_allow_dedu.doc_type, hr_salary_allow_dedu.doc_code, HR_EMPLOYEE.FULLNAME,  " &
                         "                         hr_salary_header.doc_ref, hr_slip_salary_details.total_work_hrs_value, hr_slip_salary_details.total_allowance, hr_slip_salary_details.total_deduction, hr_slip_salary_details.pay,  " &
                         "                         hr_slip_salary_details.paid, hr_slip_salary_details.balance, hr_slip_salary_details.trn, hr_slip_salary_details.from_trn FROM            hr_salary_allow_dedu RIGHT OUTER JOIN  " &
                         "                         hr_salary_header INNER JOIN  " &
                         "                         hr_slip_salary_details ON hr_salary_header.doc_ref = hr_slip_salary_details.doc_ref INNER JOIN  " &
                         "                         HR_EMPLOYEE ON hr_slip_salary_details.emp_no = HR_EMPLOYEE.Emp_no ON hr_salary_allow_dedu.doc_ref = hr_slip_salary_details.doc_ref AND  " &
                         "                         hr_salary_allow_dedu.emp_no = hr_slip_salary_details.emp_no   "

        ' dd is parsed back to a Date and rewritten in GlobalDatedFromat to match salary_period.
        Sql = Sql & " where hr_salary_header.salary_period ='" & Format(CDate(dd), GlobalDatedFromat) & "'"
        ' With an empty employee box, the query returns every employee's slip for the period.
        If TextBox1.Text.Length > 0 Then
            ' Single quotes are doubled so that a quote in the typed employee number stays inside
            ' the string literal.
            Sql = Sql & " and hr_slip_salary_details.emp_no='" & TextBox1.Text.Replace("'", "''") & "'"
        End If

        Return Sql
    End Function
    Public Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim Sql = Get_Sql()
            Dim Conn As SqlConnection = GetConnection(60)
            Dim cmd As New SqlCommand(Sql, Conn)
            Dim da As New SqlDataAdapter(cmd)
            Dim ds As New System.Data.DataSet
            ' The table names "slipsalary" and "COMPANY_MASTER" are the names the report's data
            ' source is matched against.
            da.Fill(ds, "slipsalary")
            Sql = "select * from COMPANY_MASTER;"
            cmd = New SqlCommand(Sql, Conn)
            da = New SqlDataAdapter(cmd)
            da.Fill(ds, "COMPANY_MASTER")
            ' The connection is closed before the report is built, because both result sets are
            ' already held in the DataSet.
            If Not IsNothing(Conn) Then
                If Conn.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    Conn.Close()
                End If
                Conn.Dispose()
            End If
            cmd.Dispose()
            Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

            Dim Report_name As String
            ' Whatever the language id, the report file in the configured report folder is loaded
            ' when it exists, and the compiled-in rpt_slip_salary is used otherwise.
            If default_language_master_id <> 1 Then
                Report_name = mycon.con().Report_Path & "\rpt_slip_salary.rpt"
                If File.Exists(Report_name) Then
                    Report.Load(Report_name, OpenReportMethod.OpenReportByTempCopy)
                Else
                    Report = New rpt_slip_salary
                End If
            Else
                Report_name = mycon.con().Report_Path & "\rpt_slip_salary.rpt"
                If File.Exists(Report_name) Then
                    Report.Load(Report_name, OpenReportMethod.OpenReportByTempCopy)
                Else
                    Report = New rpt_slip_salary
                End If
            End If

            Report.SetDataSource(ds)
            Dim R As New frmReports_Viewer
            R.CrystalReportViewer1.ReportSource = Report
            ' Passes Default_Currency_Decimal to the report's "curr" parameter; the report must
            ' define that parameter or this call throws.
            Report.SetParameterValue("curr", Default_Currency_Decimal)
            R.Show()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub TextBox1_DoubleClick(sender As Object, e As EventArgs) Handles TextBox1.DoubleClick
        ' Double-clicking the box opens the same employee lookup as Button3.
        Button3_Click(sender, New System.EventArgs)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim F As New pop_find_employee
        If F.ShowDialog = DialogResult.OK Then
            ' Reads the first selected row of the lookup grid; only the emp_no in TextBox1 feeds
            ' the query, while TextBox2 just shows the name.
            TextBox1.Text = F.DataGridView1.SelectedRows(0).Cells("emp_no").Value
            TextBox2.Text = F.DataGridView1.SelectedRows(0).Cells("fullname").Value
        End If
    End Sub
End Class
