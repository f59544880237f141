' Builds and shows a daily sales report filtered by user, bill-number, date, location and branch
' ranges. Loading the form fills the date boxes and the branch and location lists, and changing
' the branch reloads the locations. The double-click lookups fill the range boxes through FrmHelp.
' Print turns blank inputs into DBNull, runs the query text from GetSql into the DataSet table
' "Daily_Sales_Report", loads the _ar or _en report layout and opens it in frmReports_Viewer.
Imports System.Data.SqlClient
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class popdailysales

    Private Sub popdailysales_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both boxes start at today, so the default range is one day. btnPrint_Click later reads
        ' this text with DateTime.TryParse, so if Code.GlobalDatedFromat produces text the current
        ' culture cannot parse, that date bound is dropped.
        MaskedTextBox1.Text = Format(Now.Date, Code.GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, Code.GlobalDatedFromat)

        ' Branches load first because the location list is filtered by the selected branch value,
        ' which is passed straight to load_Inventory.
        Code.load_branches(cmb_branch, True)
        Code.load_Inventory(cmb_loc, CStr(cmb_branch.SelectedValue), True)
        ' The default location is chosen only after the list for the current branch exists, so the
        ' value can match an item.
        cmb_loc.SelectedValue = Code.Default_Location_Code
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ' Returns SQL text for the Daily Sales report. Uses literal SQL with parameter placeholders.
    Private Function GetSql() As String
        Try
            Dim sb As New System.Text.StringBuilder()

            ' treat empty inputs as NULL
            sb.AppendLine("IF @Userf = '' SET @Userf = NULL;")
            ' These checks only change something when a caller passes an empty string;
            ' btnPrint_Click already sends DBNull for blanks, which skips them.
            sb.AppendLine("IF @Usert = '' SET @Usert = NULL;")
            sb.AppendLine("IF @billf = '' SET @billf = NULL;")
            sb.AppendLine("IF @billt = '' SET @billt = NULL;")
            sb.AppendLine("IF @datef = '' SET @datef = NULL;")
            sb.AppendLine("IF @datet = '' SET @datet = NULL;")
            sb.AppendLine("IF @loc_code = '' SET @loc_code = NULL;")
            sb.AppendLine("IF @branch_code = '' SET @branch_code = NULL;")

            sb.AppendLine("SELECT")
            sb.AppendLine("    ISNULL(Bill_Mast.round_amt,0) AS round_amt,")
            sb.AppendLine("    UserMast.User_Name,")
            sb.AppendLine("    Bill_Mast.user_id,")
            sb.AppendLine("    Bill_Mast.Bill_no,")
            sb.AppendLine("    Bill_Mast.Shift_Id,")
            sb.AppendLine("    Bill_Mast.sales_date AS shift_date,")
            ' Credit notes and sales returns (CN, SR) are forced negative with -ABS whatever sign
            ' is stored, so they net against sales in totals: an SR with Amt 50 or -50 both come
            ' out as -50.
            sb.AppendLine("    CASE WHEN Bill_Mast.billType IN ('CN','SR') THEN -ABS(Bill_Mast.Amt) ELSE Bill_Mast.Amt END AS Amt,")
            sb.AppendLine("    CASE WHEN Bill_Mast.billType IN ('CN','SR') THEN -ABS(Bill_Mast.Disc_amt) ELSE Bill_Mast.Disc_amt END AS Disc_amt,")
            sb.AppendLine("    CASE WHEN Bill_Mast.billType IN ('CN','SR') THEN -ABS(Bill_Mast.Net_Amt) ELSE Bill_Mast.Net_Amt END AS Net_Amt,")
            sb.AppendLine("    CASE WHEN Bill_Mast.billType IN ('CN','SR') THEN -ABS(Bill_Mast.bill_cost) ELSE Bill_Mast.bill_cost END AS bill_cost,")
            sb.AppendLine("    CASE WHEN Bill_Mast.billType IN ('CN','SR') THEN -ABS(Bill_Mast.vat_amt) ELSE Bill_Mast.vat_amt END AS vat_amt,")
            sb.AppendLine("    Bill_Mast.loc_code,")
            sb.AppendLine("    Bill_Mast.pos_id,")
            sb.AppendLine("    Bill_Mast.promotion_doc_ref")
            sb.AppendLine("FROM Bill_Mast")
            sb.AppendLine("INNER JOIN UserMast ON Bill_Mast.user_id = UserMast.User_Id")
            sb.AppendLine("WHERE")
            ' Each range uses BETWEEN ISNULL(bound, column), so a NULL bound becomes the row's own
            ' value and that side always holds. With @Userf NULL and @Usert 'U5', this reads
            ' User_Id BETWEEN User_Id AND 'U5', which returns users up to U5. A row whose column
            ' is itself NULL never passes, even with both bounds NULL.
            sb.AppendLine("    (Bill_Mast.User_Id BETWEEN ISNULL(@Userf, Bill_Mast.User_Id) AND ISNULL(@Usert, Bill_Mast.User_Id))")
            sb.AppendLine("    AND (Bill_Mast.sales_date BETWEEN ISNULL(CONVERT(datetime, @datef), Bill_Mast.sales_date) AND ISNULL(CONVERT(datetime, @datet), Bill_Mast.sales_date))")
            sb.AppendLine("    AND (Bill_Mast.Bill_no BETWEEN ISNULL(@billf, Bill_Mast.Bill_no) AND ISNULL(@billt, Bill_Mast.Bill_no))")
            ' A NULL cancel flag counts as not cancelled, so only rows marked 'Y' are excluded.
            sb.AppendLine("    AND (ISNULL(Bill_Mast.Cancled, 'N') <> 'Y')")
            sb.AppendLine("    AND (Bill_Mast.loc_code = ISNULL(@loc_code, Bill_Mast.loc_code))")
            ' A NULL status is treated as 'P', so only rows with some other status are left out.
            sb.AppendLine("    AND (ISNULL(Bill_Mast.status,'P') = 'P')")
            sb.AppendLine("    AND (Bill_Mast.branch_code = ISNULL(@branch_code, Bill_Mast.branch_code))")

            Return sb.ToString()
        Catch ex As Exception
            ' On any error the message is shown and an empty string is returned instead of the
            ' SQL.
            Code.MsgBox("GetSql: " & ex.Message, MsgBoxStyle.Critical, "GetSql", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return String.Empty
        End Try
    End Function

    Public Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Dim report_path As String = mycon.con().Report_Path

        Try
            Using SqlConn As SqlConnection = Code.GetConnection(60)
                ' When no connection can be opened, the click ends with no message from this
                ' method.
                If SqlConn Is Nothing Then Return

                Dim sqlQuery As String = GetSql()

                Using sqlComm As New SqlCommand(sqlQuery, SqlConn)
                    sqlComm.CommandType = CommandType.Text

                    ' Blank or whitespace-only boxes become DBNull so the SQL ISNULL drops that
                    ' bound. Filled values are trimmed before they are sent.
                    Dim userfObj = If(String.IsNullOrWhiteSpace(txtCust_CodeFrom.Text), DBNull.Value, CType(txtCust_CodeFrom.Text.Trim(), Object))
                    Dim usertObj = If(String.IsNullOrWhiteSpace(txtCust_CodeTo.Text), DBNull.Value, CType(txtCust_CodeTo.Text.Trim(), Object))
                    Dim billfObj = If(String.IsNullOrWhiteSpace(billf.Text), DBNull.Value, CType(billf.Text.Trim(), Object))
                    Dim billtObj = If(String.IsNullOrWhiteSpace(txtDocRefTo.Text), DBNull.Value, CType(txtDocRefTo.Text.Trim(), Object))

                    Dim datefObj As Object = DBNull.Value
                    Dim datetObj As Object = DBNull.Value
                    Dim dt As DateTime
                    ' The same dt is reused for both dates. A failed parse leaves that bound as
                    ' DBNull, so the range becomes open on that side.
                    If DateTime.TryParse(MaskedTextBox1.Text, dt) Then datefObj = dt
                    If DateTime.TryParse(MaskedTextBox2.Text, dt) Then datetObj = dt

                    ' Location and Branch -> strings or DBNull
                    Dim locObj = If(cmb_loc IsNot Nothing AndAlso cmb_loc.SelectedValue IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(cmb_loc.SelectedValue.ToString()), CType(cmb_loc.SelectedValue.ToString(), Object), DBNull.Value)
                    Dim branchObj = If(cmb_branch IsNot Nothing AndAlso cmb_branch.SelectedValue IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(cmb_branch.SelectedValue.ToString()), CType(cmb_branch.SelectedValue.ToString(), Object), DBNull.Value)

                    ' The names here must match the placeholders in GetSql exactly. AddWithValue
                    ' infers each SQL type from the value passed.
                    sqlComm.Parameters.AddWithValue("@Userf", userfObj)
                    sqlComm.Parameters.AddWithValue("@Usert", usertObj)
                    sqlComm.Parameters.AddWithValue("@datef", datefObj)
                    sqlComm.Parameters.AddWithValue("@datet", datetObj)
                    sqlComm.Parameters.AddWithValue("@billf", billfObj)
                    sqlComm.Parameters.AddWithValue("@billt", billtObj)

                    ' Provide loc_code and branch_code parameters for SQL Server explicitly
                    sqlComm.Parameters.AddWithValue("@loc_code", locObj)
                    sqlComm.Parameters.AddWithValue("@branch_code", branchObj)

                    Dim ds As New DataSet()
                    Using dataAdapter As New SqlDataAdapter(sqlComm)
                        ' SelectCommand is sqlComm itself. A timeout of 0 means SqlCommand waits
                        ' with no limit, whatever timeout was given to GetConnection.
                        dataAdapter.SelectCommand.CommandTimeout = 0
                        dataAdapter.Fill(ds, "Daily_Sales_Report")
                    End Using

                    Dim rptDocument As ReportDocument
                    ' Language id 1 selects the English layout and any other id selects the _ar
                    ' one. A .rpt file in report_path takes priority over the compiled report
                    ' class, so the layout on disk can be swapped without a rebuild.
                    If Not Code.default_language_master_id = 1 Then
                        Dim arPath As String = Path.Combine(report_path, "RPT_Daily_Sales_ar.rpt")
                        If File.Exists(arPath) Then
                            rptDocument = New ReportDocument()
                            rptDocument.Load(arPath, OpenReportMethod.OpenReportByDefault)
                        Else
                            rptDocument = New RPT_Daily_Sales_ar()
                        End If
                    Else
                        Dim enPath As String = Path.Combine(report_path, "RPT_Daily_Sales_en.rpt")
                        If File.Exists(enPath) Then
                            rptDocument = New ReportDocument()
                            rptDocument.Load(enPath, OpenReportMethod.OpenReportByDefault)
                        Else
                            rptDocument = New RPT_Daily_Sales_en()
                        End If
                    End If

                    ' The data source is bound before the parameter values are set.
                    rptDocument.SetDataSource(ds)

                    ' The report parameters get the raw, untrimmed box text, while the query used
                    ' trimmed values. The header therefore shows exactly what was typed, including
                    ' blanks.
                    rptDocument.SetParameterValue("fuser", txtCust_CodeFrom.Text)
                    rptDocument.SetParameterValue("tuser", txtCust_CodeTo.Text)
                    rptDocument.SetParameterValue("fbill", billf.Text)
                    rptDocument.SetParameterValue("tbill", txtDocRefTo.Text)
                    rptDocument.SetParameterValue("fdate", MaskedTextBox1.Text)
                    rptDocument.SetParameterValue("tdate", MaskedTextBox2.Text)
                    rptDocument.SetParameterValue("branchname", cmb_branch.Text)

                    rptDocument.SetParameterValue("curr", Code.Default_Currency_Decimal)
                    ' This uses the same test as the layout choice above, so "lang" always matches
                    ' the loaded _ar or _en report.
                    Dim langCode As String = If(Not Code.default_language_master_id = 1, "ar", "en")
                    rptDocument.SetParameterValue("lang", langCode)

                    Dim viewer As New frmReports_Viewer
                    ' The viewer is shown modeless and takes the report document, so the document
                    ' is not disposed here.
                    viewer.CrystalReportViewer1.ReportSource = rptDocument
                    viewer.Show()
                End Using
            End Using

        Catch ex As SqlException
            Code.MsgBox("btnPrint_Click: " & ex.Message, MsgBoxStyle.Critical, "btnPrint_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            Code.MsgBox("btnPrint_Click: " & ex.Message, MsgBoxStyle.Critical, "btnPrint_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txtDocRefTo_DoubleClick(sender As Object, e As EventArgs) Handles txtDocRefTo.DoubleClick
        Dim dlg As New FrmHelp
        ' The chosen bill_no (cell 0) goes to ActiveControl, which is the box that was
        ' double-clicked. Choosing only the upper bound leaves the lower bound as it was.
        dlg.PosHelp("select bill_no,bill_time ", FrmHelp.Tables.bill_mast, 1, {"bill_no", "bill_time"})

        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ActiveControl.Text = dlg.DataGridRow.Cells(0).Value
        Else
            dlg.Close()
        End If
    End Sub

    Private Sub txtCust_CodeFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtCust_CodeFrom.DoubleClick
        Dim dlg As New FrmHelp
        dlg.PosHelp("select user_id,user_name ", FrmHelp.Tables.UserMast, 1, {"user_id", "user_name"})

        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Picking the start user also copies the same user into the end fields, so one lookup
            ' gives a single-user range that the end lookup can widen.
            ActiveControl.Text = dlg.DataGridRow.Cells(0).Value
            txtDESCFrom.Text = dlg.DataGridRow.Cells(1).Value
            txtCust_CodeTo.Text = dlg.DataGridRow.Cells(0).Value
            txtDESCTo.Text = dlg.DataGridRow.Cells(1).Value
        Else
            dlg.Close()
        End If
    End Sub

    Private Sub txtCust_CodeTo_DoubleClick(sender As Object, e As EventArgs) Handles txtCust_CodeTo.DoubleClick
        Dim dlg As New FrmHelp
        dlg.PosHelp("select user_id,user_name ", FrmHelp.Tables.UserMast, 1, {"user_id", "user_name"})

        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ActiveControl.Text = dlg.DataGridRow.Cells(0).Value
            txtDESCTo.Text = dlg.DataGridRow.Cells(1).Value
        Else
            dlg.Close()
        End If
    End Sub

    Private Sub billf_DoubleClick(sender As Object, e As EventArgs) Handles billf.DoubleClick
        Dim dlg As New FrmHelp
        dlg.PosHelp("select bill_no,bill_time", FrmHelp.Tables.bill_mast, 1, {"bill_no", "bill_time"})

        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Like the user lookup, the chosen bill also becomes the upper bound, which gives a
            ' one-bill range.
            ActiveControl.Text = dlg.DataGridRow.Cells(0).Value
            txtDocRefTo.Text = dlg.DataGridRow.Cells(0).Value
        Else
            dlg.Close()
        End If
    End Sub

    Private Sub cmb_branch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_branch.SelectedIndexChanged
        ' While the combo is being bound, SelectedValue can still be a DataRowView. Reloading is
        ' skipped then, because CStr would not give a branch code.
        If Not TypeOf cmb_branch.SelectedValue Is DataRowView Then
            Code.load_Inventory(cmb_loc, CStr(cmb_branch.SelectedValue), True)
        End If
    End Sub

    Private Sub btnPrint_Click_1(sender As Object, e As EventArgs)

    End Sub
End Class
