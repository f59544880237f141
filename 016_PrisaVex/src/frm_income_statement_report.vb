' Builds a business summary report for a chosen date range and point of sale and shows it in a
' report viewer. Button1 runs the stored procedure with both picker dates and pos_id, fills one
' DataSet with its result plus the company table, and closes the connection. It then loads the
' report file from the report path, or falls back to a new rpt_business_report, binds both tables,
' passes the currency and date parameters, and shows the viewer. Button2 closes the form.
Imports System.Data.SqlClient
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Public Class frm_income_statement_report
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim conpr As SqlConnection
            conpr = GetConnection(60)
            Dim qlan2 As String = "business_report"
            Dim com2 As SqlCommand
            com2 = New SqlCommand(qlan2, conpr)

            com2.CommandType = CommandType.StoredProcedure
            ' Dates are sent as text formatted with GlobalDatedFromat, not as date values; the
            ' same format is reused for the report parameters below.
            com2.Parameters.AddWithValue("@fromdate", Format(DateTimePicker1.Value, GlobalDatedFromat))
            com2.Parameters.AddWithValue("@todate", Format(DateTimePicker2.Value, GlobalDatedFromat))
            com2.Parameters.AddWithValue("@pos_id", pos_id)

            Dim da As New SqlDataAdapter
            da.SelectCommand = com2
            Dim ds As New DataSet
            ' These DataSet table names must match the names looked up when binding the report, or
            ' the lookup returns Nothing.
            da.Fill(ds, "rpt_business_summary")

            '********************************************************************************************************
            com2 = New SqlCommand("select * from company_master", conpr)
            com2.CommandType = CommandType.Text
            da = New SqlDataAdapter(com2)
            da.Fill(ds, "COMPANY_MASTER")

            If Not IsNothing(conpr) Then
                If conpr.State = ConnectionState.Open Then
                    ' ClearAllPools empties every pooled connection in the process, not just this
                    ' one.
                    SqlConnection.ClearAllPools()
                    conpr.Close()
                End If
                conpr.Dispose()
            End If
            com2.Dispose()


            Dim rpt As New frmReports_Viewer
            Dim rptds As New ReportDocument
            '****************************
            If default_language_master_id <> 1 Then
                Dim RptName = con.Report_Path & "\rpt_business_report.rpt"
                ' The report file on disk takes precedence; loading by temp copy leaves that file
                ' unlocked.
                If Not File.Exists(RptName) Then
                    rptds = New rpt_business_report
                Else
                    rptds.Load(RptName, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            Else
                Dim RptName = con.Report_Path & "\rpt_business_report.rpt"
                If Not File.Exists(RptName) Then
                    rptds = New rpt_business_report
                Else
                    rptds.Load(RptName, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            End If


            '*********************************
            rptds.SetDataSource(ds.Tables("rpt_business_summary"))
            ' The report must define a table named COMPANY_MASTER, otherwise this throws and the
            ' catch below handles it.
            rptds.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))


            rptds.SetParameterValue("curr", Default_Currency_Decimal)
            rptds.SetParameterValue("fromdate", Format(DateTimePicker1.Value, GlobalDatedFromat))
            rptds.SetParameterValue("todate", Format(DateTimePicker2.Value, GlobalDatedFromat))
            rpt.CrystalReportViewer1.ReportSource = rptds
            rpt.Show()
        Catch ex As Exception
            ' Any failure from query to report loading ends here, so no viewer opens.
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
