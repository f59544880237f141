' Builds a post-dated cheque clearing report for a chosen cheque-date range and shows it in a
' Crystal Reports viewer. Button1 runs one batch holding two queries: the cheque rows and the
' company master. It fills both into one DataSet, picks a report layout by the current language
' and binds the tables and date parameters to it. Button2 closes the form.
Imports CrystalDecisions.CrystalReports.Engine

Public Class pop_pdc_transactions_clearing_report

    Public sql As String
    Public Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim dt As New DataSet
            Dim strSQL As String
            ' The CASE takes the party name from customers, suppliers or employees according to
            ' pdc_tran_type; any other type shows the raw pdc_tran_ref. Amount is the absolute net
            ' of the linked transaction, with a null side taken as zero: drAmt 0 and crAmt 500
            ' give 500. A null status reads 'Non Cleared', and a missing cleared_date falls back
            ' to cheque_date. The LEFT JOIN keeps cheques that have no charge account.
            strSQL = "SELECT        (CASE pdc_tran_type WHEN 'CUST' THEN " & _
                                              "                             (SELECT        name  " & _
                                              "                               FROM            cust_master " & _
                                              "                               WHERE        cust_master.code = pdc_tran_ref) WHEN 'SUP' THEN  " & _
                                              "                            (SELECT        name " & _
                                              "                               FROM            dbo.vw_supplier_party " & _
                                              "                               WHERE        vw_supplier_party.code = pdc_tran_ref) WHEN 'EMP' THEN  " & _
                                              "                            (SELECT        FULLNAME " & _
                                              "                               FROM            hr_employee " & _
                                              "                               WHERE        hr_employee.emp_no = pdc_tran_ref) ELSE pdc_tran_ref END) AS Name, " & _
                                              "                         dbo.acc_pdc_master.pdc_mode, dbo.acc_pdc_master.from_doc_type, dbo.acc_pdc_master.cleared_acc_tran_ref,  " & _
                                              "                         dbo.acc_pdc_master.acc_tran_ref, dbo.acc_pdc_master.acc_tran_id, dbo.acc_pdc_master.cheque_ref, dbo.acc_pdc_master.cheque_date, dbo.acc_pdc_master.from_doc_ref, dbo.acc_pdc_master.pdc_acc_ref, " & _
                                              "                         dbo.acc_pdc_master.tran_date, dbo.acc_pdc_master.bank_ref, dbo.acc_pdc_master.bank_acc_ref, ABS(ISNULL(dbo.acc_trans_master.drAmt,0) - ISNULL(dbo.acc_trans_master.crAmt,0)) AS Amount, " & _
                                              "                         dbo.acc_pdc_master.charge_amt, ISNULL(dbo.acc_pdc_master.status, 'Non Cleared') AS status, ISNULL(dbo.acc_pdc_master.cleared_date, dbo.acc_pdc_master.cheque_date) AS cleared_date, " & _
                                              "                         dbo.acc_pdc_master.clear_ref, dbo.acc_pdc_master.pdc_tran_ref, dbo.acc_pdc_master.pdc_tran_type, dbo.acc_pdc_master.charge_acc_ref, dbo.acc_master.acc_name as charge_acc_name" & _
                                                         " FROM            dbo.acc_pdc_master INNER JOIN " & _
                                                         "                         dbo.acc_trans_master ON dbo.acc_pdc_master.acc_tran_id = dbo.acc_trans_master.tran_id LEFT OUTER JOIN " & _
                                                         "                         dbo.acc_master ON dbo.acc_pdc_master.charge_acc_ref = dbo.acc_master.acc_ref "
            ' Both bounds are inclusive. The dates arrive as formatted strings, so
            ' GlobalDatedFromat must be a form that CONVERT(datetime) on the server can parse.
            strSQL = strSQL + " where cheque_date between convert(datetime,@fromdate) and convert(datetime,@todate) "
            ' A second statement in the same batch returns the company header row as a second
            ' result set.
            strSQL = strSQL + ";select * from company_master;"
            Dim cn As SqlClient.SqlConnection = GetConnection(60)

            Dim cmd As New SqlClient.SqlCommand(strSQL, cn)
            cmd.Parameters.AddWithValue("@fromdate", Format(dt_from.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@todate", Format(dt_to.Value, GlobalDatedFromat))
            Dim adp As New SqlClient.SqlDataAdapter(cmd)
            ' The adapter names the second result set after the base name plus "1", so this
            ' mapping must match the name passed to Fill for the company rows to land in
            ' COMPANY_MASTER.
            adp.TableMappings.Add("clearing_pdc_payment1", "COMPANY_MASTER")
            adp.Fill(dt, "clearing_pdc_payment")

            Dim rptv As New frmReports_Viewer
            Dim rptdoc As New ReportDocument

            ' A language id other than 1 selects the "_ar" layout; otherwise the "_en" layout is
            ' used. An .rpt file in Report_Path takes precedence, and the compiled report class is
            ' the fallback.
            If default_language_master_id <> 1 Then
                Dim rptReportPath As String = mycon.con().Report_Path & "\rpt_clearing_payment_ar.rpt"
                If IO.File.Exists(rptReportPath) Then
                    rptdoc.Load(rptReportPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                Else
                    rptdoc = New rpt_clearing_payment_ar
                End If
            Else
                Dim rptReportPath As String = mycon.con().Report_Path & "\rpt_clearing_payment_en.rpt"
                If IO.File.Exists(rptReportPath) Then
                    rptdoc.Load(rptReportPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                Else
                    rptdoc = New rpt_clearing_payment_en
                End If
            End If

            rptdoc.SetDataSource(dt)
            ' The company table is bound again on its own so the report's COMPANY_MASTER table
            ' gets that data table by name.
            rptdoc.Database.Tables("COMPANY_MASTER").SetDataSource(dt.Tables("COMPANY_MASTER"))
            rptdoc.SetParameterValue("fromdate", Format(dt_from.Value, GlobalDatedFromat))
            rptdoc.SetParameterValue("todate", Format(dt_to.Value, GlobalDatedFromat))
            ' Default_Currency_Decimal is passed as the report's curr parameter.
            rptdoc.SetParameterValue("curr", Default_Currency_Decimal)
            rptv.CrystalReportViewer1.ReportSource = rptdoc
            rptv.Show()
        Catch ex As Exception
            ' Any failure, from the query, the report load or the binding, only shows its message,
            ' and no viewer opens.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
