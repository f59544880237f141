''' <summary>
''' Creates, edits, previews and prints patient sick-leave certificates stored in
''' cl_patient_sick_leave. Entering or picking a file number runs Valdiate_Patient_details, which
''' fills the patient name, CPR and appointment list, then loads that patient's earlier certificates
''' into the grid. load_cl_patient_sick_leave reads one certificate into the shared dst_doc, and
''' both print routines give dst_doc to the Crystal report as its data. update_sick_leave saves the
''' form in one transaction, inserting or updating by doc_ref, then reloads the saved record. A
''' non-empty txt_doc_ref marks an open document: it stops file-number edits from reloading patient
''' details, and it enables printing once it is longer than one character.
''' </summary>
Public Class frm_patient_sick_leave
    ''' <summary>
    ''' Holds the certificate that was loaded last. Only load_cl_patient_sick_leave sets it, and
    ''' both print paths read it, so after a save the printed data is the record just reloaded.
    ''' </summary>
    Dim dst_doc As DataSet
    ''' <summary>
    ''' Kept as a field so that the Catch and Finally blocks of update_sick_leave can dispose of the
    ''' save's transaction.
    ''' </summary>
    Dim myTrans As SqlClient.SqlTransaction

    ''' <summary>
    ''' Reads getdate() from SQL Server so that new documents take the server's clock rather than
    ''' the workstation's. The first cell of the first row is the result.
    ''' </summary>
    Function get_server_date() As Date
        Try
            Dim con As SqlClient.SqlConnection = GetConnection(60)
            Dim dst As New DataSet
            Dim cmd As New SqlClient.SqlCommand("select getdate()", con)
            cmd.CommandType = CommandType.Text
            Dim dad As New SqlClient.SqlDataAdapter(cmd)
            dad.Fill(dst, "dst")
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    ' ClearAllPools empties every connection pool in the process, not only this
                    ' connection's pool, before the connection is closed.
                    SqlClient.SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()

            End If
            cmd.Dispose()
            If Not IsNothing(dst) Then
                If dst.Tables.Count > 0 Then
                    If dst.Tables(0).Rows.Count > 0 Then
                        Return dst.Tables(0).Rows(0).Item(0)
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, vbExclamation, vbOKOnly)

        End Try
        ' Reached when the query throws or returns no row, so the caller gets the local clock
        ' instead.
        Return Now
    End Function
    ''' <summary>
    ''' Binds DataGridView1 to every certificate for the patient, showing doc_ref, Admitted_On and
    ''' the issuing user's name. The inner joins leave out certificates whose pat_code or emp_id has
    ''' no match in cust_master or usermast.
    ''' </summary>
    Sub load_patient_sick_leave_history(ByVal pat_code As String)

        Try
            Dim sqlstatement As String = "" _
                       & "SELECT  cl_patient_sick_leave.doc_ref,cl_patient_sick_leave.Admitted_On as [SickLeave DateTime], usermast.User_Name as [Doctor Name]" _
                       & " FROM  cust_master" _
                       & " INNER JOIN   cl_patient_sick_leave" _
                       & " ON cust_master.CODE = cl_patient_sick_leave.pat_code" _
                       & " INNER JOIN  usermast" _
                       & " ON cl_patient_sick_leave.emp_id = usermast.user_id " _
                       & " where cl_patient_sick_leave.pat_code=@pat_code"
            Dim con As SqlClient.SqlConnection = GetConnection(60)
            Dim dst As New DataSet
            Dim cmd As New SqlClient.SqlCommand(sqlstatement, con)
            cmd.CommandType = CommandType.Text
            ' A Nothing code is sent as an empty string rather than as a null parameter value.
            cmd.Parameters.AddWithValue("@pat_code", If(pat_code, ""))
            Dim dad As New SqlClient.SqlDataAdapter(cmd)
            dad.Fill(dst, "history")
            Me.DataGridView1.DataSource = dst
            ' DataMember picks the table that Fill named "history" from the bound data set.
            Me.DataGridView1.DataMember = "history"

            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()

            End If
            cmd.Dispose()
        Catch ex As Exception

            MsgBox(ex.Message, Nothing, Nothing, vbExclamation, vbOKOnly)
        End Try


    End Sub
    ''' <summary>
    ''' Resets the form through clear_new, then fills it from the first row returned for doc_ref.
    ''' When no row comes back, the form stays as clear_new left it, and dst_doc still replaces the
    ''' previously loaded document.
    ''' </summary>
    Sub load_cl_patient_sick_leave(ByVal doc_ref As String)

        Try
            clear_new()
            dst_doc = mdl_sick_leaves.load_cl_patient_sick_leave(doc_ref, 0, "", "", "")
            If Not IsNothing(dst_doc) Then
                If dst_doc.Tables.Count > 0 Then
                    If dst_doc.Tables(0).Rows.Count > 0 Then
                        With dst_doc.Tables(0).Rows(0)
                            ' Changing the patient is blocked while a saved document is open;
                            ' clear_new enables the button again.
                            btn_find_patient.Enabled = False
                            txt_cpr.Text = .Item("pat_cpr")

                            txt_description.Text = .Item("Diagnosis")
                            ' txt_doc_ref is set before the file number so the txt_file_no
                            ' TextChanged handler returns early, and Valdiate_Patient_details then
                            ' runs once, explicitly.
                            txt_doc_ref.Text = doc_ref
                            txt_file_no.Text = ""
                            txt_file_no.Text = .Item("pat_code")
                            ' This clears the CPR set above and refills it from cust_master, and
                            ' it rebinds the appointment list and history grid for this patient.
                            ' The saved fields below then overwrite the name, attend time and
                            ' appointment that it set.
                            Valdiate_Patient_details()

                            txt_file_no.Text = ""
                            txt_file_no.Text = .Item("pat_code")
                            If Not IsNothing(.Item("time_of_attend")) Then
                                ' Keeps only hours and minutes; for example, a stored time of
                                ' 14:05:33 on any date shows as 14:05.
                                txt_attend_time.Text = Format(.Item("time_of_attend"), "HH:mm")
                            Else
                                txt_attend_time.Text = ""
                            End If
                            If Not IsNothing(.Item("date_of_attend")) Then
                                ' The match is made against the app_time values that
                                ' Valdiate_Patient_details bound, so the saved appointment is
                                ' reselected when it is still in the patient's list.
                                cmb_appointment.SelectedValue = .Item("date_of_attend")
                            End If


                            txt_patient_name.Text = .Item("pat_name")
                            ch_a_l_d.Checked = .Item("advised_light_duty")
                            ch_a_p.Checked = .Item("accompanying_patient")
                            ch_p_f_f_d.Checked = .Item("patient_fit_for_duty")
                            ch_p_n_e_c.Checked = .Item("patient_needs_employee_care")
                            ch_p_u_f_d.Checked = .Item("patient_unfit_for_duty")
                            ch_r_s.Checked = .Item("report_sick")
                            dt_c_o.Value = .Item("Commencing_On")
                            dt_doc_date.Value = .Item("doc_date")
                            ' The day-off count goes back into the combo as text, which
                            ' btn_update_record_Click later requires to be numeric.
                            cmb_day_off.Text = .Item("no_off_day")

                        End With


                    End If
                End If
            End If


        Catch ex As Exception

            MsgBox(ex.Message, Nothing, Nothing, vbExclamation, vbOKOnly)

        End Try


    End Sub


    ''' <summary>
    ''' Prints the loaded certificate straight to a printer. It first writes the two round
    ''' check-mark images next to the executable, because the report receives their file paths
    ''' through the checkedOk and nonechecked parameters.
    ''' </summary>
    Sub print_doc()
        My.Resources.Resources.Round_None_Checked.Save(Application.StartupPath & "\Round_None_Checked.jpg", Imaging.ImageFormat.Jpeg)
        My.Resources.Resources.CheckedRound.Save(Application.StartupPath & "\CheckedRound.jpg", Imaging.ImageFormat.Jpeg)

        Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportClass
        Dim rpt_name As String
        ' Any language id other than 1 looks for the Arabic layout under Report_Path, and id 1
        ' looks for the English one. If the file is missing, the compiled
        ' rpt_patient_sick_leave_en report is used in both cases.
        If Not default_language_master_id = 1 Then
            rpt_name = con().Report_Path & "\rpt_patient_sick_leave_ar.rpt"
            If Not System.IO.File.Exists(rpt_name) Then
                rpt = New rpt_patient_sick_leave_en
            Else
                rpt.Load(rpt_name)
            End If
        Else
            rpt_name = con().Report_Path & "\rpt_patient_sick_leave_en.rpt"
            If Not System.IO.File.Exists(rpt_name) Then
                rpt = New rpt_patient_sick_leave_en
            Else
                rpt.Load(rpt_name)
            End If
        End If

        rpt.SetDataSource(dst_doc)

        rpt.SetParameterValue("checkedOk", Application.StartupPath & "\CheckedRound.jpg")
        rpt.SetParameterValue("nonechecked", Application.StartupPath & "\Round_None_Checked.jpg")
        Dim p As New PrintDialog
        ' Two copies are preset, and the user can change this in the dialog before printing.
        ' PrintToPrinter is called with collation off.
        p.PrinterSettings.Copies = 2
        If p.ShowDialog = DialogResult.OK Then
            rpt.PrintToPrinter(p.PrinterSettings, New Printing.PageSettings, False)
        End If

    End Sub
    ''' <summary>
    ''' Runs a two-query batch for the current file number. Fill names the cust_master result
    ''' "status" and the appointments result "status1", and the code reaches them as Tables(0) and
    ''' Tables(1). Name and CPR are cleared first, so an unknown code leaves both blank.
    ''' </summary>
    Function Valdiate_Patient_details()


        Try
            txt_patient_name.Text = ""
            txt_cpr.Text = ""
            Dim dst As New DataSet
            Dim con As SqlClient.SqlConnection = GetConnection(60)

            ' last_app is a literal NULL in this query. apptime starts blank and is filled below
            ' with a readable label for each appointment.
            Dim sqlStr As String = "select   Code,  Name, ID as CPR, '' as Passport ,NULL as last_app" _
                    & "  from cust_master" _
                    & " where code=@file_no" _
                    & ";select   '' as apptime,app_time" _
                    & " from  cl_appointment_master" _
                    & " where patient_code=@file_no order by createdatetime desc"


            Dim com As New SqlClient.SqlCommand(sqlStr, con)
            com.CommandType = CommandType.Text
            com.Parameters.AddWithValue("@file_no", txt_file_no.Text)
            Dim dad As New SqlClient.SqlDataAdapter(com)
            dad.Fill(dst, "status")

            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()

            End If
            com.Dispose()
            If Not IsNothing(dst) Then
                If dst.Tables.Count > 0 Then
                    If dst.Tables(0).Rows.Count > 0 Then
                        txt_patient_name.Text = IsNull(dst.Tables(0).Rows(0).Item("name"), "")
                        txt_cpr.Text = IsNull(dst.Tables(0).Rows(0).Item("cpr"), "")
                        ' IsNothing returns False for a DBNull field, so this branch runs whenever
                        ' a customer row exists.
                        If Not IsNothing(dst.Tables(0).Rows(0).Item("last_app")) Then
                            txt_attend_time.Text = Format(CDate(IsNull(dst.Tables(0).Rows(0).Item("last_app"), Now)), "HH:mm")
                            cmb_appointment.Text = Format(CDate(IsNull(dst.Tables(0).Rows(0).Item("last_app"), Now)), GlobalDatedFromat)
                        Else
                            txt_attend_time.Text = ""
                            cmb_appointment.Text = ""
                        End If
                    End If
                    ' Gives each appointment a label of weekday name, day, month name and year.
                    ' Rows whose app_time is not a date keep the blank label. This loop runs even
                    ' when no customer row was found.
                    For Each r As DataRow In dst.Tables(1).Rows
                        If IsDate((r!app_time)) Then
                            Dim op = Format((r!app_time), "dddd,d MMMM , yyyy")
                            r!apptime = op.ToString
                        End If

                    Next
                    ' AcceptChanges marks the label edits as unchanged before the table is bound.
                    dst.AcceptChanges()
                    ' The list shows apptime and takes app_time as its value. Its
                    ' SelectedIndexChanged handler then copies the chosen time into
                    ' txt_attend_time.
                    cmb_appointment.DataSource = dst.Tables(1)
                    cmb_appointment.ValueMember = "app_time"
                    cmb_appointment.DisplayMember = "apptime"
                End If
            End If
            ' The history grid is refreshed for the same file number even when cust_master had no
            ' row for it.
            load_patient_sick_leave_history(txt_file_no.Text)

        Catch ex As Exception

            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Opens the patient search. Setting txt_file_no raises TextChanged, which loads the patient's
    ''' details unless a document is open. The name taken from the dialog's grid then replaces the
    ''' name that lookup read.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_find_patient.Click
        Try
            Dim dialog As New pop_dental_find_pateint
            dialog.btn_ok.Text = "Select"
            If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                txt_file_no.Text = dialog.DataGridView1.CurrentRow.Cells.Item("code").Value
                txt_patient_name.Text = dialog.DataGridView1.CurrentRow.Cells.Item("name").Value

            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, vbExclamation, vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the form as one T-SQL batch inside a transaction. BeginTransaction requires the
    ''' connection from GetConnection to be already open.
    ''' </summary>
    Sub update_sick_leave()
        Dim con As SqlClient.SqlConnection = GetConnection(60)
        Dim is_new As Boolean = True
        If Me.txt_doc_ref.Text = "" Then
            is_new = True
        Else
            is_new = False
        End If
        SqlClient.SqlConnection.ClearAllPools()
        Dim cmd As SqlClient.SqlCommand
        cmd = con.CreateCommand

        cmd.CommandType = CommandType.StoredProcedure

        myTrans = con.BeginTransaction()
        cmd.Connection = con

        ' Assign transaction object for a pending local transaction.
        cmd.Transaction = myTrans

        Try
            Dim doc_ref As String = Nothing
            doc_ref = txt_doc_ref.Text
            If doc_ref = "" Then
                ' An empty reference gets a new one from Auto_Generate with the prefix "SLEAV".
                ' The command passed in is already bound to this transaction.
                doc_ref = Auto_Generate(cmd, "SLEAV")
            End If

            ' The batch replaces the @Admitted_On value sent from the client with the server time.
            ' As a result, each save, including an update, stamps Admitted_On with the moment of
            ' saving, and the history grid shows that time.
            Dim str As String = "set @Admitted_On = (select getdate() )"
            ' The count decides the path: 0 inserts a new row, and a count above 0 updates every
            ' column of the rows with this doc_ref. This lets one batch serve both new and
            ' existing documents.
            str = str & "declare @check int ;set @check = (select count(doc_ref) from cl_patient_sick_leave where doc_ref=@doc_ref);"
            str = str & "if @check = 0  begin"
            str = str & " insert into cl_patient_sick_leave (doc_date,doc_ref,pat_code,pat_name,pat_cpr,report_sick,accompanying_patient,time_of_attend,date_of_attend,patient_fit_for_duty,patient_unfit_for_duty,advised_light_duty,patient_needs_employee_care,no_off_day,Commencing_On,Diagnosis,Admitted_On,Discharge_on,doc_name,License_No,Speciality,branch_master_id,company_master_id,emp_id) values "
            str = str & " (@doc_date,@doc_ref, @pat_code,@pat_name,@pat_cpr,@report_sick,@accompanying_patient,convert(datetime,@time_of_attend),convert (datetime,@date_of_attend),@patient_fit_for_duty,@patient_unfit_for_duty,@advised_light_duty,@patient_needs_employee_care,@no_off_day,@Commencing_On,@Diagnosis,@Admitted_On,@Discharge_on,@doc_name,@License_No,@Speciality,@branch_master_id,@company_master_id,@emp_id); "
            str = str & " end "
            str = str & " if @check > 0  begin "
            str = str & " update cl_patient_sick_leave set doc_date=@doc_date,pat_code=@pat_code,pat_name=@pat_name,pat_cpr=@pat_cpr,report_sick=@report_sick,accompanying_patient=@accompanying_patient,time_of_attend=convert(datetime,@time_of_attend),date_of_attend=convert(datetime,@date_of_attend),patient_fit_for_duty=@patient_fit_for_duty,patient_unfit_for_duty=@patient_unfit_for_duty,advised_light_duty=@advised_light_duty,patient_needs_employee_care=@patient_needs_employee_care,no_off_day=@no_off_day,Commencing_On=@Commencing_On,Diagnosis=@Diagnosis,Admitted_On=@Admitted_On,Discharge_on=@Discharge_on,doc_name=@doc_name,License_No=@License_No,Speciality=@Speciality,branch_master_id=@branch_master_id,company_master_id=@company_master_id,emp_id=@emp_id  where doc_ref=@doc_ref; "
            str = str & " end "

            cmd.CommandText = str
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            ' The reference is sent as InputOutput and read back after execution. The batch never
            ' assigns it, so the value read back is the one that was sent.
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50)
            cmd.Parameters("@doc_ref").Value = doc_ref
            cmd.Parameters("@doc_ref").Direction = ParameterDirection.InputOutput
            ' Dates go as strings in GlobalDatedFromat and are converted by the server. The
            ' appointment chosen in cmb_appointment, whose time the attend time box shows, goes as
            ' its app_time for both the attend date and time; with none chosen, they are the doc
            ' date and the client clock at save time.
            Dim appointment As Object = If(IsDate(cmb_appointment.SelectedValue), cmb_appointment.SelectedValue, Nothing)
            cmd.Parameters.AddWithValue("@doc_date", Format(Me.dt_doc_date.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@Admitted_On", Format(Me.dt_doc_date.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@pat_code", txt_file_no.Text)
            cmd.Parameters.AddWithValue("@pat_name", txt_patient_name.Text)
            cmd.Parameters.AddWithValue("@pat_cpr", txt_cpr.Text)
            cmd.Parameters.AddWithValue("@report_sick", ch_r_s.Checked)
            cmd.Parameters.AddWithValue("@accompanying_patient", ch_a_p.Checked)
            cmd.Parameters.AddWithValue("@time_of_attend", If(appointment, Now()))
            cmd.Parameters.AddWithValue("@date_of_attend", If(appointment, Format(Me.dt_doc_date.Value, GlobalDatedFromat)))
            cmd.Parameters.AddWithValue("@patient_fit_for_duty", ch_p_f_f_d.Checked)
            cmd.Parameters.AddWithValue("@patient_unfit_for_duty", ch_p_u_f_d.Checked)
            cmd.Parameters.AddWithValue("@advised_light_duty", ch_a_l_d.Checked)
            cmd.Parameters.AddWithValue("@patient_needs_employee_care", ch_p_n_e_c.Checked)
            ' The day-off count is sent as the combo's text; the click handler has already checked
            ' that it is numeric.
            cmd.Parameters.AddWithValue("@no_off_day", Me.cmb_day_off.Text)
            cmd.Parameters.AddWithValue("@Commencing_On", Me.dt_c_o.Value)
            cmd.Parameters.AddWithValue("@Diagnosis", txt_description.Text)
            cmd.Parameters.AddWithValue("@Discharge_on", "")
            cmd.Parameters.AddWithValue("@doc_name", user_name)
            cmd.Parameters.AddWithValue("@License_No", "")
            cmd.Parameters.AddWithValue("@Speciality", "")
            cmd.Parameters.AddWithValue("@branch_master_id", Branch_Code)
            ' Branch_Code fills both the branch id and the company id.
            cmd.Parameters.AddWithValue("@company_master_id", Branch_Code)
            cmd.Parameters.AddWithValue("@emp_id", usr_id)
            cmd.ExecuteNonQuery()
            doc_ref = cmd.Parameters("@doc_ref").Value
            ' The commit happens before any form update, so a failure after this point cannot undo
            ' the saved row.
            myTrans.Commit()
            ' Setting the reference enables printing, and the reload below reruns clear_new and
            ' refreshes dst_doc from the database, so later prints use the saved row.
            txt_doc_ref.Text = doc_ref
            If is_new Then

            Else

            End If

            MsgBox("Successfully Updated Document", Nothing, Nothing, vbExclamation, vbOKOnly)


            load_cl_patient_sick_leave(doc_ref)

        Catch ex As Exception
            Try
                ' Disposing an uncommitted SqlTransaction rolls it back, so a failed save leaves
                ' no row written. The message box then reports the error.
                myTrans.Dispose()
                MsgBox(ex.Message, Nothing, Nothing, vbExclamation, vbOKOnly)
            Catch sqlex As SqlClient.SqlException
                If (myTrans.Connection IsNot Nothing) Then
                    Console.WriteLine("An exception of type " + sqlex.GetType().ToString() + " was encountered while attempting to roll back the transaction.")

                End If
            End Try
            Console.WriteLine("An exception of type " + ex.GetType().ToString() + _
                "was encountered while inserting the data.")
            Console.WriteLine("Neither record was written to database.")
        Finally
            ' Runs on success and on failure, releasing both the transaction and the connection
            ' opened for this save.
            myTrans.Dispose()
            con.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Saves only when the day-off count is numeric and the CPR box is not empty.
    ''' </summary>
    Private Sub btn_update_record_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_update_record.Click
        If Not IsNumeric(cmb_day_off.Text) Then
            Code.MsgBox("please select how many day off for patient!", Nothing, Nothing, vbExclamation, vbOKOnly)
            Exit Sub
        End If
        If txt_cpr.Text = "" Then
            MsgBox("please enter CPR No. for patient!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        update_sick_leave()
    End Sub

    ''' <summary>
    ''' When True, the Load event skips clear_new, so values put on the form before it is shown are
    ''' kept.
    ''' </summary>
    Public Property Load_From_Another As Boolean = Nothing
    ''' <summary>
    ''' Prepares a blank new document, with "unfit for duty" and "report sick" checked by default.
    ''' </summary>
    Sub clear_new()
        Me.btn_update_record.Enabled = True
        Me.cmb_appointment.DataSource = Nothing
        ' The reference is cleared before the file number, so clearing txt_file_no passes the
        ' TextChanged guard and runs Valdiate_Patient_details with an empty code, which empties
        ' the grid and appointment list.
        Me.txt_doc_ref.Text = ""
        Me.txt_attend_time.Text = ""
        Me.txt_cpr.Text = ""
        Me.txt_description.Text = ""
        Me.txt_file_no.Text = ""
        Me.txt_patient_name.Text = ""
        Me.ch_a_l_d.Checked = False
        Me.ch_a_p.Checked = False
        Me.ch_p_f_f_d.Checked = False
        Me.ch_p_n_e_c.Checked = False
        Me.ch_p_u_f_d.Checked = True
        Me.ch_r_s.Checked = True
        ' Each call queries the server separately. If a call fails, it shows the error and returns
        ' the local clock time.
        Me.dt_doc_date.Value = get_server_date()
        Me.dt_c_o.Value = get_server_date()

        Me.btn_find_patient.Enabled = True
    End Sub

    Private Sub frm_patient_sick_leave_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Load_From_Another = False Then
            clear_new()
        End If
    End Sub

    ''' <summary>
    ''' Looks the patient up on every text change, so each keystroke triggers one lookup while no
    ''' document reference is shown.
    ''' </summary>
    Private Sub txt_file_no_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_file_no.TextChanged
        If txt_doc_ref.Text.Length > 0 Then
            Return
        End If
        Valdiate_Patient_details()

    End Sub

    Private Sub btn_print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_print.Click
        ' Uses the same report choice and image parameters as print_doc, but shows the report in
        ' frmReports_Viewer instead of printing it.
        Dim frm As New frmReports_Viewer
        My.Resources.Resources.Round_None_Checked.Save(Application.StartupPath & "\Round_None_Checked.jpg", Imaging.ImageFormat.Jpeg)
        My.Resources.Resources.CheckedRound.Save(Application.StartupPath & "\CheckedRound.jpg", Imaging.ImageFormat.Jpeg)

        Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim rpt_name As String
        If Not default_language_master_id = 1 Then
            rpt_name = con().Report_Path & "\rpt_patient_sick_leave_ar.rpt"
            If Not System.IO.File.Exists(rpt_name) Then
                rpt = New rpt_patient_sick_leave_en
            Else
                rpt.Load(rpt_name)
            End If
        Else
            rpt_name = con().Report_Path & "\rpt_patient_sick_leave_en.rpt"
            If Not System.IO.File.Exists(rpt_name) Then
                rpt = New rpt_patient_sick_leave_en
            Else
                rpt.Load(rpt_name)
            End If
        End If

        rpt.SetDataSource(dst_doc)

        rpt.SetParameterValue("checkedOk", Application.StartupPath & "\CheckedRound.jpg")
        rpt.SetParameterValue("nonechecked", Application.StartupPath & "\Round_None_Checked.jpg")
        frm.CrystalReportViewer1.ReportSource = rpt
        frm.Show()

    End Sub

    Private Sub btn_clear_record_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_clear_record.Click
        ' Clearing goes through load_cl_patient_sick_leave with "0" rather than calling clear_new
        ' alone, so dst_doc is replaced as well.
        load_cl_patient_sick_leave("0")

    End Sub

    Private Sub frm_patient_sick_leave_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txt_file_no.Focus()
    End Sub

    Private Sub txt_doc_ref_TextChanged(sender As Object, e As EventArgs) Handles txt_doc_ref.TextChanged
        ' A reference of zero or one character, such as the "0" the clear button loads, keeps
        ' printing disabled.
        If txt_doc_ref.Text.Length > 1 Then
            btn_print.Enabled = True
        Else
            btn_print.Enabled = False
        End If
    End Sub

    Private Sub cmb_appointment_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_appointment.SelectedIndexChanged
        ' Only a date value updates the attend time; otherwise the box keeps its current text.
        If IsDate(cmb_appointment.SelectedValue) Then
            txt_attend_time.Text = Format(CDate(cmb_appointment.SelectedValue), "HH:mm")
        End If
    End Sub
End Class
