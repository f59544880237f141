' Builds and shows an appointment report filtered by date range, employee and status. The load
' handler sets a default start date, fills the employee combo through Load_Data and picks a paper
' size, which also sets which layouts can be chosen. Button1_Click takes the query from Get_Sql,
' which adds the status list from GetStatus, binds its parameters and fills one DataSet with
' appointments and company rows. It then loads a Crystal report, from a file if one exists or else
' the built-in class, and shows it in a viewer. The employee filter is added in both Get_Sql and
' Button1_Click under the same test, so both must change together.
Imports System.Data.SqlClient
Imports System.IO
Public Class frm_appointment_report
    ''' <summary>
    ''' Returns an SQL list for an IN clause from the checked status boxes, e.g. open and canceled
    ''' checked gives ('','O','C'); the leading '' keeps the list valid when nothing is checked.
    ''' Every control in GroupBox1 must be a CheckBox, because the loop variable is typed as one.
    ''' </summary>
    Public Function GetStatus() As String

        Dim sts As String = "''"

        For Each chk As CheckBox In GroupBox1.Controls
            If chk.Checked Then

                Select Case chk.Name

                    Case chk_open.Name
                        sts += ",'O'"
                    Case chk_paid.Name
                        sts += ",'P'"
                    Case chk_Canceled.Name
                        sts += ",'C'"

                End Select

            End If
        Next
        GetStatus = "(" & sts & ")"
    End Function

    Public Function Get_Sql() As String
        Dim str1 As String
        ' Empty date parameters become null, so the isnull calls below fall back to app_date
        ' itself and that bound always holds; e.g. no from date and a to date of the 31st gives
        ' app_date between app_date and the 31st.
        str1 += "if @fromdate   ='' set @fromdate = null ; if @todate = '' set @todate = null;"
        str1 += " SELECT        app_header.doc_ref, app_header.app_date, app_header.cust_code, app_header.sales_rep_code, app_header.start_app_tm, app_header.end_app_tm, app_header.bill_no, app_header.status,  " & _
        "                         app_header.loc_code, app_header.stampdatetime, cust_master.NAME AS cust_name, Sales_Repr.Name AS emp_name, app_header.user_id, UserMast.User_Name FROM            app_header INNER JOIN " & _
        "                         cust_master ON app_header.cust_code = cust_master.CODE INNER JOIN " & _
        "                         Sales_Repr ON app_header.sales_rep_code = Sales_Repr.Code LEFT OUTER JOIN " & _
        "                         UserMast ON app_header.user_id = UserMast.User_Id   "

        str1 += " where (app_header.app_date between isnull(convert(datetime,@fromdate),app_header.app_date) and  " + _
            vbTab + " isnull(convert(datetime,@todate),app_header.app_date)) "
        'Condition

        If cmb_users.SelectedValue <> 0 Then
            ' A null rep code is compared as '', so rows without a rep never match a chosen
            ' employee.
            str1 += " and (isnull(app_header.sales_rep_code,'')=@fuser_id)  "
        End If

        ' Status codes come only from the fixed literals in GetStatus, not from user text.
        str1 += " and (app_header.status in   " & GetStatus() & ") "

        Return str1
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim conn As SqlConnection = GetConnection(Enm_ConType.App_Config)
            Dim str1 As String = Get_Sql()

            Dim cmd As New SqlCommand(str1, conn)
            cmd.CommandType = CommandType.Text

            ' A blank or invalid date is sent as an empty string, which the query turns into null,
            ' leaving that end of the range open.
            If IsDate(MaskedTextBox1.Text) Then
                cmd.Parameters.AddWithValue("@fromdate", MaskedTextBox1.Text)
            Else
                cmd.Parameters.AddWithValue("@fromdate", "")
            End If

            If IsDate(MaskedTextBox2.Text) Then
                cmd.Parameters.AddWithValue("@todate", MaskedTextBox2.Text)
            Else
                cmd.Parameters.AddWithValue("@todate", "")
            End If

            ' Value 0 is the "All Employee" row from Load_Data; the parameter is bound only when
            ' Get_Sql also added the condition that uses it.
            If cmb_users.SelectedValue <> 0 Then
                cmd.Parameters.AddWithValue("@fuser_id", cmb_users.SelectedValue)
            End If


            Dim da As New SqlDataAdapter
            da.SelectCommand = cmd
            Dim DTS As New DataSet
            ' The report receives both the "appointments" and "COMPANY_MASTER" tables through
            ' SetDataSource.
            da.Fill(DTS, "appointments")


            cmd = New SqlCommand("select * from COMPANY_MASTER", conn)
            da = New SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(DTS, "COMPANY_MASTER")


            If Not IsNothing(conn) Then
                If conn.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    conn.Close()
                End If
                conn.Dispose()
            End If
            cmd.Dispose()
            Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim rpt_path As String
            If rd_summary.Checked Then
                If Not default_language_master_id = 1 Then

                    rpt_path = con().Report_Path & "\rpt_appointment_summary_en.rpt"
                    ' A report file in the configured report folder takes precedence over the
                    ' compiled report class; OpenReportByTempCopy opens a temporary copy rather
                    ' than the file itself.
                    If File.Exists(rpt_path) Then
                        rpt.Load(rpt_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    Else
                        rpt = New rpt_appointment_summary_en
                    End If
                Else
                    rpt_path = con().Report_Path & "\rpt_appointment_summary_en.rpt"
                    If File.Exists(rpt_path) Then
                        rpt.Load(rpt_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    Else
                        rpt = New rpt_appointment_summary_en
                    End If
                End If
            End If

            If rd_per_page.Checked Then
                If Not default_language_master_id = 1 Then

                    rpt_path = con().Report_Path & "\rpt_appointment_summary_per_emp_en.rpt"
                    If File.Exists(rpt_path) Then
                        rpt.Load(rpt_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    Else
                        rpt = New rpt_appointment_summary_per_emp_en
                    End If
                Else
                    rpt_path = con().Report_Path & "\rpt_appointment_summary_per_emp_en.rpt"
                    If File.Exists(rpt_path) Then
                        rpt.Load(rpt_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    Else
                        rpt = New rpt_appointment_summary_per_emp_en
                    End If
                End If
            End If

            ' Parameters are set after the data source and before the viewer is shown; the dates
            ' go to the report as the raw masked text.
            rpt.SetDataSource(DTS)
            Dim vew As New frmReports_Viewer
            vew.CrystalReportViewer1.ReportSource = rpt
            rpt.SetParameterValue("fromdate", MaskedTextBox1.Text.ToString())
            rpt.SetParameterValue("todate", MaskedTextBox2.Text.ToString())
            rpt.SetParameterValue("curr", Default_Currency_Decimal)
            vew.Show()

        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Sub Load_Data()
        Try
            Dim conn As SqlConnection = GetConnection(Enm_ConType.App_Config)

            'user
            Dim str1 As String = "select code as USER_ID,name as USER_NAME ,convert(image,NULL) as img, comision from Sales_Repr ;"

            Dim cmd1 As New SqlCommand(str1, conn)
            Dim dtst As New DataSet
            Dim data1 As New SqlDataAdapter(cmd1)

            data1.Fill(dtst, "sales")

            ' Adds a placeholder row whose code is 0, in the column order code, name, image,
            ' commission, so that selecting it means no employee filter.
            dtst.Tables(0).Rows.Add("0", "All Employee", Nothing, 0)
            dtst.AcceptChanges()

            cmb_users.DataSource = dtst.Tables(0)
            cmb_users.DisplayMember = "USER_NAME"
            cmb_users.ValueMember = "USER_ID"

            ' Starts on the placeholder row, so the first report covers all employees.
            cmb_users.SelectedValue = 0

            SqlConnection.ClearAllPools()
            conn.Close()
            conn.Dispose()
            cmd1.Dispose()
        Catch sqlex As SqlException
            MsgBox(sqlex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Pop_Frm_SalesByUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Me.DesignMode Then Exit Sub
        ' Only the start date is defaulted to today; an empty end date leaves the range open at
        ' the top.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)

        Load_Data()
        ' Setting the index raises SelectedIndexChanged, which re-enables the summary option for
        ' this size.
        cmb_paper_size.SelectedIndex = 1
    End Sub


    Private Sub cmb_paper_size_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_paper_size.SelectedIndexChanged
        ' Index 0 forces the per-employee layout and disables summary; any other index re-enables
        ' summary without changing the current choice.
        Select Case cmb_paper_size.SelectedIndex
            Case 0

                rd_per_page.Checked = True
                rd_summary.Enabled = False
            Case Else
                rd_summary.Enabled = True
        End Select
    End Sub
End Class
