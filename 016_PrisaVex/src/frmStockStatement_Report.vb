' Runs a stock statement report for a chosen item, location and month range, and shows it in a
' Crystal Reports viewer. On load the location combo is filled from sc_loc, with an extra "All"
' row. Double-clicking the item code box opens a lookup dialog that fills the code and
' description. Button1 sends the filters to the rpt_stock_statment_report stored procedure, adds
' company_master rows to the same DataSet, and binds it to a details or summary report in Arabic
' or English.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.IO
Imports System.Data.SqlClient
Public Class frmStockStatement_Report
    Dim dd As String, mm As String, yy As String
    Dim sDate1 As String
    Dim dd2 As String, mm2 As String, yy2 As String
    Dim sDate2 As String
    Dim dDateF1 As Date
    Dim dDateF2 As Date
    Dim boolDate1 As Boolean = False
    Dim boolDate2 As Boolean = False


    ''' <summary>
    ''' Fills the location combo before the user can run the report, so cmb_loc.SelectedValue is
    ''' already bound when Button1 reads it.
    ''' </summary>
    Private Sub frmStockStatement_Report_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        load_locations()

    End Sub

    Private Sub txtAcc_CodeFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtAcc_CodeFrom.DoubleClick
        Dim frm_help As Items_HelpBarcode = New Items_HelpBarcode(True, "Service", False)
        frm_help.Find_Item_Master = True

        frm_help.BringToFront()

        frm_help.TXTFIND.Focus()
        If (frm_help.ShowDialog() = DialogResult.OK) Then
            txtAcc_CodeFrom.Text = frm_help.DataGridView1.CurrentRow.Cells("code").Value
            txtDescFrom.Text = frm_help.DataGridView1.CurrentRow.Cells("name").Value
        End If
        frm_help.Dispose()
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' The combo shows "name" and holds "code" as its value. A row with an empty code and the name
    ''' "All" is added after binding, so the empty code stands for every location.
    ''' </summary>
    Sub load_locations()
        Dim con As SqlConnection = Nothing
        Try

            Dim dataSet As DataSet = New DataSet
            con = GetConnection(60)

            '' ### Load Locations
            Dim load_loc As String = "select * from sc_loc ;"
            Dim cmd_load_loc As SqlCommand = New SqlCommand(load_loc, con)

            cmd_load_loc.CommandType = CommandType.Text
            Dim sqlDatAdapterLoc As SqlDataAdapter = New SqlDataAdapter(cmd_load_loc)

            sqlDatAdapterLoc.Fill(dataSet, "sc_loc")
            cmb_loc.DataSource = dataSet.Tables("sc_loc")

            cmb_loc.DisplayMember = "name"
            cmb_loc.ValueMember = "code"
            '' add all in cmb
            Dim row As DataRow = dataSet.Tables(0).Rows().Add(New Object() {})
            row("code") = ""
            row("name") = "All"
            dataSet.AcceptChanges()

            ' The connection is closed here on success. The Finally block disposes it again, so it
            ' is also released when an exception skips these lines.
            If Not IsNothing(con) Then

                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()

                    con.Close()
                End If
                con.Dispose()
            End If
            cmd_load_loc.Dispose()
            sqlDatAdapterLoc.Dispose()
            ' The empty value matches the added "All" row, so that row is selected by default.
            cmb_loc.SelectedValue = ""
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            If Not IsNothing(con) Then con.Dispose()
        End Try
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim con1 As SqlConnection = Nothing
        Try

            ' Formatting with "00" gives two-digit months, so month 3 becomes "03". The same
            ' string is sent as the procedure parameter and used again in the report's fromdate
            ' and todate text.
            Dim mm As String = Format(dtfrom.Value.Month, "00")
            Dim mmto As String = Format(dtto.Value.Month, "00")
            con1 = GetConnection(1000000)

            Dim cmd As SqlCommand = New SqlCommand("rpt_stock_statment_report", con1)
            cmd.CommandType = CommandType.StoredProcedure
            ' Any state other than rd_details checked sends "summary".
            If rd_details.Checked = True Then
                cmd.Parameters.AddWithValue("@reporttype", "details")
            Else
                cmd.Parameters.AddWithValue("@reporttype", "summary")
            End If
            cmd.Parameters.AddWithValue("@item_code", txtAcc_CodeFrom.Text)
            ' An empty location code is the value the "All" row carries.
            cmd.Parameters.AddWithValue("@loc_code", mycon.IsNull(cmb_loc.SelectedValue, ""))

            cmd.Parameters.AddWithValue("@yearfrom", dtfrom.Value.Year)
            cmd.Parameters.AddWithValue("@monthfrom", mm)
            cmd.Parameters.AddWithValue("@yearto", dtto.Value.Year)
            cmd.Parameters.AddWithValue("@monthto", mmto)
            cmd.Parameters.AddWithValue("@pos_id", pos_id)

            Dim da As SqlDataAdapter = New SqlDataAdapter()
            Dim ds As DataSet = New DataSet()
            da.SelectCommand = cmd
            ' The procedure result and company_master are filled into one DataSet under fixed
            ' table names, and SetDataSource below hands over the whole DataSet.
            da.Fill(ds, "rpt_stock_statment")
            da = New SqlDataAdapter("select * from company_master", conn)
            da.Fill(ds, "Company_master")
            SqlConnection.ClearAllPools()
            con1.Close()
            con1.Dispose()

            Dim frm As frmReports_Viewer = New frmReports_Viewer()

            Dim report As ReportDocument = New ReportDocument

            ' The report is chosen by type and language: a language id other than 1 picks the _ar
            ' report, otherwise _en. If the .rpt file exists in Report_Path, it is loaded by
            ' temporary copy and used instead of the compiled report class.
            Dim rptfilename As String
            If rd_details.Checked = True Then
                If (default_language_master_id <> 1) Then
                    rptfilename = mycon.con.Report_Path & "\rpt_stock_statement_ar.rpt"
                    If (Not File.Exists(rptfilename)) Then
                        report = New rpt_stock_statement_ar
                    Else
                        report.Load(rptfilename, OpenReportMethod.OpenReportByTempCopy)
                    End If
                Else
                    rptfilename = mycon.con.Report_Path & "\rpt_stock_statement_en.rpt"
                    If (Not File.Exists(rptfilename)) Then
                        report = New rpt_stock_statement_en
                    Else
                        report.Load(rptfilename, OpenReportMethod.OpenReportByTempCopy)
                    End If
                End If
            End If

            If rd_summary.Checked = True Then
                If (default_language_master_id <> 1) Then
                    rptfilename = mycon.con.Report_Path & "\rpt_stock_statement_summary_ar.rpt"
                    If (Not File.Exists(rptfilename)) Then
                        report = New rpt_stock_statement_summary_ar
                    Else
                        report.Load(rptfilename, OpenReportMethod.OpenReportByTempCopy)
                    End If
                Else
                    rptfilename = mycon.con.Report_Path & "\rpt_stock_statement_summary_en.rpt"
                    If (Not File.Exists(rptfilename)) Then
                        report = New rpt_stock_statement_summary_en
                    Else
                        report.Load(rptfilename, OpenReportMethod.OpenReportByTempCopy)
                    End If
                End If
            End If

            report.SetDataSource(ds)
            ' The date parameters are plain text: the two-digit month, a space, then the
            ' four-digit year.
            report.SetParameterValue("fromdate", mm & " " & dtfrom.Value.Year)
            report.SetParameterValue("todate", mmto & " " & dtto.Value.Year)
            report.SetParameterValue("curr", Default_Currency_Decimal)

            ' The viewer is shown non-modally and holds the report as its source, so this form can
            ' still be used.
            frm.CrystalReportViewer1.ReportSource = report
            frm.Show()

        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))
        Finally
            If Not IsNothing(con1) Then con1.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the end picker from being set earlier than the start picker.
    ''' </summary>
    Private Sub dtfrom_ValueChanged(sender As Object, e As EventArgs) Handles dtfrom.ValueChanged
        dtto.MinDate = dtfrom.Value
    End Sub

    Private Sub txtAcc_CodeFrom_TextChanged(sender As Object, e As EventArgs) Handles txtAcc_CodeFrom.TextChanged

    End Sub
End Class
