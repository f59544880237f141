' Lists the inventory periods in a combo box when the form loads, then builds a supplier
' outstanding report for the selected period and shows it in a Crystal Reports viewer. The report
' button depends on the combo having been filled first, because it reads from_date from the
' selected row. The report's stored procedure gets only that start date. Its result sets are
' renamed to the table names the report binds to. The report file is picked by language, with the
' built-in English report used when the file is missing.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.IO

Public Class frm_supplier_outstanding

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Sub load_inventory_period()
        Try
            Dim _dt As New DataTable
            ' The period label joins the month and year of from_date and to_date with " TO ", with
            ' no zero padding. Rows are sorted by closed, then yer, then prd.
            Dim Str As String = "select id, from_date, to_date, (convert(varchar,Month(from_date))+'-'+convert(varchar,year(from_date))) + ' TO ' + (convert(varchar,Month(to_date))+'-'+convert(varchar,year(to_date))) as period from sc_inv_calender order by closed, yer, prd;"
            Using con As SqlConnection = GetConnection(60)
                Using cmd As New SqlCommand(Str, con)
                    cmd.CommandType = CommandType.Text
                    Using sdr As SqlDataReader = cmd.ExecuteReader
                        _dt.Load(sdr)
                    End Using
                End Using
            End Using
            ' Binding the DataTable makes each combo item a DataRowView, which Button1_Click
            ' relies on to read from_date.
            cmb_period.DataSource = _dt
            cmb_period.ValueMember = "id"
            cmb_period.DisplayMember = "period"
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub frm_supplier_outstanding_Load(sender As Object, e As EventArgs) Handles Me.Load
        load_inventory_period()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim selectedPeriod As DataRowView = TryCast(cmb_period.SelectedItem, DataRowView)
            ' This stops the run when nothing is selected or the period has no start date, so
            ' Convert.ToDateTime never gets DBNull.
            If selectedPeriod Is Nothing OrElse IsDBNull(selectedPeriod("from_date")) Then
                MsgBox("Please select an inventory period.", MsgBoxStyle.Information)
                Exit Sub
            End If

            Dim startDate As DateTime = Convert.ToDateTime(selectedPeriod("from_date"))

            Dim dbs As New DataSet
            Using connection As SqlConnection = GetConnection(60)
                Using command As SqlCommand = New SqlCommand("rpt_supplier_outstanding", connection)
                    command.CommandType = CommandType.StoredProcedure
                    ' Only the period's from_date is passed, and to_date is not used here.
                    command.Parameters.Add("@start_date", SqlDbType.DateTime).Value = startDate

                    Using da As New SqlDataAdapter(command)
                        ' When the procedure returns several result sets, Fill names them
                        ' rpt_supplier_outstanding, rpt_supplier_outstanding1, and so on.
                        da.Fill(dbs, "rpt_supplier_outstanding")
                    End Using
                End Using
            End Using

            If dbs.Tables.Count < 2 Then
                Throw New ApplicationException("Supplier outstanding report did not return the expected report tables.")
            End If

            ' The first two result sets are renamed to the table names the report expects, so
            ' their order in the procedure matters.
            dbs.Tables(0).TableName = "rpt_acc_outstanding"
            dbs.Tables(1).TableName = "COMPANY_MASTER"

            Dim Viewer As New frmReports_Viewer
            Dim Report As New ReportDocument
            ' Language id 1 uses the English file, and any other id tries the _ar file. Both
            ' branches fall back to the compiled rpt_supplier_outstanding_en report.
            If default_language_master_id <> 1 Then
                Dim reportPath As String = Path.Combine(con().Report_Path, "rpt_supplier_outstanding_ar.rpt")
                If Not File.Exists(reportPath) Then
                    Report = New rpt_supplier_outstanding_en
                Else
                    ' OpenReportByTempCopy opens a temporary copy, so the .rpt file on disk is not
                    ' held open.
                    Report.Load(reportPath, OpenReportMethod.OpenReportByTempCopy)
                End If
            Else
                Dim reportPath As String = Path.Combine(con().Report_Path, "rpt_supplier_outstanding_en.rpt")
                If Not File.Exists(reportPath) Then
                    Report = New rpt_supplier_outstanding_en
                Else
                    Report.Load(reportPath, OpenReportMethod.OpenReportByTempCopy)
                End If
            End If

            Report.SetDataSource(dbs)
            Report.SetParameterValue("curr", Default_Currency_Decimal)
            Report.SetParameterValue("period", startDate)
            Viewer.CrystalReportViewer1.ReportSource = Report
            Viewer.Show()

        Catch ex As Exception
            ' Any failure, including the missing-tables exception, ends here, and the viewer is
            ' not shown.
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
