' Shows a laser consent form for one appointment reference. Print loads the appointment's patient
' and doctor details and the company_master rows into a DataSet, picks the layout for the current
' language and binds the data. It then sets the report parameters from the first patient row, with
' blank signatures and dates, and sets the logo path when that file exists.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports System.IO

Public Class cls_laser_consent

    Public Sub Print(ByVal cn As SqlConnection, ByVal doc_ref As String)

        Try
            ' Only Nothing is skipped; an unknown reference fails later, at the first-row lookup.
            If IsNothing(doc_ref) = False Then

                '-###################################################################################################   
                '-------------PATIENT DATA

                Dim SqlStr As String = "SELECT cust_master.NAME, cl_appointment_master.doc_ref, cl_appointment_master.branch_code, cl_appointment_master.checked_in, cl_appointment_master.doc_date, HR_NAT_MASTER.Name AS nationality, 
                                  cust_master.nationality_code, UserMast.User_Name AS doctor_name, cl_appointment_master.doctor_id, cust_master.ID, cl_patient_check_out.doctor_plane, cl_patient_check_out.patient_complain
                FROM     cl_appointment_master INNER JOIN
                                  cust_master ON cl_appointment_master.patient_code = cust_master.CODE INNER JOIN
                                  UserMast ON cl_appointment_master.doctor_id = UserMast.User_Id LEFT OUTER JOIN
                                  cl_patient_check_out ON cl_appointment_master.doc_ref = cl_patient_check_out.doc_ref LEFT OUTER JOIN
                                  HR_NAT_MASTER ON cust_master.nationality_code = HR_NAT_MASTER.code "

                SqlStr = SqlStr & " where cl_appointment_master.doc_ref=@doc_ref"

                Dim sqlcomm As New SqlClient.SqlCommand(SqlStr, cn)
                sqlcomm.Parameters.AddWithValue("@doc_ref", doc_ref)
                Dim ds As New DataSet
                Dim da As New SqlClient.SqlDataAdapter(sqlcomm)
                ' The table is named patient because both the report binding and the parameter
                ' lookups below read it under that name.
                da.Fill(ds, "patient")

                sqlcomm = New SqlClient.SqlCommand("select * from company_master", cn)
                sqlcomm.CommandType = CommandType.Text
                da = New SqlClient.SqlDataAdapter(sqlcomm)
                da.Fill(ds, "COMPANY_MASTER")
                da.Dispose()
                sqlcomm.Dispose()


                Dim [oR] As New frmReports_Viewer
                Dim report As New ReportDocument


                Dim path As String


                ' Any id other than 1 tries the Arabic file. If the configured file is missing in
                ' either branch, the built-in English report is created instead.
                If Not default_language_master_id = 1 Then
                    path = mycon.con.Report_Path & "\rpt_laser_consent_ar.rpt"
                    If Not File.Exists(path) Then
                        report = New rpt_laser_consent_en
                    Else
                        report.Load(path, OpenReportMethod.OpenReportByDefault)
                    End If

                Else
                    path = mycon.con.Report_Path & "\rpt_laser_consent_en.rpt"
                    If Not File.Exists(path) Then
                        report = New rpt_laser_consent_en
                    Else
                        report.Load(path, OpenReportMethod.OpenReportByDefault)
                    End If

                End If

                report.SetDataSource(ds)
                ' Rows(0) assumes the reference matched an appointment. With no row it throws, and
                ' the outer handler shows the error instead of the viewer.
                report.SetParameterValue("patientname", ds.Tables("patient").Rows(0).Item("Name"))
                ' Every parameter gets a value so the viewer does not prompt for one; signatures
                ' and dates are left blank.
                report.SetParameterValue("patientsignature", "")
                report.SetParameterValue("doctorname", ds.Tables("patient").Rows(0).Item("doctor_name"))
                report.SetParameterValue("doctorsignature", "")
                report.SetParameterValue("docdate", "")
                report.SetParameterValue("patdate", "")
                ' Logo starts empty so the parameter is set even when no logo file is found.
                report.SetParameterValue("logo", "")
                ' Failures here are swallowed, so a bad logo path keeps the blank value and the
                ' report still shows.
                Try
                    If File.Exists(company_logo_path) Then
                        report.SetParameterValue("logo", company_logo_path)
                    End If
                Catch ex As Exception

                End Try

                [oR].CrystalReportViewer1.ReportSource = report
                [oR].Show()
                ds.Dispose()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try


    End Sub

End Class
