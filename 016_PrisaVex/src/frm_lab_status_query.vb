Imports System.Data.SqlClient
Public Class frm_lab_status_query
    Private cn_ As SqlConnection
    ''' <summary>
    ''' Opens the connection lazily. If the field is Nothing, or its State is anything other than
    ''' Open, it is replaced with a new one from GetConnection(60). Load_Jobs reads this property
    ''' for its command.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If

            If Not cn_.State = ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            ' ClearAllPools empties every connection pool in the process on each read of this
            ' property, so pooled connections closed elsewhere are dropped rather than reused.
            System.Data.SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal value As SqlConnection)
            cn_ = value
        End Set
    End Property
    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged
        ' Get_Customer_Info returns a DataRow or Nothing. The doctor list and name are cleared
        ' first, so a code that matches no customer leaves both empty instead of showing the
        ' previous customer.
        Dim ROW_ As DataRow = Get_Customer_Info(txt_cust_code.Text)
        cmb_doctor_list.DataSource = Nothing
        txt_cust_name.Text = ""

        If Not IsNothing(ROW_) Then
            ' Fires on every keystroke, so the doctor list is reloaded each time the typed code
            ' matches a customer.
            load_doctor_name()
            txt_cust_name.Text = ROW_("name")
        End If

    End Sub
    ''' <summary>
    ''' Fills the doctor combo with the distinct doctor names on this customer's job orders, plus a
    ''' trailing "Any" entry. Load_Jobs treats "Any" as no doctor filter. Any error is swallowed,
    ''' leaving the Nothing DataSource set by the caller.
    ''' </summary>
    Sub load_doctor_name()
        Try
            Dim cn As SqlConnection = GetConnection(60)
            Dim sql As String = "select distinct [doctor_name] from lab_job_order_master where cust_code=@cust_code"
            Dim cmd As New SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@cust_code", txt_cust_code.Text)
            Dim dt As New DataTable

            dt.Load(cmd.ExecuteReader)

            ' The loaded table has the single column doctor_name, so Rows.Add with one value
            ' appends "Any" as a doctor name. AcceptChanges then marks it Unchanged like the
            ' loaded rows.
            dt.Rows.Add("Any")
            dt.AcceptChanges()
            cmb_doctor_list.DataSource = dt
            cmb_doctor_list.DisplayMember = "doctor_name"
            cmb_doctor_list.ValueMember = "doctor_name"
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Hours per working day, used to build the Remaining column. It is read from the
    ''' "Lab_Working_Hour" system parameter in the Load handler and stays 0 until then.
    ''' </summary>
    Property Laborator_Working_Hours As Integer

    ''' <summary>
    ''' Holds the result of the latest Load_Jobs call, as a table named "orders". Print_HTML_Report
    ''' reads its first table, so a report needs a completed load first.
    ''' </summary>
    Public Property dst_data As DataSet
    Sub Load_Jobs()
        Try
            ' The final RIGHT OUTER JOIN keeps every lab_job_order_master row even when it has no
            ' status rows; the status, operation and user columns are then NULL. Remaining is the
            ' minutes from start_time to closed_time (or to now while open), divided by 24, times
            ' the working hours. SQL Server divides integers as integers, so 600 minutes at 8
            ' hours gives 600/24=25, then 25*8=200. The hours value is concatenated into the SQL
            ' text.
            Dim sql$ = "SELECT        lab_job_order_status.emp_code, UserMast.User_Name, lab_operation_master.name,isnull(lab_job_order_status.amount,0) as amount, lab_operation_master.estimate_time, lab_job_order_status.operation_code, lab_job_order_status.doc_ref, lab_job_order_status.start_time, lab_job_order_status.closed_time,isnull(lab_operation_master.estimate_time,0) as Estimate," &
            "(Datediff(Minute,lab_job_order_status.start_time,isnull(lab_job_order_status.closed_time,(getdate())))/24)*" & Laborator_Working_Hours & " as [Remaining], " &
            "lab_job_order_status.status, lab_job_order_status.descr, " &
            " lab_job_order_status.operation_path, lab_job_order_master.cust_code,lab_job_order_master.cust_name, lab_job_order_master.file_no, lab_job_order_master.pickup_time, lab_job_order_master.inv_doc_ref, " &
            " lab_job_order_master.doctor_name, lab_job_order_master.patient_name, lab_job_order_master.patient_gender, lab_job_order_master.descr AS order_comment, " &
            " lab_job_order_master.doc_date" & vbCrLf &
"FROM            lab_operation_master RIGHT OUTER JOIN " &
" lab_job_order_status ON lab_operation_master.code = lab_job_order_status.operation_code LEFT OUTER JOIN " &
" UserMast ON lab_job_order_status.emp_code = UserMast.User_Id RIGHT OUTER JOIN " &
" lab_job_order_master ON lab_job_order_status.doc_ref = lab_job_order_master.doc_ref "
            ' An order whose status is NULL counts as 'O', so only orders in states 'O' or 'P' are
            ' listed.
            sql &= " where isnull(lab_job_order_master.status,'O') in ('O','P') "
            Dim prms As New List(Of SqlParameter)

            ' Focus picks the search mode. While the job or file box has focus, only its partial
            ' match and the order status condition apply, and the employee, status, date and
            ' customer filters are skipped. An empty box in that mode returns every open order.
            If txt_job_no.Focused Then
                If txt_job_no.Text <> "" Then
                    ' The text is bound as a parameter and wrapped in % on the server, so typing
                    ' 12 matches any job_ref containing 12.
                    sql &= " and lab_job_order_master.job_ref like '%' + @job_no + '%'"
                    prms.Add(New SqlParameter("@job_no", txt_job_no.Text))
                End If
            ElseIf txt_file_no.Focused Then
                If txt_file_no.Text <> "" Then
                    sql &= " and lab_job_order_master.file_no like '%' + @file_no + '%'"
                    prms.Add(New SqlParameter("@file_no", txt_file_no.Text))
                End If
            Else
                ' 0 is the "All" row added in load_employee. Under SQL NULL rules the
                ' self-comparison still drops rows whose emp_code is NULL, including orders with
                ' no status row.
                If cmb_employee.SelectedValue = 0 Then
                    sql &= " and lab_job_order_status.emp_code=lab_job_order_status.emp_code "
                Else
                    sql &= " and lab_job_order_status.emp_code=@emp_code "
                    prms.Add(New SqlParameter("@emp_code", Convert.ToString(cmb_employee.SelectedValue)))
                End If
                ' The index meanings are: 0 for all status rows, 1 for open ones with no
                ' closed_time, 2 for closed ones.
                Select Case cmb_status.SelectedIndex
                    Case 0  'all
                    Case 1  'open
                        sql &= " and  lab_job_order_status.closed_time is null "
                    Case 2  'closed
                        sql &= " and  lab_job_order_status.closed_time is not null "
                End Select
                ' The dates are sent as text in GlobalDatedFromat and converted to datetime on the
                ' server. BETWEEN includes both ends, at whatever time of day that conversion
                ' yields.
                sql &= " and lab_job_order_master.doc_date between convert(datetime,@from_date) and convert(datetime,@to_date)  "
                prms.Add(New SqlParameter("@from_date", Format(DateTimePicker1.Value, GlobalDatedFromat)))
                prms.Add(New SqlParameter("@to_date", Format(DateTimePicker2.Value, GlobalDatedFromat)))

                ' The doctor filter applies only together with a customer code. Selecting the
                ' "Any" entry from load_doctor_name skips it.
                If txt_cust_code.Text <> "" Then
                    sql &= " and lab_job_order_master.cust_code=@cust_code"
                    prms.Add(New SqlParameter("@cust_code", txt_cust_code.Text))
                    If cmb_doctor_list.Text <> "Any" Then
                        sql &= " and lab_job_order_master.doctor_name=@doctor_name"
                        prms.Add(New SqlParameter("@doctor_name", cmb_doctor_list.Text))
                    End If
                End If
            End If
2:
            ' Connect hands over an open connection, and SqlDataAdapter.Fill uses it as given.
            Dim cmd As New SqlCommand(sql, Connect)
            cmd.Parameters.AddRange(prms.ToArray())

            ' A new DataSet each call replaces both the grid's source and the data that
            ' Print_HTML_Report reads.
            dst_data = New DataSet
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dst_data, "orders")
            DataGridView1.DataSource = dst_data
            DataGridView1.DataMember = "orders"
            ' Every column starts hidden and read-only; the fixed set below is then shown, and
            ' amount is the only column made editable. Columns are looked up by their query alias,
            ' so a renamed alias throws here, and the Catch reports it in a message box.
            For Each column As DataGridViewColumn In DataGridView1.Columns
                column.Visible = False
                column.ReadOnly = True
            Next

            DataGridView1.Columns("User_Name").Visible = True
            DataGridView1.Columns("name").Visible = True

            DataGridView1.Columns("amount").Visible = True
            DataGridView1.Columns("amount").ReadOnly = False
            DataGridView1.Columns("amount").DefaultCellStyle.Format = Currency_Format
            DataGridView1.Columns("start_time").Visible = True
            DataGridView1.Columns("closed_time").Visible = True
            DataGridView1.Columns("descr").Visible = True

            DataGridView1.Columns("cust_name").Visible = True
            DataGridView1.Columns("file_no").Visible = True
            DataGridView1.Columns("pickup_time").Visible = True
            DataGridView1.Columns("inv_doc_ref").Visible = True
            DataGridView1.Columns("doctor_name").Visible = True
            DataGridView1.Columns("patient_name").Visible = True
            DataGridView1.Columns("descr").Visible = True
            DataGridView1.Columns("doc_date").Visible = True
            DataGridView1.Columns("order_comment").Visible = True
            DataGridView1.Columns("Remaining").Visible = True
            DataGridView1.Columns("Estimate").Visible = True

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Property Loaded As Boolean = False
    ''' <summary>
    ''' Fills the employee combo from usermast, plus an extra row with user_id "0" and name "All",
    ''' which Load_Jobs treats as no employee filter. Errors are swallowed, leaving the combo
    ''' unfilled.
    ''' </summary>
    Sub load_employee()
        Try
            Dim cn As SqlConnection = GetConnection(60)
            Dim sql As String = "select user_id,user_name from usermast;"
            Dim cmd As New SqlCommand(sql, cn)
            Dim dt As New DataTable

            dt.Load(cmd.ExecuteReader)

            dt.Rows.Add("0", "All")
            cmb_employee.DataSource = dt
            cmb_employee.DisplayMember = "user_name"
            cmb_employee.ValueMember = "user_id"
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frm_lab_status_query_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' The order of steps matters. The status index is set first, and Loaded stays False while
        ' the employee and date are set, so their change handlers do not reload. The first
        ' Load_Jobs runs before Laborator_Working_Hours is read, so its Remaining values are 0.
        ' The last call, after Loaded=True, uses every filter.
        cmb_status.SelectedIndex = 0
        Load_Jobs()

        load_employee()
        cmb_employee.SelectedValue = usr_id
        Laborator_Working_Hours = get_system_parameter_value("Lab_Working_Hour")
        ' The default window starts seven days before now. DateTimePicker2 keeps the value it
        ' already has.
        DateTimePicker1.Value = DateAdd(DateInterval.Day, -7, Now)
        Loaded = True
        Load_Jobs()
    End Sub

    Private Sub txt_file_no_TextChanged(sender As Object, e As EventArgs) Handles txt_file_no.TextChanged
        ' The Focused check reloads only when the text changes while the box has focus, not when
        ' it is set from code while focus is elsewhere.
        If txt_file_no.Focused Then
            Load_Jobs()
        End If
    End Sub

    Private Sub txt_job_no_TextChanged(sender As Object, e As EventArgs) Handles txt_job_no.TextChanged
        If txt_job_no.Focused Then
            Load_Jobs()
        End If
    End Sub

    Private Sub cmb_employee_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_employee.SelectedIndexChanged
        ' The Loaded guard stops reloads while the Load handler is still setting up the combo.
        If Loaded Then
            Load_Jobs()
        End If

    End Sub
    Private Sub cmb_status_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_status.SelectedIndexChanged
        ' Setting SelectedIndex to 0 in the Load handler raises this event before Loaded is True,
        ' so no reload happens then.
        If Loaded Then
            Load_Jobs()
        End If

    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        ' The Load handler's seven-day assignment raises this event while Loaded is False.
        If Loaded Then
            Load_Jobs()
        End If
    End Sub

    Private Sub DateTimePicker2_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker2.ValueChanged
        If Loaded Then
            Load_Jobs()
        End If
    End Sub

    Private Sub frm_lab_status_query_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged

    End Sub

    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting

        ' Select Case compares e.ColumnIndex with the Remaining column's index at run time, so
        ' only that column is styled. A NULL value reaches mycon.IsNull with 0 as the fallback
        ' argument. A value above 0 turns the cell red.
        Select Case e.ColumnIndex
            Case DataGridView1.Columns("Remaining").Index
                If mycon.IsNull(DataGridView1(DataGridView1.Columns("Remaining").Index, e.RowIndex).Value, 0) > 0 Then
                    DataGridView1(DataGridView1.Columns("Remaining").Index, e.RowIndex).Style.BackColor = Color.Red
                End If
        End Select
    End Sub

    Private Sub txt_cust_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        ' Opens the customer picker modally and copies the code and name only when it returns OK.
        ' Setting txt_cust_code.Text raises TextChanged, which looks up the customer again and
        ' loads its doctor list.
        Dim frm As New Cus_List_Help
        frm.Backoffice_mode = True
        frm.BringToFront()
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then

            txt_cust_code.Text = mycon.IsNull(frm.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = mycon.IsNull(frm.Selected_Customer.Cells("name").Value, "")


        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Button3 reuses the double-click handler, so both open the same picker.
        txt_cust_code_DoubleClick(sender, New EventArgs)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Toggles the filter panel's visibility.
        If Not Me.pnl_filter.Visible Then
            Me.pnl_filter.Visible = True
        Else
            Me.pnl_filter.Visible = False
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Hides the panel, then reloads with the filters as they now stand.
        Me.pnl_filter.Visible = False
        Load_Jobs()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Print_HTML_Report(ReportType.Client_Summary)
    End Sub
    Enum ReportType
        Client_Summary
        Doctor_Summary

    End Enum
    ''' <summary>
    ''' Builds an HTML table from dst_data's first table, grouped by customer, and shows it in a
    ''' preview form. The title text depends on report_type.
    ''' </summary>
    Sub Print_HTML_Report(report_type As ReportType)
        Dim title_ As String
        Select Case report_type
            Case ReportType.Client_Summary
                title_ = "Summary Dental Wise"
            Case ReportType.Doctor_Summary
                title_ = "Summary Doctor Wise"

        End Select
        ' The company name is read from a label on another form, so that form's label must already
        ' hold it.
        Dim CompanyName$ = Old_Program.frmfirst.lbl_companyname.Text
        Dim from_date$ = ""
        Dim to_date$ = ""
        ' The head sets A4 page size and the table, group and amount styles. from_date and to_date
        ' are empty strings here, so the header shows the From and To labels without dates.
        Dim html$ = "<!DOCTYPE html>" & vbCrLf &
        "      " & vbCrLf &
        "        <html>" & vbCrLf &
        "            <head>" & vbCrLf &
        "               <meta charset='UTF-8'>" & vbCrLf &
        "               <meta http-equiv=""X-UA-Compatible"" content=""IE=edge,chrome=1"">" & vbCrLf &
        "               <meta name='viewport' content='width=device-width, initial-scale=1.0'>" & vbCrLf &
        "               <style>" & vbCrLf &
        "                @page {" & vbCrLf &
        "                  size: A4;" & vbCrLf &
        "                }" & vbCrLf &
        "" & vbCrLf &
        "            table {" & vbCrLf &
        "                    font-family: tahoma;" & vbCrLf &
        "                    font-size:10px;" & vbCrLf &
        "                    border-collapse: collapse;" & vbCrLf &
        "                    width: 100%;" & vbCrLf &
        "                }" & vbCrLf &
        "" & vbCrLf &
        "                h1,h2,h3,h4,h5{" & vbCrLf &
        "                    margin:  1px;" & vbCrLf &
        "                     padding:  1px;" & vbCrLf &
        "                }" & vbCrLf &
        "" & vbCrLf &
        "                td, th {" & vbCrLf &
        "                    border: 1px solid #dddddd;" & vbCrLf &
        "                    border-radius:  3px;" & vbCrLf &
        "                    text-align: left;" & vbCrLf &
        "                    padding: 1px;" & vbCrLf &
        "                    margin:1px;" & vbCrLf &
        "                }" & vbCrLf &
        "" & vbCrLf &
        "         " & vbCrLf &
        "" & vbCrLf &
        "        .cust_group {" & vbCrLf &
        "                background-color: lavender;" & vbCrLf &
        "                text-align:  left;" & vbCrLf &
        "                font-size:  large;" & vbCrLf &
        "                text-transform: uppercase;" & vbCrLf &
        "                margin-top:  10px;" & vbCrLf &
        "                }" & vbCrLf &
        "" & vbCrLf &
        "        .amount {" & vbCrLf &
        "                text-align:   right;" & vbCrLf &
        "                 }" & vbCrLf &
        vbCrLf &
        "</style>" & vbCrLf &
        "" & vbCrLf &
        "            </head>" & vbCrLf &
        "            <body>" & vbCrLf &
        "        <div id='header'>" & vbCrLf &
        "                    <h2>" & CompanyName & "</h2>" & vbCrLf &
        "                    <h3>" & title_ & "</h3>" & vbCrLf &
        "                   <div> <h4 style='display: inline-block ;width: 40%; '> From Date " & from_date & "</h4>" & vbCrLf &
        "                    <h4 style=' display: inline-block ;width: 40%; ' > To Date " & to_date & "</h4> </div>" & vbCrLf &
        "        </div>" & vbCrLf &
        vbCrLf &
        "                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"

        html &= " <table id='orders' > "
        Dim Total_Orders_Price As Double
        Dim Total_Saving As Decimal
        Dim Total_Deposit As Decimal
        'Pickup Time
        Dim dt As DataTable = dst_data.Tables(0).Copy

        ' ToTable(True, ...) returns distinct rows, giving one row per cust_code and cust_name
        ' pair in the loaded data.
        Dim dst As DataTable = dst_data.Tables(0).Copy.DefaultView.ToTable(True, "cust_code", "cust_name")


        ' For each customer, the loop writes a group cell spanning the seven columns, a header
        ' row, the document rows, and then a total row.
        For Each rr As DataRow In dst.Rows
            Dim cust_code As String = rr("CUST_CODE")
            Dim cust_name As String = cust_code + "  " & rr("CUST_NAME")
            html = vbCrLf & html & "<td class='cust_group' colspan = '7' >" & cust_name & "</td>"
            html = vbCrLf & html & "  <tr>
                <th>Document Header</th>
                <th>Dr.Name</th>
                <th>Patient Name</th>
                <th>Gender</th>
                <th>Note</th>
                <th>Operation</th>
                <th class='amount'>Amount</th>
                        </tr>"
            Dim cust_total_Price As Double = 0
            ' dt is replaced by a distinct projection chosen by report_type. The loop below reads
            ' doc_ref and DOC_DATE from it.
            Select Case report_type
                Case ReportType.Doctor_Summary
                    dt = dt.DefaultView.ToTable(True, "doctor_name")
                Case Else
                    dt = dt.DefaultView.ToTable(True, "doc_ref", "DOC_DATE")
            End Select


            For Each ro As DataRow In dt.DefaultView.ToTable(True, "doc_ref", "DOC_DATE").Rows
                ' The RowFilter narrows the view to one document. total counts its rows and
                ' becomes the rowspan of the first cell, so two rows sharing a doc_ref give
                ' rowspan 2.
                dt.DefaultView.RowFilter = "doc_ref='" & ro("doc_ref") & "'"
                Dim Job_ As String = ro("doc_ref")
                Dim total As Integer = dt.DefaultView.ToTable.Select("doc_ref='" & Job_ & "'").Length
                Dim i As Integer = 0
                For Each r As DataRow In dt.DefaultView.ToTable.Rows
                    ' Only the first row of each document writes the cell holding the document
                    ' details.
                    If i = 0 Then

                        html = html & "<tr><td rowspan = '" & total & "'><p>Doc.Ref." & ro("doc_ref") & " </p><p>Doc. Date" & ro("DOC_DATE") & " </p><p>File No." & r("doc_ref") & "</p>"

                    Else

                    End If
                    i = i + 1


                Next
            Next


            ' The customer total row puts its value in the last of seven header cells, formatted
            ' by Currency with False.
            html = html & "<tr>
                          <th>Total For " & cust_name & "</th>
                          <th></th>
                          <th></th>
                          <th></th>
                          <th></th>
                          <th></th>
                          <th class='amount'>" & Currency(cust_total_Price, False) & "</th>
                      </tr>"
        Next
        ' The grand total row follows all customer groups and uses the same seven-cell layout.
        html = html & "<tr>
                          <th>Total Report</th>
                          <th></th>
                          <th></th>
                          <th></th>
                          <th></th>
                          <th></th>
                          <th class='amount'>" & Currency(Total_Orders_Price, False) & "</th>
                      </tr>"
        html &= " </table>    "

        html &= vbCrLf &
                     "            </body>" & vbCrLf &
                     "        </html>"


        Dim View_ = New frm_html_preview
        ' Assigning DocumentText loads the HTML string into the WebBrowser. Show opens the preview
        ' modelessly, so this form stays usable.
        View_.WebBrowser1.DocumentText = html
        View_.Show()

    End Sub
End Class
