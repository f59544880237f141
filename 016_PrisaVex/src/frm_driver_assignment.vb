' Shows, for a picked date, how many deliveries due that day are assigned to each driver. It also
' assigns chosen subscriptions to a driver and prints a delivery report grouped by delivery time
' and driver. Load_report runs when the form loads and again whenever the date changes; it fills
' the driver grid and the area and delivery-time tables from queries that share one date filter.
' Button1_Click fetches a packing list, lets the user choose rows, passes their doc_refs to
' Update_Driver for the driver in the current grid row, then reloads. Button2_Click runs
' Get_Kitchen_Package_Wise_Sql and passes the result to the HTML report builder.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports PrisaVex.mycon

Public Class frm_driver_assignment
    ''' <summary>
    ''' Cached connection handed out by Connect; it is replaced whenever it is missing or no longer
    ''' open.
    ''' </summary>
    Private cn_ As SqlConnection 'holds the connection
    ''' <summary>
    ''' Each read returns an open connection, fetching a new one with GetConnection(60) when none is
    ''' cached or the cached one has left the Open state. ClearAllPools runs on every read, so every
    ''' query in this form that goes through Connect empties all connection pools in the process
    ''' first.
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
        Set(ByVal Value As SqlConnection)
            cn_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Distinct cities that have deliveries due on the picked date; rebuilt on every Load_report.
    ''' </summary>
    Private dt_area As DataTable
    ''' <summary>
    ''' Distinct delivery times under the same date filter; the report builder declares its own
    ''' local of this name and reads that local, not this field.
    ''' </summary>
    Private dt_delivery_time As DataTable
    ''' <summary>
    ''' Builds the per-driver order count for the picked date and refreshes the area and
    ''' delivery-time tables. Any database error stops the remaining steps, so the grid and both
    ''' tables can be left from the previous date.
    ''' </summary>
    Sub Load_report()
        Try
            Dim sql As String
            Dim cmd As SqlCommand
            ' Starts from every driver in the master table with a count of zero, so drivers with
            ' no deliveries that day still appear in the grid.
            sql = "select driver_id as DriverID ,driver_name as DriverName,convert(int,0) AS OrderCount from sys_driver_master ;"
            cmd = New SqlCommand(sql, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            Dim dt_driver_list As New DataTable
            dt_driver_list.Load(cmd.ExecuteReader)
            ' The constant expression column comes back read-only from the reader's schema, so it
            ' is unlocked before the loop below writes counts into it.
            dt_driver_list.Columns("OrderCount").ReadOnly = False
            ' Counts delivery rows per driver for subscriptions whose date range covers the picked
            ' date, that are not frozen on that date, and whose delivery day name matches the
            ' picked date's weekday. A delivery with no driver gets DriverID 0; a driver id with
            ' no master row keeps its id but is named 'Non Driver'.
            sql = "SELECT isnull(cust_subscription_delivery.driver_id,0) as DriverID, isnull(sys_driver_master.driver_name,'Non Driver') as DriverName, COUNT (cust_subscription_delivery.doc_ref) AS OrderCount FROM     cust_subscription_delivery LEFT OUTER JOIN " &
              " sys_driver_master ON cust_subscription_delivery.driver_id = sys_driver_master.driver_id LEFT OUTER JOIN " &
              "cust_subscription_master ON cust_subscription_delivery.doc_ref = cust_subscription_master.doc_ref "
            sql = sql & " where CONVERT(datetime, @sub_date) BETWEEN cust_subscription_master.from_date AND cust_subscription_master.to_date and cust_subscription_master.doc_ref not in (select doc_ref from cust_subscription_freez where convert(datetime,@sub_date) between cust_subscription_freez.fromdate and  cust_subscription_freez.todate) and (cust_subscription_delivery.day_name = DATENAME(weekday, CONVERT(datetime, @sub_date))) "
            sql = sql & " and (cust_subscription_delivery.day_name = DATENAME(weekday, CONVERT(datetime, @sub_date))) "
            ' day_name is already fixed by the filter, so grouping on it does not split a driver;
            ' grouping on the raw driver_id keeps NULL and 0 as separate groups, and both report
            ' DriverID 0.
            sql = sql & " GROUP BY sys_driver_master.driver_name, cust_subscription_delivery.driver_id,cust_subscription_delivery.day_name "
            cmd = New SqlCommand(sql, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            Dim dt_order_count As New DataTable
            dt_order_count.Load(cmd.ExecuteReader)
            ' Copies each driver's count onto the full driver list. Example: if the counts query
            ' returns driver 3 with 5 orders and driver 7 with 2, those rows show 5 and 2 and
            ' every other driver keeps 0.
            For Each r As DataRow In dt_driver_list.Rows
                Dim dr() As DataRow = dt_order_count.Select("DriverID=" & r.Item("DriverID"))
                If dr.Length > 0 Then
                    r.Item("OrderCount") = dr(0).Item("OrderCount")
                End If
            Next
            ' Several DriverID 0 rows can exist, for instance one from NULL driver_id and one from
            ' a stored 0, so their counts are summed. With 4 and 1, a single Non Drivers row with
            ' 5 is added.
            Dim dr_unset() As DataRow = dt_order_count.Select("DriverID=0")
            If dr_unset.Length > 0 Then
                Dim unset_count As Integer = 0
                For Each r_unset As DataRow In dr_unset
                    unset_count = unset_count + CInt(r_unset.Item("OrderCount"))
                Next
                ' The added row carries DriverID 0, so picking it in the grid and assigning sets
                ' driver_id to 0 in Update_Driver.
                dt_driver_list.Rows.Add(0, "Non Drivers", unset_count)
            End If


            ' Marks all rows, including the edited counts and the added row, as unchanged before
            ' the table is bound to the grid.
            dt_driver_list.AcceptChanges()
            DataGridView1.DataSource = dt_driver_list
            ' Distinct cities of the delivery addresses under the same date, freeze and weekday
            ' filter as the counts query.
            sql = "SELECT distinct cust_address_master.city FROM     cust_subscription_delivery INNER JOIN " &
              " cust_subscription_master ON cust_subscription_delivery.doc_ref = cust_subscription_master.doc_ref INNER JOIN " &
              "  cust_address_master ON cust_subscription_delivery.address_code = cust_address_master.address_code "
            sql = sql & "where CONVERT(datetime, @sub_date) BETWEEN cust_subscription_master.from_date AND cust_subscription_master.to_date and cust_subscription_master.doc_ref not in (select doc_ref from cust_subscription_freez where convert(datetime,@sub_date) between cust_subscription_freez.fromdate and  cust_subscription_freez.todate) and (cust_subscription_delivery.day_name = DATENAME(weekday, CONVERT(datetime, @sub_date))) "
            sql = sql & " and (cust_subscription_delivery.day_name = DATENAME(weekday, CONVERT(datetime, @sub_date))) "
            sql = sql & "  "
            cmd = New SqlCommand(sql, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            dt_area = New DataTable
            dt_area.Load(cmd.ExecuteReader)


            ' Distinct delivery times under the same filter and joins as the city query.
            sql = "SELECT distinct cust_subscription_delivery.delivery_time " &
                  "FROM     cust_subscription_delivery INNER JOIN " &
                  " cust_subscription_master ON cust_subscription_delivery.doc_ref = cust_subscription_master.doc_ref INNER JOIN " &
                  "  cust_address_master ON cust_subscription_delivery.address_code = cust_address_master.address_code "
            sql = sql & "where CONVERT(datetime, @sub_date) BETWEEN cust_subscription_master.from_date AND cust_subscription_master.to_date and cust_subscription_master.doc_ref not in (select doc_ref from cust_subscription_freez where convert(datetime,@sub_date) between cust_subscription_freez.fromdate and  cust_subscription_freez.todate) and (cust_subscription_delivery.day_name = DATENAME(weekday, CONVERT(datetime, @sub_date))) "
            sql = sql & " and (cust_subscription_delivery.day_name = DATENAME(weekday, CONVERT(datetime, @sub_date))) "
            sql = sql & "  "
            cmd = New SqlCommand(sql, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            dt_delivery_time = New DataTable
            dt_delivery_time.Load(cmd.ExecuteReader)
        Catch ex As Exception
            ' Any failure in the queries or the merge is shown to the user and not rethrown.
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Every date change reruns all four queries for the new date.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        Load_report()
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    ''' <summary>
    ''' Sets driver_id on the delivery rows for the picked date's weekday whose doc_ref is in
    ''' doc_ref. doc_ref is placed into the SQL text as written, so it must already be a
    ''' comma-separated list of quoted values with embedded quotes doubled, as Button1_Click builds
    ''' it.
    ''' </summary>
    Public Sub Update_Driver(driver_id As String, doc_ref As String)
        Try

            Dim sql As String
            ' Only rows for the weekday of the picked date change; the same subscription's
            ' deliveries on other days keep their driver.
            sql = "update cust_subscription_delivery set driver_id=@driver_id where doc_ref in (" & doc_ref & ") and day_name= DATENAME(weekday, CONVERT(datetime, @sub_date)) "
            Dim cmd As New SqlCommand(sql, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@driver_id", driver_id)
            cmd.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            cmd.ExecuteNonQuery()
            MsgBox("Data Updated", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' When the form was opened with ShowDialog, setting this ends the dialog with OK.
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Lets the user pick subscriptions due on the picked date and assigns them to the driver
    ''' selected in the grid.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim ds_tmp As New DataSet
            ' The packing query runs on its own connection, which is closed once the DataSet is
            ' filled, rather than on the shared one from Connect.
            Dim connection_tmp As SqlConnection = GetConnection(60)
            Dim form_tmp As New frm_subscription_today
            Dim sql_tmp As String = form_tmp.GetSql_Ver2()
            Dim command_tmp As New SqlCommand(sql_tmp, connection_tmp)
            command_tmp.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            Dim adapter_tmp As New SqlDataAdapter(command_tmp)
            adapter_tmp.Fill(ds_tmp, "packing_print")
            command_tmp.Dispose()
            adapter_tmp.Dispose()
            connection_tmp.Close()
            Dim i As Integer = 0
            Dim frm_package_selection As New frm_subscription_package_selection
            ' Keeps distinct rows over only the listed columns, so joins in the packing query that
            ' repeat a subscription collapse into one row per distinct combination.
            frm_package_selection.SelectedDataTable = ds_tmp.Tables(0).DefaultView.ToTable(True, "ID", "cust_ref", "CUST_NAME",
                                                                                 "MOBILE",
                                                                                 "city", "google_map_address", "Full_Address",
                                                                                 "package_name", "package_comment",
                                                                                 "delivery_time", "doc_ref")
            ' Replaces ID with cust_ref minus the branch prefix in either letter case, so a value
            ' like Branch_Code followed by /Cust/ and 123 shows as 123.
            For Each r As DataRow In frm_package_selection.SelectedDataTable.Rows
                i = i + 1
                Dim cust_ref As String
                cust_ref = r.Item("cust_ref")
                cust_ref = cust_ref.Replace(Branch_Code & "/Cust/", "")
                cust_ref = cust_ref.Replace(Branch_Code & "/CUST/", "")
                r.Item("ID") = cust_ref
                ds_tmp.AcceptChanges()
            Next

            ' Packing mode is set before the dialog opens.
            frm_package_selection.ReportType = frm_subscription_package_selection._Report_Type.Packing
            If frm_package_selection.ShowDialog = DialogResult.OK Then
                If frm_package_selection.dg_selected.Rows.Count > 0 Then

                    ' "''" marks an empty list. The first selected row replaces it, and later rows
                    ' are appended with a comma, so refs A1 and B'2 become 'A1','B''2'.
                    Dim SelectedDoc_refs As String = "''"
                    For Each r As DataGridViewRow In frm_package_selection.dg_selected.Rows
                        If SelectedDoc_refs = "''" Then
                            SelectedDoc_refs = "'" & Replace(r.Cells("doc_ref").Value & "", "'", "''") & "'"
                        Else
                            SelectedDoc_refs = SelectedDoc_refs & ",'" & Replace(r.Cells("doc_ref").Value & "", "'", "''") & "'"
                        End If
                    Next
                    ' The driver comes from the grid's current row; choosing the Non Drivers row
                    ' assigns driver id 0.
                    Dim r_driver As DataGridViewRow = DataGridView1.CurrentRow
                    Update_Driver(IsNull(r_driver.Cells("DriverID").Value, 0), SelectedDoc_refs)
                    ' Reloads so the grid counts reflect the new assignment.
                    Load_report()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub frm_driver_assignment_Load(sender As Object, e As EventArgs) Handles Me.Load
        Load_report()
    End Sub
    Public Function Get_Kitchen_Package_Wise_Sql() As String
        Dim sql As String
        ' rank over doc_ref descending gives every row of the same subscription the same ID, and
        ' different subscriptions different IDs.
        sql = "SELECT   (rank() OVER(ORDER BY cust_subscription_master.doc_ref desc)) as ID , cust_subscription_delivery.day_name, cust_subscription_packages.en_name, cust_subscription_package_selection.qty, cust_subscription_master.doc_date, cust_subscription_master.doc_ref, " &
                          " cust_subscription_master.cust_ref, cust_master.NAME, cust_master.MOBILE, cust_subscription_master.package_name, cust_subscription_master.from_date, cust_subscription_master.to_date, " &
                           " cust_subscription_master.duration, cust_subscription_master.comment, ISNULL(cust_subscription_delivery.delivery_time, '') AS delivery_time, RTRIM(ISNULL(cust_address_master.city, '')) AS city,  cust_address_master.block, " &
                          "ISNULL(cust_address_master.address_name, '') + '-' + RTRIM(ISNULL(cust_address_master.city, '')) + '  Block:' + ISNULL(cust_address_master.block, '') + '  Road:' + ISNULL(cust_address_master.road, '') + '  Building:' + ISNULL(cust_address_master.building, '') + '  Flat:' + ISNULL(cust_address_master.flat, '') + '  Floor:' + ISNULL(cust_address_master.floor, '')  + '  Note:' + ISNULL(cust_address_master.note, '') AS Full_Address, ISNULL(cust_subscription_delivery.driver_id,0) AS driver_id, ISNULL(sys_driver_master.driver_name,'NO DRIVER') AS driver_name  "
        ' Left joins to drivers, freezes and package selections keep deliveries that have none of
        ' these, but each freeze or package row repeats the delivery row. The report's distinct
        ' projection later removes those repeats.
        sql = sql & " FROM     cust_subscription_master INNER JOIN " &
                                "  cust_master ON cust_subscription_master.cust_ref = cust_master.CODE INNER JOIN " &
                                "  cust_address_master INNER JOIN " &
                                "  cust_subscription_delivery ON cust_address_master.address_code = cust_subscription_delivery.address_code ON cust_subscription_master.doc_ref = cust_subscription_delivery.doc_ref LEFT OUTER JOIN sys_driver_master ON cust_subscription_delivery.driver_id = sys_driver_master.driver_id LEFT OUTER JOIN " &
                                " cust_subscription_freez ON cust_subscription_master.doc_ref = cust_subscription_freez.doc_ref LEFT OUTER JOIN   cust_subscription_packages INNER JOIN   cust_subscription_package_selection ON cust_subscription_packages.id = cust_subscription_package_selection.package_id ON cust_subscription_master.doc_ref = cust_subscription_package_selection.doc_ref "
        sql = sql & " Where  CONVERT(datetime, @sub_date) BETWEEN cust_subscription_master.from_date AND cust_subscription_master.to_date  "
        sql = sql & "  and cust_subscription_master.doc_ref not in (select doc_ref from cust_subscription_freez where convert(datetime,@sub_date) between cust_subscription_freez.fromdate and cust_subscription_freez.todate) "
        sql = sql & " and (cust_subscription_delivery.day_name = DATENAME(weekday, CONVERT(datetime, @sub_date))) "
        ' A NULL status counts as 'P', so only subscriptions explicitly marked 'D' are excluded.
        sql = sql & " and (isnull(cust_subscription_master.doc_status,'P')<>'D') "
        ' City and then block order carries into the DataSet; the report re-sorts each driver
        ' group by block.
        sql = sql & " order by cust_address_master.city,cust_address_master.block "
        Return sql
    End Function
    ''' <summary>
    ''' Renders the first table of e as an HTML report grouped first by delivery time and then by
    ''' driver, and opens it in a preview window. The table must contain every column named in the
    ''' projections below.
    ''' </summary>
    Public Sub Print_Kitehcn_packages_delivery_Report(e As DataSet)


        ' The company name is read from a label on another form, so that form must exist when the
        ' report is built.
        Dim CompName As String = Old_Program.frmfirst.lbl_companyname.Text
        Dim Period As String = Format(DateTimePicker1.Value, GlobalDatedFromat)
        Dim ReportName As String = "Subscription Delivery Report"
        ' HTML head with A4 page size and the styles for time headers (main_cat), driver headers
        ' (cust_group) and cells; company name and period are HTML-encoded.
        Dim sql As String = "<!DOCTYPE html>
      
        <html>
            <head>
               <meta charset='UTF-8'>
                            <meta http-equiv=""X-UA-Compatible"" content=""IE=edge,chrome=1"">
                <meta name='viewport' content='width=device-width, initial-scale=1.0'>
                 <style>
         

@page {
  size: A4;
}

            table {
                font-family: tahoma;
                font-size:10px;
                border-collapse: collapse;
                width: 100%;
            }

            td, th {
                border: 1px solid #dddddd;
                border-radius:  3px;
                text-align: left;
                padding: 8px;
                margin:8px;
            }

         

        .cust_group {
                background-color: lavender;
                text-align:  center;
                 }
 .main_cat {
               background-color:  lightgreen;
                font-size: large ;
                font-weight:  bold;
                color:   black;
                text-align:  center;
                 }


        .amount {
                text-align:   right;
                 }
   .comment {
                background-color: lavender;
                text-align:  center;
font-style:  italic;
                 }

        </style>

            </head>
            <body>
       


                    <h1>" & System.Net.WebUtility.HtmlEncode(CompName & "") & "</h1>
                    <h1>" & ReportName & "</h1>
                   <div> <h4> For Period  " & System.Net.WebUtility.HtmlEncode(Period & "") & "</h4>
                   
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"
        ' Nine header columns, which is why every group row below spans colspan 9.
        sql = sql & " <table id='orders' > 
            <tr>
                <th>ID</th> 
                <th>Customer Name</th> 
                <th>Customer Mobile</th> 
                <th>Package Name</th> 
                <th>Note</th> 
                <th>Delivery Time</th> 
                <th>Area</th> 
                <th>Block</th> 
                <th>Full Address</th> "
        sql = sql & "</tr>"
        Dim i As Integer = 0
        ' The distinct projection drops package name and quantity, so a subscription repeated
        ' across packages or freeze rows appears once per driver and time.
        Dim dt_all As DataTable = e.Tables(0).DefaultView.ToTable(True, "ID", "comment", "cust_ref", "NAME", "MOBILE",
                                                                                     "package_name",
                                                                                     "delivery_time", "city", "block", "Full_Address", "driver_id", "driver_name")
        Dim dt_delivery_time As DataTable = e.Tables(0).DefaultView.ToTable(True, "delivery_time")
        Dim dt_driver As DataTable = e.Tables(0).DefaultView.ToTable(True, "driver_id", "driver_name")
        ' For each distinct time, the header total counts all rows at that time, then each driver
        ' with rows at that time gets a subheader and rows. Example: three Morning rows, two for
        ' driver 5 and one unassigned, give Morning Total 3, driver 5 Total 2 and NO DRIVER Total
        ' 1.
        For Each r_time As DataRow In dt_delivery_time.Rows
            Dim dr_time() As DataRow = dt_all.Select("delivery_time='" & r_time.Item("delivery_time") & "'")
            sql = vbCrLf & sql & "<tr> <td class='main_cat' colspan = '9'>" & System.Net.WebUtility.HtmlEncode(r_time.Item("delivery_time") & "") & "-->  Total: " & dr_time.Length & "  </td></tr>"
            For Each r_driver As DataRow In dt_driver.Rows
                Dim dr_today() As DataRow = Nothing
                ' Rows for this driver and this time only, sorted by block; drivers with no rows
                ' at this time get no subheader.
                dr_today = dt_all.Select("driver_id='" & r_driver.Item("driver_id") & "' and delivery_time='" & r_time.Item("delivery_time") & "'", "block asc")
                If dr_today.Length > 0 Then
                    sql = vbCrLf & sql & "<tr> <td class='cust_group' colspan = '9'> " & System.Net.WebUtility.HtmlEncode(r_driver.Item("driver_name") & "") & " --> Total: " & dr_today.Length & " </td></tr>"
                    For Each r In dr_today
                        i = i + 1
                        sql = vbCrLf & sql & "<tr>"

                        Dim cust_ref As String
                        cust_ref = r.Item("cust_ref")
                        ' Strips the branch prefix in either letter case so the ID column shows
                        ' only the customer number.
                        cust_ref = cust_ref.Replace(Branch_Code & "/Cust/", "")
                        cust_ref = cust_ref.Replace(Branch_Code & "/CUST/", "")
                        sql = vbCrLf & sql & "<td>" & System.Net.WebUtility.HtmlEncode(cust_ref & "") & "</td>"


                        sql = vbCrLf & sql & "<td>" & System.Net.WebUtility.HtmlEncode(r.Item("NAME") & "") & "</td>"
                        sql = vbCrLf & sql & "<td>" & System.Net.WebUtility.HtmlEncode(r.Item("MOBILE") & "") & "</td>"
                        sql = vbCrLf & sql & "<td>" & System.Net.WebUtility.HtmlEncode(r.Item("package_name") & "") & "</td>"
                        sql = vbCrLf & sql & "<td>" & System.Net.WebUtility.HtmlEncode(r.Item("comment") & "") & "</td>"
                        sql = vbCrLf & sql & "<td>" & System.Net.WebUtility.HtmlEncode(r.Item("delivery_time") & "") & "</td>"
                        sql = vbCrLf & sql & "<td>" & System.Net.WebUtility.HtmlEncode(r.Item("city") & "") & "</td>"
                        sql = vbCrLf & sql & "<td>" & System.Net.WebUtility.HtmlEncode(r.Item("block") & "") & "</td>"
                        sql = vbCrLf & sql & "<td>" & System.Net.WebUtility.HtmlEncode(r.Item("Full_Address") & "") & "</td>"
                        sql = vbCrLf & sql & " </tr>"
                    Next

                End If
            Next
        Next
        sql = sql & " </table>    "
        sql = sql & "
            </body>
        </html>"
        ' Opens the preview without blocking, so several reports can be open at once.
        Dim frm As New frm_html_preview
        frm.WebBrowser1.DocumentText = sql
        frm.Show()
    End Sub
    ''' <summary>
    ''' Loads the delivery report data for the picked date on a separate connection and builds the
    ''' HTML report.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Dim ds_tmp As New DataSet
            Dim connection_tmp As SqlConnection = GetConnection(60)
            Dim sql_tmp As String = Get_Kitchen_Package_Wise_Sql()
            Dim command_tmp As New SqlCommand(sql_tmp, connection_tmp)
            command_tmp.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            Dim adapter_tmp As New SqlDataAdapter(command_tmp)
            ' Fill without a table name puts the result in Tables(0), which the report builder
            ' reads.
            adapter_tmp.Fill(ds_tmp)
            command_tmp.Dispose()
            adapter_tmp.Dispose()
            connection_tmp.Close()
            Print_Kitehcn_packages_delivery_Report(ds_tmp)

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
