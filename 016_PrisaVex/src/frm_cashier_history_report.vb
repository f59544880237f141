' Builds and shows a cashier history report for a chosen date range and branch. On load, both date
' boxes are set to today and the branch list is filled. Printing fills one DataSet from the
' rpt_cashier_history stored procedure and from company_master. It then picks the _ar or _en
' Crystal layout, binds both tables by name, sets header parameters and opens the viewer. Any
' exception is reported in a message box.
Imports System.Data.SqlClient
Imports System.IO
Public Class frm_cashier_history_report

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub frm_cashier_history_report_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both dates default to today, so printing without edits reports a single day.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        load_branches(cmb_branch, True)

    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click


        Try
            Using con As SqlConnection = GetConnection(60)
                Dim cmd As New SqlCommand("rpt_cashier_history", con)
                cmd.CommandType = CommandType.StoredProcedure
                ' Dates go to the procedure as the masked boxes' text, formatted with
                ' GlobalDatedFromat.
                cmd.Parameters.AddWithValue("@fromdate", MaskedTextBox1.Text)
                cmd.Parameters.AddWithValue("@todate", MaskedTextBox2.Text)
                cmd.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)
                cmd.Parameters.AddWithValue("@user_id", txtCust_CodeFrom.Text)
                cmd.Parameters.AddWithValue("@userid", usr_id)
                Dim da As New SqlDataAdapter(cmd)
                Dim ds As New DataSet()
                ' The table names given to Fill are the keys used later by SetDataSource, so
                ' renaming one here breaks the binding.
                da.Fill(ds, "CashierHistoryData")


                cmd = New SqlCommand("Select * from company_master", con)
                cmd.CommandType = CommandType.Text
                da = New SqlDataAdapter(cmd)
                da.Fill(ds, "COMPANY_MASTER")

                Dim FrmReport As New frmReports_Viewer
                Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
                Dim Report_Path As String

                ' Any language id other than 1 selects the _ar layout, and id 1 selects _en.
                If default_language_master_id <> 1 Then
                    Report_Path = mycon.con().Report_Path + "\" + "rpt_cashier_history_ar.rpt"
                    ' A .rpt file in the configured report folder takes precedence and is opened
                    ' from a temp copy. Only when it is absent is the compiled report class used.
                    If Not File.Exists(Report_Path) Then
                        Report = New rpt_cashier_history_ar
                    Else
                        Report.Load(Report_Path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                Else
                    Report_Path = mycon.con().Report_Path + "\" + "rpt_cashier_history_en.rpt"
                    If Not File.Exists(Report_Path) Then
                        Report = New rpt_cashier_history_en
                    Else
                        Report.Load(Report_Path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                End If

                Report.Database.Tables("rpt_cashier_history").SetDataSource(ds.Tables("CashierHistoryData"))
                Report.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))


                Report.SetParameterValue("curr", Default_Currency_Decimal)
                ' The branch shown in the header is the combo's display text, while the procedure
                ' received its SelectedValue.
                Report.SetParameterValue("branchname", cmb_branch.Text)
                Report.SetParameterValue("fromdate", MaskedTextBox1.Text)
                Report.SetParameterValue("todate", MaskedTextBox2.Text)


                ' The viewer form is opened modelessly after the report is bound.
                FrmReport.CrystalReportViewer1.ReportSource = Report
                FrmReport.CrystalReportViewer1.Refresh()
                FrmReport.Show()
            End Using


        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try

    End Sub
End Class
