' This form runs a deposit report. The Get_SQL query selects deposit transactions within a date
' range, optionally narrowed to one transaction reference. Button1_Click fills a DataSet with
' those rows and with the company_master table. It then picks a detail or summary Crystal Report
' in Arabic or English, preferring an external .rpt file over the built-in report class. Finally
' it binds the data and shows the report in a viewer window.
Imports System.Data.SqlClient
Public Class pop_acc_deposit_report
    ''' <summary>
    ''' Only deposit rows whose header has from_doc_type 'Deposit' are returned, joined to their
    ''' header for the date and to Curr_Master for the currency name.
    ''' </summary>
    Public Function Get_SQL() As String
        Dim strMain As String
        strMain = "SELECT        TOP (100) PERCENT dbo.acc_tran_header.tran_ref, dbo.Curr_Master.Name AS curr_name, dbo.acc_deposit_tran.descr, dbo.acc_deposit_tran.source_code, dbo.acc_deposit_tran.source_name,
                           dbo.acc_deposit_tran.source_acc_ref, dbo.acc_deposit_tran.amt, dbo.acc_deposit_tran.curr_code, dbo.acc_deposit_tran.rate, dbo.acc_deposit_tran.cheque_ref, dbo.acc_deposit_tran.cheque_date,
                           dbo.acc_deposit_tran.deposit_to_acc_ref, dbo.acc_tran_header.tran_date FROM            dbo.acc_deposit_tran INNER JOIN
                         dbo.acc_tran_header ON dbo.acc_deposit_tran.acc_tran_ref = dbo.acc_tran_header.tran_ref INNER JOIN
                         dbo.Curr_Master ON dbo.acc_deposit_tran.curr_code = dbo.Curr_Master.Code WHERE        (dbo.acc_tran_header.from_doc_type = 'Deposit')   "
        ' BETWEEN includes both ends, so rows dated exactly on the from or to date are kept.
        strMain = strMain & " and acc_tran_header.tran_date between @fromdate and @todate"
        ' This test must match the one in Button1_Click. If the SQL names @tran_ref but no
        ' parameter was added, the command fails.
        If txt_doc_id.Text.Length > 0 Then
            strMain = strMain & " and acc_tran_header.tran_ref=@tran_ref"
        End If
        Return strMain
    End Function

    Public Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim cn As SqlConnection = GetConnection(60)
            Dim cmd As SqlCommand
            Dim ds As DataSet
            Dim da As SqlDataAdapter
            cmd = New SqlCommand(Get_SQL, cn)
            cmd.CommandType = CommandType.Text
            ' Both dates are sent as text formatted with GlobalDatedFromat rather than as date
            ' values, so the comparison depends on that format.
            cmd.Parameters.AddWithValue("@fromdate", Format(dt_from.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@todate", Format(dt_to.Value, GlobalDatedFromat))
            If txt_doc_id.Text.Length > 0 Then
                cmd.Parameters.AddWithValue("@tran_ref", txt_doc_id.Text)
            End If
            da = New SqlDataAdapter
            ds = New DataSet
            da.SelectCommand = cmd
            da.Fill(ds, "deposit_report")
            ' The same connection is reused for a second query. It loads into a table named
            ' COMPANY_MASTER, which the report binds to by that exact name below.
            cmd = New SqlCommand("select * from company_master", cn)
            cmd.CommandType = CommandType.Text
            da = New SqlDataAdapter(cmd)
            da.Fill(ds, "COMPANY_MASTER")
            Dim frm As New frmReports_Viewer()
            Dim myrpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            ' rd_doc selects the detailed layout and any other choice gives the summary. A
            ' default_language_master_id other than 1 selects the _ar report.
            If rd_doc.Checked = True Then


                If default_language_master_id <> 1 Then
                    Dim report_path = con().Report_Path & "\rpt_acc_deposit_report_ar.rpt"
                    ' A file in con().Report_Path takes priority, and the compiled report class is
                    ' used only when that file is absent.
                    If System.IO.File.Exists(report_path) Then
                        myrpt.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)

                    Else
                        myrpt = New rpt_acc_deposit_report_ar

                    End If
                Else
                    Dim report_path = con().Report_Path & "\rpt_acc_deposit_report_en.rpt"
                    If System.IO.File.Exists(report_path) Then
                        myrpt.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)

                    Else
                        myrpt = New rpt_acc_deposit_report_en

                    End If

                End If
            Else

                If default_language_master_id <> 1 Then
                    Dim report_path = con().Report_Path & "\rpt_acc_deposit_report_summary_ar.rpt"
                    If System.IO.File.Exists(report_path) Then
                        myrpt.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)

                    Else
                        myrpt = New rpt_acc_deposit_report_summary_ar

                    End If
                Else
                    Dim report_path = con().Report_Path & "\rpt_acc_deposit_report_summary_en.rpt"
                    If System.IO.File.Exists(report_path) Then
                        myrpt.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)

                    Else
                        myrpt = New rpt_acc_deposit_report_summary_en

                    End If

                End If
            End If
            myrpt.SetDataSource(ds)
            myrpt.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))
            ' The report must define a parameter named curr. Otherwise this call throws and the
            ' Catch below handles it.
            myrpt.SetParameterValue("curr", Default_Currency_Decimal)
            frm.CrystalReportViewer1.ReportSource = myrpt
            frm.Show()
        Catch ex As Exception
            ' Any failure in the query, report loading or binding ends here, so no viewer opens
            ' and the user only sees the message.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try


    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class
