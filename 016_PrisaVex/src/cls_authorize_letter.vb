' Prints the patient authorization letter for one appointment reference. Print gathers the
' appointment's patient, doctor, nationality and check-out columns and the company_master rows
' into a single DataSet. It loads the letter layout for the active language, either from the
' report folder or from the built-in report, then binds the data and displays it in a viewer form.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports System.IO

Public Class cls_authorize_letter

    Public Sub Print(ByVal cn As SqlConnection, ByVal doc_ref As String)

        Try
            ' Nothing is the only rejected input; an unknown reference yields a letter with no
            ' patient data.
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

                ' The left outer joins keep the appointment when it has no check-out or
                ' nationality row, leaving doctor_plane, patient_complain or nationality null.
                SqlStr = SqlStr & " where cl_appointment_master.doc_ref=@doc_ref"

                Dim sqlcomm As New SqlClient.SqlCommand(SqlStr, cn)
                sqlcomm.Parameters.AddWithValue("@doc_ref", doc_ref)
                Dim ds As New DataSet
                Dim da As New SqlClient.SqlDataAdapter(sqlcomm)
                ' The report finds its data by the table names patient_authorize_letter and
                ' COMPANY_MASTER, so both must stay as written.
                da.Fill(ds, "patient_authorize_letter")

                sqlcomm = New SqlClient.SqlCommand("select * from company_master", cn)
                sqlcomm.CommandType = CommandType.Text
                da = New SqlClient.SqlDataAdapter(sqlcomm)
                da.Fill(ds, "COMPANY_MASTER")
                da.Dispose()
                sqlcomm.Dispose()


                Dim [oR] As New frmReports_Viewer
                Dim report As New ReportDocument


                Dim path As String


                ' Language id 1 uses the English file name and any other id uses the Arabic one.
                ' The built-in report is created only when that file is missing.
                If Not default_language_master_id = 1 Then
                    path = mycon.con.Report_Path & "\rpt_pat_authorization_letter_ar.rpt"
                    If Not File.Exists(path) Then
                        report = New rpt_pat_authorization_letter_ar
                    Else
                        report.Load(path, OpenReportMethod.OpenReportByDefault)
                    End If

                Else
                    path = mycon.con.Report_Path & "\rpt_pat_authorization_letter_en.rpt"
                    If Not File.Exists(path) Then
                        report = New rpt_pat_authorization_letter_ar
                    Else
                        report.Load(path, OpenReportMethod.OpenReportByDefault)
                    End If

                End If

                report.SetDataSource(ds)
                [oR].CrystalReportViewer1.ReportSource = report
                [oR].Show()
                ds.Dispose()
            End If
        Catch ex As Exception
            ' Query, load and binding errors all land here as a message, and the caller is not
            ' told.
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try


    End Sub

End Class
