' Shows a patient attendance report for one appointment. Print fills a DataSet with two tables:
' the appointment joined to patient, doctor, optional check-out and nationality rows, and all
' company_master rows. It then picks an Arabic or English report file from the configured report
' path, or falls back to the compiled rpt_patient_attend_ar report when the file is missing. The
' report is bound to the DataSet and shown in a viewer window. Any exception is reported in a
' message box.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Public Class cls_patient_attend
    Public Sub Print(ByVal cn As SqlConnection, ByVal doc_ref As String)
        Try
            ' A Nothing reference skips all work and no window opens. An empty string still runs
            ' the query.
            If Not (IsNothing(doc_ref)) Then
                ' The inner joins drop the appointment unless its patient and doctor rows exist.
                ' The left joins keep it when there is no check-out or nationality row, leaving
                ' those columns null.
                Dim strSQL As String = "SELECT cust_master.NAME, cl_appointment_master.doc_ref, cl_appointment_master.branch_code, cl_appointment_master.checked_in, cl_appointment_master.doc_date, HR_NAT_MASTER.Name AS nationality, 
                  cust_master.nationality_code, UserMast.User_Name AS doctor_name, cl_appointment_master.doctor_id, cust_master.ID, cl_patient_check_out.doctor_plane, cl_patient_check_out.patient_complain
FROM     cl_appointment_master INNER JOIN
                  cust_master ON cl_appointment_master.patient_code = cust_master.CODE INNER JOIN
                  UserMast ON cl_appointment_master.doctor_id = UserMast.User_Id LEFT OUTER JOIN
                  cl_patient_check_out ON cl_appointment_master.doc_ref = cl_patient_check_out.doc_ref LEFT OUTER JOIN
                  HR_NAT_MASTER ON cust_master.nationality_code = HR_NAT_MASTER.code "
                strSQL += " where cl_appointment_master.doc_ref=@doc_ref"
                Dim cmd As New SqlCommand(strSQL, cn)
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                Dim dataset As New DataSet
                Dim adp As New SqlDataAdapter(cmd)
                ' The names given to Fill become the table names inside the DataSet passed to the
                ' report.
                adp.Fill(dataset, "patient_attend")

                cmd = New SqlCommand("select * from company_master", cn)
                cmd.CommandType = CommandType.Text
                adp = New SqlDataAdapter(cmd)
                adp.Fill(dataset, "COMPANY_MASTER")
                adp.Dispose()
                cmd.Dispose()

                Dim view As New frmReports_Viewer()
                Dim rpt_doc As New ReportDocument()

                ' Any language id other than 1 selects the Arabic file name. Id 1 selects the
                ' English file name.
                If Code.default_language_master_id <> 1 Then
                    Dim str_path As String = mycon.con.Report_Path + "\rpt_patient_attend_ar.rpt"
                    ' When the file is absent, the report compiled into the application is used
                    ' instead of a file loaded from disk.
                    If System.IO.File.Exists(str_path) = False Then
                        rpt_doc = New rpt_patient_attend_ar()
                    Else
                        rpt_doc.Load(str_path, OpenReportMethod.OpenReportByDefault)
                    End If
                Else
                    Dim str_path As String = mycon.con.Report_Path + "\rpt_patient_attend_en.rpt"
                    If System.IO.File.Exists(str_path) = False Then
                        rpt_doc = New rpt_patient_attend_ar()
                    Else
                        rpt_doc.Load(str_path, OpenReportMethod.OpenReportByDefault)
                    End If
                End If



                ' The DataSet holds both tables, so patient rows and company rows reach the report
                ' together.
                rpt_doc.SetDataSource(dataset)

                view.CrystalReportViewer1.ReportSource = rpt_doc

                ' Show is non-modal, so Print returns while the viewer stays open.
                view.Show()
                dataset.Dispose()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
