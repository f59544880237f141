' Lists a doctor's invoice summary for a date range and status in a grid, and prints it through a
' Crystal report. Changing either date or the status reloads both the summary and company_master
' into one DataSet kept by the form. Button1 passes that DataSet, with the same dates, to a report
' chosen by language.
Imports System.Data.SqlClient
Public Class frm_doctor_report_summary
    ''' <summary>
    ''' Filled by Load_invoices and read by Button1_Click; it is Nothing before the first successful
    ''' load and after a failed one.
    ''' </summary>
    Dim dst_report As DataSet
    Public Function get_status() As String
        get_status = Nothing

        ' If nothing is selected (index -1), or the index is above 3, no case matches and the
        ' result stays Nothing.
        Select Case Me.ComboBox1.SelectedIndex
            Case 0
                get_status = "0"
            Case 1
                get_status = "P"
            Case 2
                get_status = "O"
            Case 3
                get_status = "D"
        End Select
    End Function
    Public Sub Load_invoices()

        Try
            Dim cn As SqlConnection = GetConnection(60)
            Dim cmd As New SqlCommand("cl_doctor_summary_report", cn)
            cmd.CommandType = CommandType.StoredProcedure

            ' The doctor is the current usr_id, not a choice made on the form; both dates are sent
            ' as text in the shared GlobalDatedFromat pattern.
            cmd.Parameters.AddWithValue("@doctor_id", usr_id)
            cmd.Parameters.AddWithValue("@fromdate", Format(Me.DateTimePicker1.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@todate", Format(Me.DateTimePicker2.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@status", get_status)

            dst_report = New DataSet
            Dim da As New SqlClient.SqlDataAdapter(cmd)

            ' The table names given to the two fills must match the grid's DataMember and the
            ' report's table lookups in Button1_Click.
            da.Fill(dst_report, "cl_doctor_summary_report")

            cmd = New SqlCommand("select * from company_master", cn)
            cmd.CommandType = CommandType.Text
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dst_report, "COMPANY_MASTER")

            Me.DataGridView1.DataSource = dst_report
            Me.DataGridView1.DataMember = "cl_doctor_summary_report"
            ' The stored procedure must return a base_amt column; if it does not, the lookup
            ' throws and the Catch shows the message.
            Me.DataGridView1.Columns("base_amt").HeaderText = "Net Amt"
            If IsNothing(cn) = False Then
                If cn.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            cmd.Dispose()
        Catch ex As Exception
            ' Button1 checks dst_report for Nothing, so after a failed load it does nothing.
            dst_report = Nothing
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Every change to either date picker or to the status combo runs a complete reload.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        Load_invoices()
    End Sub

    Private Sub DateTimePicker2_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker2.ValueChanged
        Load_invoices()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Load_invoices()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If IsNothing(dst_report) = False Then
            Dim frm As New frmReports_Viewer
            Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument

            Dim report_path As String


            ' Any language id other than 1 uses the _ar file. If the chosen file is missing under
            ' Report_Path, both branches fall back to the compiled rpt_cl_doctor_summary_report.
            If default_language_master_id <> 1 Then


                report_path = mycon.con().Report_Path & "\rpt_cl_doctor_summary_report_ar.rpt"
                If System.IO.File.Exists(report_path) = False Then
                    rpt = New rpt_cl_doctor_summary_report
                Else
                    rpt.Load(report_path, )
                End If
            Else

                report_path = mycon.con().Report_Path & "\rpt_cl_doctor_summary_report_en.rpt"
                If System.IO.File.Exists(report_path) = False Then
                    rpt = New rpt_cl_doctor_summary_report
                Else
                    rpt.Load(report_path, )
                End If
            End If


            rpt.SetDataSource(dst_report.Tables("cl_doctor_summary_report"))

            ' COMPANY_MASTER is bound on its own, by the same name the second Fill used.
            rpt.Database.Tables("COMPANY_MASTER").SetDataSource((dst_report.Tables("COMPANY_MASTER")))

            rpt.SetParameterValue("curr", Code.Default_Currency_Decimal)


            ' These use the same format as the query parameters, so the printed range matches the
            ' data.
            rpt.SetParameterValue("fromdate", Format(Me.DateTimePicker1.Value, Code.GlobalDatedFromat))
            rpt.SetParameterValue("todate", Format(Me.DateTimePicker2.Value, Code.GlobalDatedFromat))
            frm.CrystalReportViewer1.ReportSource = rpt
            frm.Show()
        End If
    End Sub
End Class
