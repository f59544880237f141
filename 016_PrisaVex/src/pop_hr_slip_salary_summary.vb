''' <summary>
''' Builds and shows a salary slip summary report for a range of months, optionally limited to one
''' employee. Get_Sql produces a two-statement batch: the first returns slip salary lines joined to
''' their headers and employees, and the second returns each employee's allowance and deduction
''' amounts with names looked up by type. Button1_Click runs that batch into one DataSet, renames
''' the two result tables, adds company details from a second query, and binds the lot to a Crystal
''' report shown in a viewer form. The employee number box is filled through a search dialog, opened
''' by Button3 or by double-clicking the box.
''' </summary>
Public Class pop_hr_slip_salary_summary

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Returns two SELECT statements joined by a semicolon, so a single fill yields two result
    ''' tables in statement order, and Button1_Click relies on that order.
    ''' </summary>
    Public Function Get_Sql() As String
        Dim xsalary_from_period As String
        Dim xsalary_to_period As String
        Dim mysql As String
        ' Only the month and year are kept: they are joined as "M/YYYY" and parsed by CDate, so
        ' the chosen day is dropped. In a month-first culture, picking 15 March 2024 gives the
        ' value for 1 March 2024.
        xsalary_from_period = CDate(dt_from_period.Value.Month & "/" & dt_from_period.Value.Year).ToString()
        xsalary_to_period = CDate(dt_to_period.Value.Month & "/" & dt_to_period.Value.Year).ToString()
        mysql += " SELECT        dbo.HR_EMPLOYEE.Emp_no, dbo.hr_salary_header.salary_period, dbo.hr_slip_salary_details.pay_type, dbo.hr_slip_salary_details.pay_source, dbo.hr_slip_salary_details.cheque_ref,                           dbo.hr_slip_salary_details.cheque_date, dbo.hr_slip_salary_details.basic_work_hrs, dbo.hr_slip_salary_details.basic_over_hrs, dbo.hr_slip_salary_details.total_work_hrs, dbo.hr_slip_salary_details.over_hrs,                           dbo.hr_slip_salary_details.over_hrs_value, dbo.hr_slip_salary_details.basic_salary, dbo.hr_slip_salary_details.net_salary, dbo.HR_EMPLOYEE.FULLNAME, dbo.hr_salary_header.doc_ref,                           dbo.hr_slip_salary_details.total_work_hrs_value, dbo.hr_slip_salary_details.total_allowance, dbo.hr_slip_salary_details.total_deduction, dbo.hr_slip_salary_details.pay, dbo.hr_slip_salary_details.paid,                           dbo.hr_slip_salary_details.balance, dbo.hr_slip_salary_details.trn, dbo.hr_slip_salary_details.from_trn FROM            dbo.hr_salary_header INNER JOIN                          dbo.hr_slip_salary_details ON dbo.hr_salary_header.doc_ref = dbo.hr_slip_salary_details.doc_ref INNER JOIN                          dbo.HR_EMPLOYEE ON dbo.hr_slip_salary_details.emp_no = dbo.HR_EMPLOYEE.Emp_no "
        ' The BETWEEN is inclusive at both ends, and both bounds are first-of-month dates. For
        ' example, January to March matches periods that convert to 1 January through 1 March.
        mysql += " where convert(datetime,hr_salary_header.salary_period) between  '" & Format(CDate(xsalary_from_period), GlobalDatedFromat) & "' and '" & Format(CDate(xsalary_to_period), GlobalDatedFromat) & "'"
        ' The filter is added only when the box has text. Single quotes are doubled so that a
        ' quote typed in the number stays inside the SQL literal.
        If TextBox1.Text.Length > 0 Then mysql += " and hr_slip_salary_details.emp_no='" & TextBox1.Text.Replace("'", "''") & "'"

        ' The RIGHT OUTER JOIN keeps every salary detail row even when there is no allowance or
        ' deduction, leaving amt, doc_type and doc_code null. The CASE reads the name from the
        ' allowance or deduction master by doc_type and yields null for any other type.
        mysql += ";SELECT         HR_EMPLOYEE.Emp_no, hr_salary_header.salary_period, (CASE WHEN hr_salary_allow_dedu.doc_type = 'ALLOWANCE' THEN                              (SELECT        name                                FROM            HR_ALLO_MASTER                                WHERE        code = doc_code) WHEN hr_salary_allow_dedu.doc_type = 'DEDUCTION' THEN                              (SELECT        name                                FROM            HR_DEDUCT_MASTER                                WHERE        code = doc_code) END) AS allowa_ded_name, hr_salary_allow_dedu.amt, hr_salary_allow_dedu.doc_type, hr_salary_allow_dedu.doc_code, HR_EMPLOYEE.FULLNAME,                           hr_salary_header.doc_ref FROM            hr_salary_allow_dedu RIGHT OUTER JOIN                          hr_salary_header INNER JOIN                          hr_salary_details ON hr_salary_header.doc_ref = hr_salary_details.doc_ref INNER JOIN                          HR_EMPLOYEE ON hr_salary_details.emp_no = HR_EMPLOYEE.Emp_no ON hr_salary_allow_dedu.doc_ref = hr_salary_details.doc_ref AND                           hr_salary_allow_dedu.emp_no = hr_salary_details.emp_no   "
        mysql += " where convert(datetime,hr_salary_header.salary_period) between  '" & Format(CDate(xsalary_from_period), GlobalDatedFromat) & "' and '" & Format(CDate(xsalary_to_period), GlobalDatedFromat) & "'"
        ' This is the same employee filter, applied to hr_salary_details because the second
        ' statement is driven from that table.
        If TextBox1.Text.Length > 0 Then mysql += " and hr_salary_details.emp_no='" & TextBox1.Text.Replace("'", "''") & "'"


        Return mysql
    End Function


    Public Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim mysql As String
            mysql = Get_Sql()
            Dim mycon1 As SqlClient.SqlConnection = GetConnection(60)
            Dim cmd As New SqlClient.SqlCommand(mysql, mycon1)
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            Dim ds As New DataSet
            ' The DataSet starts empty, so the batch's results land in Tables(0) and Tables(1) in
            ' statement order. They are then renamed to fixed names before binding.
            da.Fill(ds, "slipsalary")
            ds.Tables(0).TableName = "summary_slipsalary"
            ds.Tables(1).TableName = "slipsalaryallowance"

            mysql = "select * from COMPANY_MASTER;"
            cmd = New SqlClient.SqlCommand(mysql, mycon1)
            da = New SqlClient.SqlDataAdapter(cmd)
            ' The company rows are added as a third table in the same DataSet, using the
            ' connection that is still open.
            da.Fill(ds, "COMPANY_MASTER")

            ' The DataSet already holds every row at this point, so the connection can be closed
            ' before the report is built.
            If Not IsNothing(mycon1) Then
                If mycon1.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    mycon1.Close()
                End If
                mycon1.Dispose()
            End If
            cmd.Dispose()

            Dim myrep As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim xpath As String
            ' When a report file exists in the configured report folder, it is loaded from a
            ' temporary copy. Otherwise the report class built into the program is used.
            If default_language_master_id <> 1 Then
                xpath = mycon.con().Report_Path & "\rpt_slip_salary_summary.rpt"
                If System.IO.File.Exists(xpath) = True Then
                    myrep.Load(xpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                Else
                    myrep = New rpt_slip_salary_summary
                End If
            Else
                xpath = mycon.con().Report_Path & "\rpt_slip_salary_summary.rpt"
                If System.IO.File.Exists(xpath) = True Then
                    myrep.Load(xpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                Else
                    myrep = New rpt_slip_salary_summary
                End If

            End If
            ' Parameters are set after the data source. The "mode" parameter is "emp" when the
            ' employee option is checked and "per" otherwise, and "curr" carries the default
            ' currency decimal setting.
            myrep.SetDataSource(ds)
            Dim frm As New frmReports_Viewer
            frm.CrystalReportViewer1.ReportSource = myrep
            If rd_employee.Checked = True Then myrep.SetParameterValue("mode", "emp") Else myrep.SetParameterValue("mode", "per")
            myrep.SetParameterValue("curr", Default_Currency_Decimal)
            frm.Show()
        Catch ex As Exception
            ' Any failure while querying, loading or binding shows the message, and no viewer
            ' opens.
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub TextBox1_DoubleClick(sender As Object, e As EventArgs) Handles TextBox1.DoubleClick
        ' A double-click on the box opens the same employee search as Button3.
        Button3_Click(sender, New EventArgs)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim frm As New pop_find_employee
        ' On OK, the number and name come from the first selected row of the search grid, so a row
        ' must be selected.
        If frm.ShowDialog() = DialogResult.OK Then
            TextBox1.Text = frm.DataGridView1.SelectedRows(0).Cells("emp_no").Value
            TextBox2.Text = frm.DataGridView1.SelectedRows(0).Cells("fullname").Value

        End If

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
