' Shows account transfers as a Crystal report. Get_SQL builds a query joining transfer headers,
' transfer details and currency names, limited to 'Transfer' documents in a date range and, when
' txt_doc_id has text, to one transaction reference. Button1_Click binds the matching parameters,
' fills one DataSet with that result and the company table, picks one of four report layouts by
' detail or summary choice and language, and opens it in a viewer form.
Imports System.IO
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Net.Mail
Public Class pop_acc_transfer_report
    Function Get_SQL() As String
        Dim strSQL As String = ""
        ' Each fragment that ends in "INNER JOIN" or "FROM" is followed by one that starts with
        ' spaces, which keeps the joined string valid SQL.
        strSQL = "SELECT        dbo.acc_tran_header.tran_ref, dbo.acc_tran_header.tran_date, dbo.acc_tran_header.from_doc_ref, dbo.acc_tran_header.from_doc_type, " &
                         "dbo.acc_tran_header.sub_code, dbo.acc_tran_header.sub_name, " &
                          "                          dbo.acc_tran_header.descr, dbo.acc_transfer_details.from_acc, dbo.acc_transfer_details.to_acc, dbo.acc_transfer_details.from_amt, dbo.acc_transfer_details.to_amt, dbo.acc_transfer_details.from_charge, " &
                          "                          dbo.acc_transfer_details.to_charge, dbo.acc_transfer_details.curr_code, dbo.acc_transfer_details.rate, dbo.Curr_Master.Name, dbo.acc_transfer_details.from_acc_name, " &
                          "                          dbo.acc_transfer_details.to_acc_name FROM            dbo.acc_tran_header INNER JOIN" &
                          "                          dbo.acc_transfer_details ON dbo.acc_tran_header.tran_ref = dbo.acc_transfer_details.tran_ref INNER JOIN" &
                          "                          dbo.Curr_Master ON dbo.acc_transfer_details.curr_code = dbo.Curr_Master.Code WHERE        (dbo.acc_tran_header.from_doc_type = 'Transfer') " & "  "


        ' BETWEEN includes both ends, so transfers dated exactly on either picked date are listed.
        strSQL = strSQL & " and acc_tran_header.tran_date between @fromdate and @todate"
        If txt_doc_id.Text.Length > 0 Then
            strSQL = strSQL & " and acc_tran_header.tran_ref=@tran_ref"
        End If

        Return strSQL
    End Function
    Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Try
            Dim MyConnection As SqlConnection = Code.GetConnection(60)
            Dim Sql_Command As New SqlCommand(Get_SQL(), MyConnection)
            Sql_Command.CommandType = CommandType.Text
            ' Both dates are passed as strings in GlobalDatedFromat, so SQL Server must read that
            ' format as a date when it compares them with tran_date.
            Sql_Command.Parameters.AddWithValue("@fromdate", Format(dt_from.Value, GlobalDatedFromat))
            Sql_Command.Parameters.AddWithValue("@todate", Format(dt_to.Value, GlobalDatedFromat))
            If txt_doc_id.Text.Length > 0 Then
                Sql_Command.Parameters.AddWithValue("@tran_ref", txt_doc_id.Text)
            End If

            Dim MyAdapter_Request As New SqlDataAdapter
            Dim MyDataSet_Request As New DataSet

            MyAdapter_Request.SelectCommand = Sql_Command
            ' The report finds its data by table name, so "acc_transfer" and "COMPANY_MASTER" must
            ' match the table names the report layouts use.
            MyAdapter_Request.Fill(MyDataSet_Request, "acc_transfer")

            ' The second query reuses the same connection, and its result goes into the same
            ' DataSet under a second table name.
            Sql_Command = New SqlCommand("select * from company_master", MyConnection)
            Sql_Command.CommandType = CommandType.Text
            MyAdapter_Request = New SqlDataAdapter(Sql_Command)
            MyAdapter_Request.Fill(MyDataSet_Request, "COMPANY_MASTER")
            Dim frm_sales As New frmReports_Viewer
            Dim rptdoc As New ReportDocument
            ' rd_doc checked selects the detailed document layout and anything else selects the
            ' summary. Any language id other than 1 selects the Arabic-suffixed file.
            If rd_doc.Checked = True Then




                If default_language_master_id <> 1 Then

                    Dim reportFile As String
                    reportFile = con().Report_Path & "\rpt_transfere_document_ar.rpt"
                    ' A .rpt file in the report folder takes precedence over the report class
                    ' built into the program, which is used only when no such file exists.
                    If File.Exists(reportFile) Then
                        rptdoc.Load(reportFile, 0)
                    Else
                        rptdoc = New rpt_transfere_document_ar
                    End If
                Else
                    Dim reportFile As String
                    reportFile = con().Report_Path & "\rpt_transfere_document_en.rpt"
                    If File.Exists(reportFile) Then
                        rptdoc.Load(reportFile, 0)
                    Else
                        rptdoc = New rpt_transfere_document_en
                    End If
                End If


            Else

                If default_language_master_id <> 1 Then


                    Dim reportFile As String
                    reportFile = con().Report_Path & "\rpt_transfere_document_summary_ar.rpt"
                    If File.Exists(reportFile) Then
                        rptdoc.Load(reportFile, 0)
                    Else
                        rptdoc = New rpt_transfere_document_summary_ar
                    End If
                Else
                    Dim reportFile As String
                    reportFile = con().Report_Path & "\rpt_transfere_document_summary_en.rpt"
                    If File.Exists(reportFile) Then
                        rptdoc.Load(reportFile, 0)
                    Else
                        rptdoc = New rpt_transfere_document_summary_en
                    End If
                End If

            End If

            ' The whole DataSet is bound first. COMPANY_MASTER is then bound again by name to that
            ' report table.
            rptdoc.SetDataSource(MyDataSet_Request)
            rptdoc.Database.Tables("COMPANY_MASTER").SetDataSource(MyDataSet_Request.Tables("COMPANY_MASTER"))
            ' The report must define a parameter named "curr", which receives the default
            ' currency's decimal setting.
            rptdoc.SetParameterValue("curr", Default_Currency_Decimal)

            frm_sales.CrystalReportViewer1.ReportSource = rptdoc
            frm_sales.Show()


            Exit Sub


        Catch myerror As Exception
            ' Any failure in connecting, querying, loading the report or setting the parameter
            ' ends up here. Only its message is shown and no viewer opens.
            MessageBox.Show(Convert.ToString(myerror.Message))
        End Try
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
