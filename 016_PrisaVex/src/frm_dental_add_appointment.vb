''' <summary>
''' Books a patient into a doctor's slot (cl_appointment_master), or changes the patient, time and
''' note of the booked appointment the diary opens with Load_Appointment. A new appointment takes
''' its number from the APP series and starts open (no status), as the diary counts it.
''' </summary>
Public Class frm_dental_add_appointment

    Public Property Appointment_Date As String
    ''' <summary>
    ''' Empty means a new appointment; only Load_Appointment sets it, and btn_save_Click inserts
    ''' when it is empty and updates otherwise.
    ''' </summary>
    Private doc_ref As String = ""

    Private Sub frm_dental_add_appointment_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Appointment_Date is applied only when no appointment was loaded before the form showed
        ' and the text parses as a date, so a loaded appointment keeps its own time.
        If doc_ref = "" AndAlso IsDate(Appointment_Date) Then dt_app_time.Value = CDate(Appointment_Date)
    End Sub

    Public Sub Load_Appointment(ByVal appointment_doc_ref As String)
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using cmd As New SqlClient.SqlCommand("select a.doc_ref, a.patient_code, a.app_time, a.notes, c.NAME from cl_appointment_master a left outer join cust_master c on a.patient_code = c.CODE where a.doc_ref=@doc_ref;", con)
                    cmd.Parameters.AddWithValue("@doc_ref", appointment_doc_ref)
                    Dim dt As New DataTable
                    dt.Load(cmd.ExecuteReader())
                    ' When no row matches, doc_ref and the fields stay unchanged, so a later save
                    ' still inserts a new appointment.
                    If dt.Rows.Count = 0 Then Exit Sub
                    doc_ref = appointment_doc_ref
                    txt_doc_ref.Text = doc_ref
                    txt_patient_code.Text = mycon.IsNull(dt.Rows(0)("patient_code"), "")
                    txt_patient_name.Text = mycon.IsNull(dt.Rows(0)("NAME"), "")
                    txt_notes.Text = mycon.IsNull(dt.Rows(0)("notes"), "")
                    ' A null app_time leaves the picker at its current value.
                    If Not IsDBNull(dt.Rows(0)("app_time")) Then dt_app_time.Value = CDate(dt.Rows(0)("app_time"))
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_find_patient_Click(sender As Object, e As EventArgs) Handles btn_find_patient.Click, txt_patient_code.DoubleClick
        Using f As New Cus_List_Help
            f.Backoffice_mode = True
            ' The patient fields change only when the user confirms with OK and a row is selected;
            ' cancelling keeps the previous patient.
            If f.ShowDialog() = DialogResult.OK AndAlso f.Selected_Customer IsNot Nothing Then
                txt_patient_code.Text = mycon.IsNull(f.Selected_Customer.Cells("code").Value, "")
                txt_patient_name.Text = mycon.IsNull(f.Selected_Customer.Cells("name").Value, "")
            End If
        End Using
    End Sub

    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        ' Without a patient code nothing is saved and the dialog stays open with focus on the
        ' patient finder.
        If txt_patient_code.Text = "" Then
            btn_find_patient.Focus()
            Exit Sub
        End If
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using cmd As New SqlClient.SqlCommand("", con)
                    If doc_ref = "" Then
                        ' doc_date is filled from the same @app_date value, so it holds the
                        ' appointment's day rather than the booking day.
                        cmd.CommandText = "insert into cl_appointment_master (doc_ref, branch_code, patient_code, doc_date, app_date, app_time, doctor_id, user_id, notes) values (@doc_ref, @branch_code, @patient_code, @app_date, @app_date, @app_time, @doctor_id, @user_id, @notes);"
                        cmd.Parameters.AddWithValue("@doc_ref", Code.Auto_Generate("APP"))
                    Else
                        ' branch_code and user_id are not in this statement, so an update keeps
                        ' the values stored when the appointment was inserted.
                        cmd.CommandText = "update cl_appointment_master set patient_code=@patient_code, app_date=@app_date, app_time=@app_time, doctor_id=@doctor_id, notes=@notes where doc_ref=@doc_ref;"
                        cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    End If
                    cmd.Parameters.AddWithValue("@branch_code", Code.Branch_Code & "")
                    cmd.Parameters.AddWithValue("@patient_code", txt_patient_code.Text)
                    ' A picker value of 14:30 on a given day gives app_date that day at midnight,
                    ' while app_time keeps the full date and 14:30.
                    cmd.Parameters.Add("@app_date", SqlDbType.Date).Value = dt_app_time.Value.Date
                    cmd.Parameters.Add("@app_time", SqlDbType.DateTime).Value = dt_app_time.Value
                    cmd.Parameters.AddWithValue("@doctor_id", txt_doctor_id.Text)
                    cmd.Parameters.AddWithValue("@user_id", Code.usr_id & "")
                    cmd.Parameters.AddWithValue("@notes", txt_notes.Text)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            ' Reached only after the statement runs without an exception, so the caller sees OK
            ' only for a saved appointment.
            DialogResult = DialogResult.OK
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
