' Lets the user browse recorded patient sick leaves and reprint one. On load, the doctor combo is
' filled with users who have at least one sick leave, plus an "All Doctors" entry whose value is
' "0". Every change to the date range, doctor or file number reruns load_leaves, which rebuilds
' the grid query from those filters. Printing takes the doc_ref of the selected grid row, fetches
' that record again, and feeds it to a Crystal report chosen by the language setting.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class frm_patient_sick_leave_inquery

    ''' <summary>
    ''' Doctors are limited to users whose User_Type is in the list held in the
    ''' appointment_screen_rights system parameter and whose user_id appears as emp_id in
    ''' cl_patient_sick_leave, so only doctors with recorded leaves are offered.
    ''' </summary>
    Public Sub load_doctor_list()
        Try

            Dim dbconn As SqlConnection = GetConnection(60)
            Dim ds As New DataSet
            Dim default_rights As String = get_system_parameter_value("appointment_screen_rights")
            Dim strQuery As String
            strQuery = " select user_id,user_name from usermast where User_Type in (" + default_rights + ") and user_id in (select emp_id from cl_patient_sick_leave)  "

            Dim cmd As New SqlCommand(strQuery, dbconn)
            cmd.CommandType = CommandType.Text
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "hr_employee_master")

            If ds.Tables.Count > 0 Then
                ' The added row uses "0" as its id, which load_leaves treats as no doctor filter;
                ' it is appended, so it sits after the real doctors.
                ds.Tables(0).Rows.Add("0", "All Doctors")
            End If
            If Not IsNothing(dbconn) Then
                If dbconn.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    dbconn.Close()
                End If
                dbconn.Dispose()
            End If
            cmd.Dispose()
            ' DataSource is set before ValueMember, so change events raised during binding can see
            ' a DataRowView as SelectedValue; cmb_doctor_SelectedIndexChanged ignores those.
            cmb_doctor.DataSource = ds.Tables("hr_employee_master")
            cmb_doctor.DisplayMember = "user_name"
            cmb_doctor.ValueMember = "user_id"
            If ds.Tables.Count > 0 Then
                ' Starting on "0" shows all doctors; when this changes the selected index,
                ' SelectedIndexChanged runs the first grid load.
                cmb_doctor.SelectedValue = "0"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MessageBoxIcon.Hand, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Public Sub load_leaves()
        Try
            ' Guards against change events that arrive before the doctor combo holds a value.
            If IsNothing(cmb_doctor.SelectedValue) = True Then
                Exit Sub
            End If
            Dim dbconn As SqlConnection = GetConnection(60)
            Dim ds As New DataSet
            Dim strQuery As String
            ' The doctor name is looked up per row from usermast, and doc_date must fall between
            ' the two picked dates.
            strQuery = "select (select user_name from usermast where usermast.user_id=cl_patient_sick_leave.emp_id) as doctor_name ,doc_ref,pat_code as file_no,pat_name as patient_name,admitted_on from cl_patient_sick_leave where doc_date between (convert(datetime,@fromdate)) and (convert(datetime,@todate))   "
            ' Example: with "All Doctors" the value is "0" and no emp_id clause is added, so every
            ' doctor's leaves in the range are returned; any other id restricts rows to that
            ' emp_id.
            If cmb_doctor.SelectedValue <> "0" Then
                strQuery = strQuery + " and emp_id = isnull(@emp_id,emp_id) "
            End If
            ' An empty file number adds no filter; any text must equal pat_code, so a partly typed
            ' number matches nothing.
            If txt_file_no.Text.Length > 0 Then
                strQuery = strQuery + " and cl_patient_sick_leave.pat_code=@pat_code "
            End If
            strQuery = strQuery + "order by create_date,doc_date"
            Dim cmd As New SqlCommand(strQuery, dbconn)
            cmd.CommandType = CommandType.Text
            ' Dates go to the server as strings in the application-wide format and are converted
            ' there, so that format must be one SQL Server's convert can parse.
            cmd.Parameters.AddWithValue("@fromdate", Format(dt_fromdate.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@todate", Format(dt_todate.Value, GlobalDatedFromat))
            ' All four parameters are added every time; those whose clauses were not appended go
            ' unused by the query.
            cmd.Parameters.AddWithValue("@emp_id", cmb_doctor.SelectedValue)
            cmd.Parameters.AddWithValue("@pat_code", txt_file_no.Text)

            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "dst_leaves")
            ' Binding through DataMember exposes the doc_ref column that Button1_Click reads from
            ' the selected row.
            DataGridView1.DataSource = ds
            DataGridView1.DataMember = "dst_leaves"

        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub frm_patient_sick_leave_inquery_Load(sender As Object, e As EventArgs) Handles Me.Load
        load_doctor_list()
    End Sub

    Private Sub dt_fromdate_ValueChanged(sender As Object, e As EventArgs) Handles dt_fromdate.ValueChanged
        load_leaves()
    End Sub

    Private Sub dt_todate_ValueChanged(sender As Object, e As EventArgs) Handles dt_todate.ValueChanged
        load_leaves()
    End Sub

    Private Sub cmb_doctor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_doctor.SelectedIndexChanged
        ' Skips the DataRowView value seen while the combo is being bound, so load_leaves only
        ' runs with a real user id.
        If TypeOf (cmb_doctor.SelectedValue) Is DataRowView Then
            Exit Sub
        End If
        load_leaves()

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Public Sub print_sick_leave(doc_ref As String)
        Try
            Dim ds As New DataSet
            Dim dbconn As SqlConnection = GetConnection(60)

            ' Pulls every column of the leave record, plus the patient name from cust_master
            ' matched on pat_code.
            Dim cmd_sick_leave As New SqlCommand("select *,(select  Name from cust_master where cust_master.code= cl_patient_sick_leave.pat_code) as pat_name from cl_patient_sick_leave where doc_ref=isnull(@doc_ref,doc_ref)", dbconn)
            cmd_sick_leave.CommandType = CommandType.Text

            cmd_sick_leave.Parameters.AddWithValue("@doc_ref", doc_ref)
            Dim da_sick_leave As New SqlDataAdapter(cmd_sick_leave)
            da_sick_leave.Fill(ds, "load_cl_patient_sick_leave")
            If Not IsNothing(dbconn) Then
                If dbconn.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    dbconn.Close()
                End If
                dbconn.Dispose()
            End If
            cmd_sick_leave.Dispose()

            ' The two embedded images are written as JPEG files in the startup folder because the
            ' report receives them as file paths through the checkedOk and nonechecked parameters.
            My.Resources.Round_None_Checked.Save(Application.StartupPath + "\Round_None_Checked.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            My.Resources.CheckedRound.Save(Application.StartupPath + "\CheckedRound.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            Dim rpt_sick_leave = New ReportClass
            Dim new_path As String = ""
            ' Any language id other than 1 looks for the _ar report file under the report path,
            ' and id 1 looks for the _en file; in both cases a missing file falls back to the
            ' compiled-in rpt_patient_sick_leave_en.
            If default_language_master_id <> 1 Then
                new_path = mycon.con().Report_Path + "\rpt_patient_sick_leave_ar.rpt"
                If Not System.IO.File.Exists(new_path) Then
                    rpt_sick_leave = New rpt_patient_sick_leave_en
                Else
                    rpt_sick_leave.Load(new_path, OpenReportMethod.OpenReportByDefault)
                End If
            Else
                new_path = mycon.con().Report_Path + "\rpt_patient_sick_leave_en.rpt"

                If Not System.IO.File.Exists(new_path) Then
                    rpt_sick_leave = New rpt_patient_sick_leave_en
                Else
                    rpt_sick_leave.Load(new_path, OpenReportMethod.OpenReportByDefault)
                End If
            End If

            rpt_sick_leave.SetDataSource(ds)
            rpt_sick_leave.SetParameterValue("checkedOk", Application.StartupPath + "\CheckedRound.jpg")
            rpt_sick_leave.SetParameterValue("nonechecked", Application.StartupPath + "\Round_None_Checked.jpg")
            Dim dialog As PrintDialog = New PrintDialog
            ' The dialog opens with two copies preset; printing happens only on OK, and the report
            ' is closed and disposed either way.
            dialog.PrinterSettings.Copies = 2
            If dialog.ShowDialog() = DialogResult.OK Then
                rpt_sick_leave.PrintToPrinter(dialog.PrinterSettings, New PageSettings(), False)
            End If
            rpt_sick_leave.Close()
            rpt_sick_leave.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            ' Only the first selected row is printed, even when several are selected.
            print_sick_leave(DataGridView1.SelectedRows(0).Cells("doc_ref").Value)
        End If

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs)
        load_leaves()
    End Sub

    Private Sub txt_file_no_TextChanged(sender As Object, e As EventArgs) Handles txt_file_no.TextChanged
        ' Each keystroke reruns the query, so the grid stays empty until a complete file number is
        ' typed.
        load_leaves()

    End Sub
End Class
