' Gathers filter ranges for user ids, bill numbers, dates, location and an optional customer, then
' prints a customer invoice summary through Crystal Reports. get_sql builds a parameterized query,
' and btnPrint_Click binds the form's boxes to its parameters and fills a DataSet table. It then
' loads an Arabic or English report, from a file if one exists or from a built-in report class,
' and shows it in a viewer form. Double-click handlers open lookup dialogs that copy the chosen
' code into the range boxes, and the branch combo reloads the location combo.
Imports System.Data.SqlClient
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class Pop_customer_sales_report

    Private Sub popdailysales_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both dates start at today, so a print with no edits covers only today's bills.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        ' Branches load first because the location list is filtered by the selected branch value.
        load_branches(cmb_branch, True)
        load_Inventory(cmb_loc, cmb_branch.SelectedValue, True)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Function get_sql() As String
        Dim sql As String
        ' The blank-to-null statements must come before the SELECT because the WHERE clause
        ' depends on them.
        sql += "if @Userf= '' set @Userf =null;if @Usert= '' set @Usert =null; if @billf= '' set @billf =null; if @billt= '' set @billt =null; if @datef= '' set @datef =null; if @datet= '' set @datet =null; "
        ' The cross join repeats the company header fields on every bill row, and the logo comes
        ' from the first company row. The inner joins keep only bills with a matching shift and
        ' customer, while users are outer joined.
        sql += "SELECT        UserMast.User_Name, Bill_Mast.user_id, Bill_Mast.Bill_no, Bill_Mast.Shift_Id, Bill_Mast.sales_date AS shift_date, Bill_Mast.Amt AS [total net amount], Bill_Mast.Disc_amt AS [total discount], " & _
                    "                         Bill_Mast.Net_Amt AS [total net price], Bill_Mast.bill_cost AS [total cost], COMPANY_MASTER_1.CODE, COMPANY_MASTER_1.NAME, COMPANY_MASTER_1.CON_NAME, COMPANY_MASTER_1.DESG, " & _
                    "                         COMPANY_MASTER_1.TEL, COMPANY_MASTER_1.TEL2, COMPANY_MASTER_1.MOBILE, COMPANY_MASTER_1.FAX, COMPANY_MASTER_1.BOBOX, COMPANY_MASTER_1.CITY, COMPANY_MASTER_1.TRN, " & _
                    "                         COMPANY_MASTER_1.ARNAME, " & _
                    "                             (SELECT        TOP (1) Hdrimg " & _
                                        "                               FROM            COMPANY_MASTER) AS [Company-Logo], COMPANY_MASTER_1.Format, cust_master.NAME AS customer_name, Bill_Mast.Cust_Id" & _
                    " FROM            COMPANY_MASTER AS COMPANY_MASTER_1 CROSS JOIN " & _
                    "                         cust_master INNER JOIN " & _
                    "                         Bill_Mast INNER JOIN " & _
                    "                         Shift_Master ON Shift_Master.Shiftid = Bill_Mast.Shift_Id ON cust_master.CODE = Bill_Mast.Cust_Id LEFT OUTER JOIN" & _
                    "                         UserMast ON Bill_Mast.user_id = UserMast.User_Id "


        ' Dates arrive as text and are parsed by CONVERT(datetime, ...), so the typed format must
        ' be one the server reads. Rows with no matching user fall out here because a NULL User_Id
        ' is never BETWEEN anything. Bills with Cancled = 'Y' are excluded, and a null flag counts
        ' as 'N'.
        sql += " WHERE        (UserMast.User_Id BETWEEN ISNULL(@Userf, UserMast.User_Id) And ISNULL(@Usert, UserMast.User_Id)) And (Bill_Mast.sales_date BETWEEN ISNULL(CONVERT(datetime, @datef), " & _
                        "                          Bill_Mast.sales_date) And ISNULL(CONVERT(datetime, @datet), Bill_Mast.sales_date)) And (Bill_Mast.Bill_no BETWEEN ISNULL(@billf, Bill_Mast.Bill_no) And ISNULL(@billt, " & _
                        "                         Bill_Mast.Bill_no)) And (ISNULL(Bill_Mast.Cancled, 'N') <> 'Y') "
        ' @loc_code is not in the blank-to-null prefix, so only a real null value matches all
        ' locations.
        sql += " and (Bill_Mast.loc_code =isnull(@loc_code,Bill_Mast.loc_code)) "
        ' The customer condition is added only when a code is typed. btnPrint_Click still adds
        ' @cust_id in every case.
        If txt_customer.Text <> "" Then
            sql += " and (Bill_Mast.cust_id =@cust_id) "
        End If

        ' Only bills whose status is 'P', or null (treated as 'P'), are reported.
        sql += "     and (isnull(Bill_Mast.status,'P')='P')"

        Return sql
    End Function
    Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            Dim cn As SqlConnection = GetConnection(60)
            Dim sql As String = get_sql()
            Dim cmd As SqlCommand = New SqlCommand(sql, cn)
            cmd.CommandType = CommandType.Text
            ' Despite their names, txtCust_CodeFrom and txtCust_CodeTo hold user ids, as the
            ' UserMast lookups below show. Empty texts become NULL through the prefix in get_sql.
            cmd.Parameters.AddWithValue("@Userf", txtCust_CodeFrom.Text)
            cmd.Parameters.AddWithValue("@Usert", txtCust_CodeTo.Text)
            cmd.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
            cmd.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
            cmd.Parameters.AddWithValue("@billf", billf.Text)
            cmd.Parameters.AddWithValue("@billt", txtDocRefTo.Text)
            cmd.Parameters.AddWithValue("@loc_code", cmb_loc.SelectedValue)
            cmd.Parameters.AddWithValue("@cust_id", txt_customer.Text)
            Dim da As New SqlDataAdapter
            da.SelectCommand = cmd
            Dim ds As New DataSet
            ' The report reads this table name, so it must stay in step with the report's data
            ' source.
            da.Fill(ds, "summary_customer_invoice")
            ' The rows are already in the DataSet at this point, so the connection can be closed
            ' before the report is built.
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            cmd.Dispose()

            Dim fr As New frmReports_Viewer

            Dim m_Report As New ReportDocument
            Dim rptPath As String
            ' Language id 1 selects English and any other id selects Arabic. A .rpt file under
            ' Report_Path is preferred, with the built-in report class as the fallback.
            If Not (default_language_master_id = 1) Then
                rptPath = mycon.con.Report_Path + "\" + "RPT_summary_customer_invoice_ar.rpt"
                If (IO.File.Exists(rptPath)) Then
                    m_Report.Load(rptPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                Else
                    m_Report = New RPT_summary_customer_invoice_ar
                End If

            Else
                rptPath = mycon.con.Report_Path + "\" + "RPT_summary_customer_invoice_en.rpt"
                If (IO.File.Exists(rptPath)) Then
                    m_Report.Load(rptPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                Else
                    m_Report = New RPT_summary_customer_invoice_en
                End If
            End If

            ' The data source is set before the parameters. Each parameter name must exist in the
            ' loaded report, and an error from a missing one is caught below.
            m_Report.SetDataSource(ds)
            ' These echo the filter texts as typed, blanks included, for display in the report.
            m_Report.SetParameterValue("fuser", txtCust_CodeFrom.Text)
            m_Report.SetParameterValue("tuser", txtCust_CodeTo.Text)
            m_Report.SetParameterValue("fbill", billf.Text)
            m_Report.SetParameterValue("tbill", txtDocRefTo.Text)
            m_Report.SetParameterValue("fdate", MaskedTextBox1.Text)
            m_Report.SetParameterValue("tdate", MaskedTextBox2.Text)
            ' curr receives the currency decimal setting rather than a currency code.
            m_Report.SetParameterValue("curr", Default_Currency_Decimal)

            ' Repeats the language test above so the lang parameter matches the report that was
            ' loaded.
            If Not (default_language_master_id = 1) Then
                m_Report.SetParameterValue("lang", "ar")
            Else
                m_Report.SetParameterValue("lang", "en")

            End If
            fr.CrystalReportViewer1.ReportSource = m_Report
            fr.Show()

        Catch ex As Exception
            ' Any failure in the query, report loading or parameter setting ends here, and the
            ' viewer is not shown.
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' ActiveControl is the box that was double-clicked, so the chosen bill number goes into the
    ''' upper bound.
    ''' </summary>
    Private Sub txtDocRefTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefTo.DoubleClick
        Dim frm As New FrmHelp
        frm.PosHelp("select bill_no,bill_time ", FrmHelp.Tables.bill_mast, 1, New String() {"bill_no", "bill_time"})
        If (frm.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            Me.ActiveControl.Text = frm.DataGridRow.Cells(0).Value
        Else
            frm.Close()
        End If
    End Sub

    ''' <summary>
    ''' Picking a start user also fills the end user, which makes a single-user range until the end
    ''' box is changed.
    ''' </summary>
    Private Sub txtCust_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCust_CodeFrom.DoubleClick
        Dim frm As New FrmHelp
        frm.PosHelp("select user_id,user_name ", FrmHelp.Tables.UserMast, 1, New String() {"user_id", "user_name"})
        If (frm.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            Me.ActiveControl.Text = frm.DataGridRow.Cells(0).Value
            txtDESCFrom.Text = frm.DataGridRow.Cells(1).Value
            txtCust_CodeTo.Text = frm.DataGridRow.Cells(0).Value
            txtDESCTo.Text = frm.DataGridRow.Cells(1).Value
        Else
            frm.Close()
        End If
    End Sub
    ''' <summary>
    ''' Changes only the upper user bound and its description.
    ''' </summary>
    Private Sub txtCust_CodeTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCust_CodeTo.DoubleClick
        Dim frm As New FrmHelp
        frm.PosHelp("select user_id,user_name ", FrmHelp.Tables.UserMast, 1, New String() {"user_id", "user_name"})
        If (frm.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            Me.ActiveControl.Text = frm.DataGridRow.Cells(0).Value
            txtDESCTo.Text = frm.DataGridRow.Cells(1).Value
        Else
            frm.Close()
        End If
    End Sub

    ''' <summary>
    ''' Picking a start bill also copies it to the end bill, which selects a single bill by default.
    ''' </summary>
    Private Sub billf_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles billf.DoubleClick
        Dim frm As New FrmHelp
        frm.PosHelp("select bill_no,bill_time", FrmHelp.Tables.bill_mast, 1, New String() {"bill_no", "bill_time"})
        If (frm.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            Me.ActiveControl.Text = frm.DataGridRow.Cells(0).Value
            txtDocRefTo.Text = frm.DataGridRow.Cells(0).Value
        Else
            frm.Close()
        End If
    End Sub

    ''' <summary>
    ''' mycon.IsNull replaces a missing customer name with an empty string.
    ''' </summary>
    Private Sub txt_customer_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_customer.DoubleClick
        Dim frm As New Cus_List_Help
        If (frm.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            txt_customer.Text = frm.Selected_Customer.Cells("code").Value
            txt_custoemr_name.Text = mycon.IsNull(frm.Selected_Customer.Cells("name").Value, "")
        Else
            frm.Close()
        End If
    End Sub

    ''' <summary>
    ''' Builds the customer lookup without showing it and seeds its search text. The code and name
    ''' are copied back only if the grid then reports a selected row, and the form is disposed
    ''' either way.
    ''' </summary>
    Private Sub txt_customer_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txt_customer.Validating
        Dim frm As New Cus_List_Help
        frm.TXTFIND.Text = txt_customer.Text

        If frm.DataGridView1.SelectedRows.Count > 0 Then

            txt_customer.Text = frm.Selected_Customer.Cells("code").Value
            txt_custoemr_name.Text = frm.Selected_Customer.Cells("name").Value
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' During data binding SelectedValue can be a DataRowView instead of the branch value, so the
    ''' location reload is skipped in that case.
    ''' </summary>
    Private Sub cmb_branch_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmb_branch.SelectedIndexChanged
        If Not (TypeOf cmb_branch.SelectedValue Is DataRowView) Then
            load_Inventory(cmb_loc, cmb_branch.SelectedValue, True)
        End If
    End Sub

    Private Sub txt_customer_TextChanged(sender As System.Object, e As System.EventArgs) Handles txt_customer.TextChanged

    End Sub
End Class
