' Builds and shows a sick-leave report for patients from filter fields on the form, with lookup
' buttons that fill those fields from search dialogs. The preview handler picks one of three
' report layouts from the radio buttons and fills it with rows from load_cl_patient_sick_leave. It
' writes two check-mark images to the startup folder and passes their paths to the report as
' parameters.
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class pop_patient_sick_leave

    Private Sub btn_preview_report_Click(sender As Object, e As EventArgs) Handles btn_preview_report.Click
        Try
            Dim con As SqlClient.SqlConnection = GetConnection(60)
            Dim sd_fromdate As String
            Dim sd_todate As String
            Dim dsMyData As DataSet
            Dim frmviewReport As frmReports_Viewer

            ' A date picker value that is not a valid date becomes an empty string, and that empty
            ' string is passed on as the date filter.
            If IsDate(dt_fromdate.Value) Then
                sd_fromdate = Format(dt_fromdate.Value, GlobalDatedFromat)
            Else
                sd_fromdate = ""
            End If


            If IsDate(dt_todate.Value) Then
                sd_todate = Format(dt_todate.Value, GlobalDatedFromat)
            Else
                sd_todate = ""
            End If

            ' Starts as a bare ReportClass so that Load can fill it from an .rpt file on disk. The
            ' three radio checks run in order, so if more than one were checked, the last matching
            ' one would decide the layout.
            Dim rpt As New ReportClass

            If rd_summary.Checked = True Then
                rpt = New rpt_patient_sick_leave_summary()
            End If
            If rd_doc_report.Checked = True Then


                ' Writes the two images to disk before the layout file is loaded.
                My.Resources.Round_None_Checked.Save(Application.StartupPath + "\Round_None_Checked.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                My.Resources.CheckedRound.Save(Application.StartupPath + "\CheckedRound.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                Dim report_path As String
                ' Any language id other than 1 tries the Arabic layout file first. If neither
                ' layout file exists in Report_Path, the English report class built into the
                ' program is used.
                If Not default_language_master_id = 1 Then    'Arabic
                    report_path = mycon.con().Report_Path + "\rpt_patient_sick_leave_ar.rpt"
                    If Not File.Exists(report_path) Then
                        rpt = New rpt_patient_sick_leave_en
                    Else
                        rpt.Load(report_path, OpenReportMethod.OpenReportByDefault)
                    End If
                Else    'English
                    report_path = mycon.con().Report_Path + "\rpt_patient_sick_leave_en.rpt"
                    If Not File.Exists(report_path) Then
                        rpt = New rpt_patient_sick_leave_en
                    Else
                        rpt.Load(report_path, OpenReportMethod.OpenReportByDefault)
                    End If
                End If
            End If
            If rd_summary_per_doc.Checked = True Then
                rpt = New rpt_patient_sick_leave_summary_per_doc()
            End If

            dsMyData = load_cl_patient_sick_leave(txt_doc_ref.Text, txt_employee.Text, sd_fromdate, sd_todate, txt_file_no.Text)
            ' Renames the first table so it matches the table name that the report's data source
            ' binds to.
            dsMyData.Tables(0).TableName = "load_cl_patient_sick_leave"
            frmviewReport = New frmReports_Viewer
            rpt.SetDataSource(dsMyData)
            ' The images are saved again just before their file paths are set as parameters. This
            ' means the files exist whichever layout branch ran.
            My.Resources.Round_None_Checked.Save(Application.StartupPath + "\Round_None_Checked.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            My.Resources.CheckedRound.Save(Application.StartupPath + "\CheckedRound.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            rpt.SetParameterValue("checkedOk", Application.StartupPath + "\CheckedRound.jpg")
            rpt.SetParameterValue("nonechecked", Application.StartupPath + "\Round_None_Checked.jpg")
            frmviewReport.CrystalReportViewer1.ReportSource = rpt
            frmviewReport.Show()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MessageBoxIcon.Error, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim pop As New pop_find
        ' Searches hr_employee_master and shows employee name and id columns. The emp_id of the
        ' chosen row goes into the employee filter.
        pop.Find("select emp_id,emp_name ", "hr_employee_master", "", "", 0, {"emp_name:Employee Name", "emp_id:Employee ID"})
        If (pop.ShowDialog() = DialogResult.OK) Then
            txt_employee.Text = pop.DataGridRow.Cells("emp_id").Value
        End If

    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pop As New pop_find
        ' Searches existing sick-leave documents. Only the chosen doc_ref is copied into the
        ' filter.
        pop.Find("select doc_ref,pat_code,pat_name,doc_date", "cl_patient_sick_leave", "", "", 0, {"pat_code:FileNo.", "doc_ref:Ref", "pat_name:Patient Name"})
        If (pop.ShowDialog() = DialogResult.OK) Then
            txt_doc_ref.Text = pop.DataGridRow.Cells("doc_ref").Value
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Try
            Dim pop As New pop_dental_find_pateint
            ' Relabels the patient finder's OK button, since here it is only used to pick a
            ' patient file number from the "code" column.
            pop.btn_ok.Text = "Select"
            If (pop.ShowDialog() = DialogResult.OK) Then
                txt_file_no.Text = pop.DataGridView1.CurrentRow.Cells("code").Value
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
End Class
