' Handles saving and editing for the salon appointment form. It covers the customer record (found
' by code or mobile, then inserted or updated), the appointment master row in
' cl_appointment_master (insert, update, cancel and a duplicate-slot check), the staff list of
' each service line in cl_appointment_details_serveres, and adding and removing service grid rows.
' Methods that take con and tran run inside a transaction the caller already opened.
' SaveServerList, CancelAppointment and FillCustomerFromMobileUI open their own connection
' instead. The DocRef field is set by InsertAppointment and read by UpdateAppointment and
' CancelAppointment. The customer text boxes are filled by both FillCustomerFromMobileUI and
' UpsertCustomerFromUI.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Text

Partial Public Class frmSalonNewAppointment
    Inherits MyFrmStyle

    ' ============================================================
    '  SERVERS PER APPOINTMENT LINE (دكاترة لكل service row)
    ' ============================================================

    ''' <summary>
    ''' Save doctors/staff list for one appointment line (fromTrn)
    ''' into dbo.cl_appointment_details_serveres.
    ''' </summary>
    Private Function SaveServersForAppointmentLine(con As SqlConnection,
                                               tran As SqlTransaction,
                                               docRef As String,
                                               branchCode As String,
                                               fromTrn As Integer,
                                               servers As List(Of SelectedSalesRep)) As Boolean
        Try
            ' Returning False instead of throwing lets SaveServerList treat a closed connection
            ' like any other failure and roll the whole transaction back.
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return False
            ' A missing or empty list counts as success, because SaveServerList has already
            ' deleted this line's old rows, so the line simply ends up with no servers.
            If servers Is Nothing OrElse servers.Count = 0 Then
                ' لو مفيش عبارة فارغة لو مفيش servers خلاص
                Return True
            End If
            ' A non-positive fromTrn cannot key a line. For example, a line with fromTrn 0 and two
            ' servers returns False here and aborts the whole save. The same line with no servers
            ' already returned True above.
            If fromTrn <= 0 Then
                Return False
            End If
            ' The insert is delegated, and its Boolean result is passed back unchanged so the
            ' caller can decide whether to roll back.
            Return InsertAppointmentServersForLine(con, tran, docRef, branchCode, fromTrn, servers)
        Catch ex As Exception
            ' Exceptions are shown to the user and turned into False, so the caller rolls back
            ' rather than committing half the lines.
            Code.MsgBox("SaveServersForAppointmentLine: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Public entry: call this right after you save services lines (items).
    ''' </summary>
    Public Sub SaveServerList(docRef As String, branchCode As String, dg As DataGridView)
        Try
            If dg Is Nothing Then Exit Sub

            ' If no open connection comes back, the method exits quietly and nothing is saved.
            Using con = Code.GetConnection(60)
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then Exit Sub

                ' One transaction covers every line, so either every line's server rows are
                ' replaced or none are.
                Using tran = con.BeginTransaction()

                    ' Pending cell edits are pushed into the bound AppointmentDetailRow first, so
                    ' a value still being typed is included in what gets saved.
                    If dg.IsCurrentCellInEditMode Then dg.EndEdit()
                    dg.CommitEdit(DataGridViewDataErrorContexts.Commit)

                    ' --- نقرأ الداتا من BindingList بدل dg.Rows ---
                    Dim details As List(Of AppointmentDetailRow) = Nothing

                    ' لو الـ dataSource BindingList أو BindingSource فيه BindingList
                    Dim bsDg As BindingSource = TryCast(dg.DataSource, BindingSource)
                    ' The grid may be bound through a BindingSource that wraps the BindingList, or
                    ' bound to the BindingList directly. Both cases are resolved to the same list.
                    Dim blList As BindingList(Of AppointmentDetailRow)

                    If bsDg IsNot Nothing Then
                        blList = TryCast(bsDg.DataSource, BindingList(Of AppointmentDetailRow))
                    Else
                        blList = TryCast(dg.DataSource, BindingList(Of AppointmentDetailRow))
                    End If

                    ' The list is copied into a separate List before the database loop, so the
                    ' loop iterates a fixed set of rows.
                    If blList IsNot Nothing Then
                        details = blList.ToList()
                    Else
                        ' Fallback for other bindings: take each row's DataBoundItem and keep only
                        ' AppointmentDetailRow items. This skips the new-row placeholder and
                        ' unbound rows.
                        details = New List(Of AppointmentDetailRow)()
                        For Each r As DataGridViewRow In dg.Rows
                            If r.DataBoundItem IsNot Nothing Then
                                Dim rowItem = TryCast(r.DataBoundItem, AppointmentDetailRow)
                                If rowItem IsNot Nothing Then details.Add(rowItem)
                            End If
                        Next
                    End If

                    ' With no lines, the empty transaction is committed and the method exits, so
                    ' no server rows are touched.
                    If details Is Nothing OrElse details.Count = 0 Then
                        tran.Commit()
                        Exit Sub
                    End If

                    ' Each line is handled as delete-then-insert. For example, line fromTrn 3 with
                    ' two servers first loses all rows for (docRef, branch, 3), then gets exactly
                    ' those two rows, so removed servers disappear.
                    For Each det In details
                        If det Is Nothing Then Continue For

                        Dim fromTrn As Integer = det.fromTrn

                        ' Any failing line rolls back every line processed before it as well.
                        If Not DeleteAppointmentServersForLine(con, tran, docRef, branchCode, fromTrn) Then
                            tran.Rollback()
                            Exit Sub
                        End If

                        If Not SaveServersForAppointmentLine(con, tran, docRef, branchCode, fromTrn, det.serverList) Then
                            tran.Rollback()
                            Exit Sub
                        End If
                    Next

                    ' Commit is reached only after every line's delete and insert succeeded.
                    tran.Commit()
                End Using
            End Using

        Catch ex As Exception
            ' If an exception escapes before Commit, disposing the transaction in its Using block
            ' rolls back the uncommitted work.
            Code.MsgBox("SaveServerList failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Function DeleteAppointmentServersForLine(con As SqlConnection, tran As SqlTransaction, docRef As String, branchCode As String, fromTrn As Integer) As Boolean
        Try
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return False
            ' A non-positive fromTrn deletes nothing and still returns True.
            ' SaveServersForAppointmentLine then decides whether that line is acceptable.
            If fromTrn <= 0 Then Return True
            ' ISNULL on both key columns lets rows stored with NULL doc_ref or branch_code match
            ' an empty key. Nothing for either argument is sent as "" below.
            Dim sql As String = "
DELETE FROM dbo.cl_appointment_details_serveres
WHERE ISNULL(doc_ref,'')=@doc_ref
  AND ISNULL(branch_code,'')=@branch_code
  AND fromTrn=@fromTrn;"
            Using cmd As New SqlCommand(sql, con, tran)
                ' A CommandTimeout of 0 lets the command run with no time limit. The same setting
                ' is used throughout this file.
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = If(docRef, "")
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 20).Value = If(branchCode, "")
                cmd.Parameters.Add("@fromTrn", SqlDbType.Int).Value = fromTrn
                cmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            Code.MsgBox("DeleteAppointmentServersForLine: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The remove button acts on the services grid only.
    ''' </summary>
    Private Sub btnRemoveService_Click(sender As Object, e As EventArgs) Handles btnRemoveService.Click
        RemoveSelectedServiceRow(dgServices)
    End Sub
    Private Sub RemoveSelectedServiceRow(dg As DataGridView)
        Try
            If dg Is Nothing Then Exit Sub
            ' Nothing selected and no current row means there is nothing to remove.
            If dg.SelectedRows.Count = 0 AndAlso dg.CurrentRow Is Nothing Then Exit Sub

            ' The current row takes priority, and the first selected row is used only when there
            ' is no current row.
            Dim rowToRemove As DataGridViewRow = dg.CurrentRow
            If rowToRemove Is Nothing Then rowToRemove = dg.SelectedRows(0)
            ' The grid's new-row placeholder has no bound item and cannot be removed.
            If rowToRemove Is Nothing OrElse rowToRemove.IsNewRow Then Exit Sub

            Dim bs As BindingSource = TryCast(dg.DataSource, BindingSource)
            Dim bl As BindingList(Of AppointmentDetailRow) =
                If(bs IsNot Nothing,
                   TryCast(bs.DataSource, BindingList(Of AppointmentDetailRow)),
                   TryCast(dg.DataSource, BindingList(Of AppointmentDetailRow)))
            ' This relies on the grid row index matching the position in the BindingList. Removing
            ' from the BindingList raises ListChanged, so the grid refreshes itself.
            If bl IsNot Nothing AndAlso rowToRemove.Index >= 0 AndAlso rowToRemove.Index < bl.Count Then
                bl.RemoveAt(rowToRemove.Index)
                Exit Sub
            End If

            ' When the grid is bound to a DataTable, the row is deleted through its DataRowView.
            ' That marks it Deleted, or removes it outright if it was only Added.
            Dim dt As DataTable = Nothing
            If bs IsNot Nothing Then dt = TryCast(bs.DataSource, DataTable)
            If dt Is Nothing Then dt = TryCast(dg.DataSource, DataTable)

            If dt IsNot Nothing AndAlso rowToRemove.DataBoundItem IsNot Nothing Then
                Dim drv As DataRowView = TryCast(rowToRemove.DataBoundItem, DataRowView)
                If drv IsNot Nothing Then
                    drv.Delete()
                    Exit Sub
                End If
            End If

            ' Last resort for a grid whose rows are not bound to a list or table.
            If rowToRemove.Index >= 0 Then dg.Rows.RemoveAt(rowToRemove.Index)
        Catch ex As Exception
            Code.MsgBox("RemoveSelectedServiceRow: " & ex.Message, MsgBoxStyle.Critical, NameOf(RemoveSelectedServiceRow), MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    '''     Insert or Update customer record based on mobile/code.
    ''' </summary>
    Private Function UpsertCustomerFromUI(con As SqlConnection, tran As SqlTransaction) As String
        Try
            ' The mobile number is reduced to digits, so "010-123 45" becomes "01012345" before
            ' any lookup or save.
            Dim custCode As String = txtCustomerCode.Text.Trim()
            Dim custName As String = txtCusomerName.Text.Trim()
            Dim mobile As String = NormalizeDigits(txtCustomerMobile.Text)
            Dim birth As Date = dtBirthDate.Value

            ' An empty return value is the failure signal for this whole method. Validation
            ' failures show a message and return "".
            If String.IsNullOrEmpty(custName) Then
                Code.MsgBox("Customer name is required.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return ""
            End If
            If String.IsNullOrEmpty(mobile) Then
                Code.MsgBox("Customer mobile is required.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return ""
            End If

            ' لو مفيش عميل محتار في الكود، نشوف عنده موبايل قديم
            If String.IsNullOrEmpty(custCode) AndAlso mobile <> "" Then
                Using fetch As New SqlCommand("SELECT TOP 1 code FROM cust_master  WHERE mobile=@m OR MOBILE2=@m", con, tran)
                    fetch.CommandTimeout = 0
                    fetch.Parameters.Add("@m", SqlDbType.VarChar, 50).Value = mobile
                    Dim existing = fetch.ExecuteScalar()
                    If existing IsNot Nothing AndAlso Not Convert.IsDBNull(existing) Then
                        custCode = existing.ToString()
                        txtCustomerCode.Text = custCode
                    End If
                End Using
            End If

            Dim sql As String
            ' Still no code means a new customer. An empty generated code aborts with "" before
            ' anything is inserted.
            If String.IsNullOrEmpty(custCode) Then
                ' New Customer Insert with generated code
                custCode = GenerateNewCustomerCode(con, tran)
                If String.IsNullOrEmpty(custCode) Then
                    Return ""
                End If
                ' The same normalized number goes into both mobile and MOBILE2. NULLIF would store
                ' NULL for an empty number, though the earlier check already rejects one.
                sql =
"INSERT INTO cust_master(code, name, mobile, MOBILE2, birthday)
 VALUES(@code, @name, NULLIF(@mobile,''), NULLIF(@mobile,''), @birth);"
                Using cmd As New SqlCommand(sql, con, tran)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = custCode
                    cmd.Parameters.Add("@name", SqlDbType.NVarChar, 200).Value = custName
                    cmd.Parameters.Add("@mobile", SqlDbType.VarChar, 50).Value = mobile
                    cmd.Parameters.Add("@birth", SqlDbType.DateTime).Value = birth
                    cmd.ExecuteNonQuery()
                End Using
                ' Writing the new code back to the UI means a later save of this form takes the
                ' update branch instead of inserting again.
                txtCustomerCode.Text = custCode
            Else
                ' Customer Update
                sql =
"UPDATE cust_master
 SET name=@name, mobile=NULLIF(@mobile,''), MOBILE2=NULLIF(@mobile,''), birthday=@birth
 WHERE code=@code;"
                Using cmd As New SqlCommand(sql, con, tran)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@name", SqlDbType.NVarChar, 200).Value = custName
                    cmd.Parameters.Add("@mobile", SqlDbType.VarChar, 50).Value = mobile
                    cmd.Parameters.Add("@birth", SqlDbType.DateTime).Value = birth
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = custCode
                    cmd.ExecuteNonQuery()
                End Using
            End If
            ' The returned code is the customerCode that InsertAppointment and UpdateAppointment
            ' store as patient_code.
            Return custCode

        Catch ex As Exception
            Code.MsgBox("UpsertCustomerFromUI: " & ex.Message, MsgBoxStyle.Critical, NameOf(UpsertCustomerFromUI), MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return ""
        End Try
    End Function
    ''' <summary>
    '''     Generates a new customer code using Auto_Generate.
    ''' </summary>
    Private Function GenerateNewCustomerCode(con As SqlConnection, tran As SqlTransaction) As String
        Try
            ' The command has no text of its own. It only carries the caller's connection and
            ' transaction into Code.Auto_Generate.
            Using cmd As New SqlCommand(Nothing, con, tran)
                cmd.CommandTimeout = 0
                ' Auto_Generate("CUST") -> يولّد الكود ويزوده
                Dim CUSTCODE As String = Code.Auto_Generate(cmd, "CUST")
                Return CUSTCODE.ToString()
            End Using
        Catch ex As Exception
            ' Any failure yields "", which UpsertCustomerFromUI treats as a reason to stop before
            ' inserting.
            Code.MsgBox("GenerateNewCustomerCode: " & ex.Message, MsgBoxStyle.Critical, NameOf(GenerateNewCustomerCode), MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return ""
        End Try
    End Function

    ''' <summary>
    '''     Checks if appointment time is already taken for the staff member.
    '''     map:
    '''       - cl_appointment_master.doctor_id = staff code (id)
    '''       - اليوم من CAST(app_time AS date)
    '''       - استثناء الـ Cancel / Deleted
    '''       - لو في حجز بنفس الوقت => مشكلة في الدبل → يمنعك (الكود ده)
    ''' </summary>
    Private Function IsDuplicateAppointment(con As SqlConnection, tran As SqlTransaction,
                                        staffId As String, apTime As Date,
                                        currentDocRef As String) As Boolean
        Try
            ' A slot counts as taken only if the same doctor_id has an appointment at exactly the
            ' same app_time, ignoring cancelled or deleted statuses. For example, staff 7 already
            ' booked at 10:30 blocks 10:30 but not 10:45.
            Dim sql As String = "
SELECT COUNT(1)
FROM cl_appointment_master 
WHERE doctor_id=@doctor_id
  AND CAST(app_time AS date)=@d
  AND app_time=@t
  AND ISNULL(status,'') NOT IN ('CANCELLED','CANCELED','DELETED')
  AND (@doc_ref IS NULL OR doc_ref<>@doc_ref);"

            Using cmd As New SqlCommand(sql, con, tran)
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@doctor_id", SqlDbType.VarChar, 50).Value = staffId
                cmd.Parameters.Add("@d", SqlDbType.Date).Value = apTime.Date
                cmd.Parameters.Add("@t", SqlDbType.DateTime).Value = apTime
                ' With no current doc_ref the parameter is NULL, so every appointment counts.
                ' Otherwise the appointment being edited is excluded, so re-saving it does not
                ' flag itself.
                If String.IsNullOrEmpty(currentDocRef) Then
                    cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = currentDocRef
                End If

                Dim cnt As Integer = Convert.ToInt32(cmd.ExecuteScalar())
                Return (cnt > 0)
            End Using
        Catch ex As Exception
            Code.MsgBox("IsDuplicateAppointment: " & ex.Message, MsgBoxStyle.Critical, NameOf(IsDuplicateAppointment), MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Errors return True, so a failed check blocks the booking rather than allowing it.
            Return True
        End Try
    End Function

    ''' <summary>
    '''     Insert appointment master record.
    '''
    '''       - اليوم = DateTimePicker2.Value.Date
    '''       - الساعة = appTime
    '''       - doctor_id = StaffInfo.Id
    ''' </summary>
    Private Function InsertAppointment(con As SqlConnection, tran As SqlTransaction, customerCode As String) As Boolean
        Try
            Dim newDocRef As String
            ' The new appointment reference is generated on the caller's transaction before the
            ' insert uses it.
            Using cmd As New SqlCommand(Nothing, con, tran)
                newDocRef = Code.Auto_Generate(cmd, "APP").ToString
            End Using

            ' (أ) اليوم من الـ picker2
            Dim appTime As Date = DateTimePicker2.Value
            Dim sql As String = "
INSERT INTO cl_appointment_master
(doc_ref, branch_code, patient_code, patient_birth_date, patient_age, patient_type_id,
 doc_date, app_time, doctor_id, status, user_id,notes)
VALUES
(@doc_ref, @branch_code, @patient_code, @patient_birth_date, NULL, NULL,
 @doc_date, @app_time, @doctor_id, @status, @user_id,@notes);"

            Using cmd As New SqlCommand(sql, con, tran)
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = newDocRef
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = Code.Branch_Code
                cmd.Parameters.Add("@patient_code", SqlDbType.VarChar, 50).Value = customerCode
                cmd.Parameters.Add("@patient_birth_date", SqlDbType.DateTime).Value = dtBirthDate.Value
                cmd.Parameters.Add("@doc_date", SqlDbType.Date).Value = appTime.Date ' اليوم من الـ picker
                cmd.Parameters.Add("@app_time", SqlDbType.DateTime).Value = appTime  ' الساعة من الـ picker
                ' The staff member is taken from StaffInfo.Id, the same key IsDuplicateAppointment
                ' compares against doctor_id.
                cmd.Parameters.Add("@doctor_id", SqlDbType.VarChar, 50).Value = StaffInfo.Id
                ' New appointments start with status NEW, which the duplicate check counts as an
                ' active booking.
                cmd.Parameters.Add("@status", SqlDbType.VarChar, 20).Value = "NEW"
                cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = Code.usr_id
                cmd.Parameters.Add("@notes", SqlDbType.VarChar).Value = txtAppointmentNote.Text
                Dim rows As Integer = cmd.ExecuteNonQuery()
                ' DocRef is set only when a row was inserted, so later update and cancel calls
                ' target this appointment.
                If rows > 0 Then DocRef = newDocRef
                Return (rows > 0)
            End Using
        Catch ex As Exception
            Code.MsgBox("InsertAppointment: " & ex.Message, MsgBoxStyle.Critical, NameOf(InsertAppointment), MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Private Sub CancelAppointment(Optional cancelReason As String = "")
        Try
            ' An empty DocRef means the appointment was never saved, so there is nothing to
            ' cancel.
            Dim cancelDocRef As String = (If(DocRef, "")).Trim()
            If cancelDocRef.Length = 0 Then
                Exit Sub
            End If ' Check if New Appointment or Update existing one

            ' Cancelling uses its own connection and transaction, independent of any save in
            ' progress.
            Using oCon As SqlConnection = Code.GetConnection(60)
                If oCon Is Nothing Then
                    Exit Sub
                End If

                Using oTrans As SqlTransaction = oCon.BeginTransaction(IsolationLevel.ReadCommitted)

                    ' The inner handler rolls back and rethrows, so the outer Catch still reports
                    ' the error. A failing Rollback is swallowed so it does not hide the original
                    ' exception.
                    Try
                        ' Roll back when failed
                        Using oCmd As New SqlCommand("
UPDATE dbo.cl_appointment_master
SET status = N'Canceled',
    cancel_reason = @Reason,
    cancel_user = @User,
    cancel_date = GETDATE()
WHERE doc_ref = @DocRef
  AND ISNULL(status, N'') <> N'Canceled';", oCon, oTrans)

                            oCmd.CommandType = CommandType.Text
                            oCmd.CommandTimeout = 0
                            oCmd.Parameters.Add("@DocRef", SqlDbType.NVarChar, 50).Value = cancelDocRef
                            Dim pReason = oCmd.Parameters.Add("@Reason", SqlDbType.NVarChar, 4000)
                            ' A blank or whitespace-only reason is stored as NULL, not as an empty
                            ' string.
                            If String.IsNullOrWhiteSpace(cancelReason) Then
                                pReason.Value = DBNull.Value
                            Else
                                pReason.Value = cancelReason
                            End If
                            oCmd.Parameters.Add("@User", SqlDbType.NVarChar, 50).Value = Convert.ToString(Code.usr_id)

                            Dim rows = oCmd.ExecuteNonQuery()

                            ' The transaction is committed before the button state is changed, so
                            ' the UI change follows a durable update.
                            oTrans.Commit()

                            ' Disable Cancel Button according to appointment state
                            btnCancelAppointment.Enabled = (rows = 0)
                        End Using

                    Catch
                        Try
                            oTrans.Rollback()
                        Catch
                        End Try
                        Throw
                    End Try
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("CancelAppointment: " & ex.Message, MsgBoxStyle.Critical, NameOf(CancelAppointment), MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    '''     Update an existing appointment record.
    ''' </summary>
    Private Function UpdateAppointment(con As SqlConnection, tran As SqlTransaction, customerCode As String) As Boolean
        Try
            ' The same picker value feeds doc_date and app_time, as in InsertAppointment. Status
            ' and branch are not changed by an update.
            Dim appTime As Date = DateTimePicker2.Value
            Dim sql As String =
"
UPDATE cl_appointment_master
SET doctor_id=@doctor_id, doc_date=@doc_date, app_time=@app_time,
    patient_code=@patient_code, patient_birth_date=@patient_birth_date,notes=@notes
WHERE doc_ref=@doc_ref;"
            Using cmd As New SqlCommand(sql, con, tran)
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@doctor_id", SqlDbType.VarChar, 50).Value = StaffInfo.Id
                cmd.Parameters.Add("@doc_date", SqlDbType.Date).Value = appTime.Date
                cmd.Parameters.Add("@app_time", SqlDbType.DateTime).Value = appTime
                cmd.Parameters.Add("@patient_code", SqlDbType.VarChar, 50).Value = customerCode
                cmd.Parameters.Add("@patient_birth_date", SqlDbType.DateTime).Value = dtBirthDate.Value
                ' The row is found through the DocRef field. If no row matches, ExecuteNonQuery
                ' returns 0 and the method returns False.
                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = DocRef
                cmd.Parameters.Add("@notes", SqlDbType.Text).Value = txtAppointmentNote.Text
                Return (cmd.ExecuteNonQuery() > 0)
            End Using
        Catch ex As Exception
            Code.MsgBox("UpdateAppointment: " & ex.Message, MsgBoxStyle.Critical, NameOf(UpdateAppointment), MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ' -------------------- Customer ----------------------
    Private Sub txtCustomerMobile_TextChanged(sender As Object, e As EventArgs) Handles txtCustomerMobile.TextChanged

        Try
            ' Every keystroke in the mobile box runs a lookup by mobile. That lookup first clears
            ' the code and name, so a partial number leaves them empty until a match is found.
            FillCustomerFromMobileUI(, txtCustomerMobile.Text)
        Catch ex As Exception
            Code.MsgBox("txtCustomerMobile_TextChanged: " & ex.Message, MsgBoxStyle.Critical, NameOf(txtCustomerMobile_TextChanged), MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Function FillCustomerFromMobileUI(Optional CustomerCode As String = Nothing, Optional MobileNo As String = Nothing) As Boolean
        Try
            ' The fields are reset before the query, so a miss leaves empty fields and the default
            ' birth date of today minus 25 years.
            txtCustomerCode.Clear()
            txtCusomerName.Clear()

            txtCustomerCode.Tag = Nothing

            dtBirthDate.Value = DateTime.Today.AddYears(-25)

            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return False

                Dim sql As String

                ' A non-empty code searches by code. Otherwise the search is by mobile.
                If Not String.IsNullOrEmpty(CustomerCode) Then
                    sql = "
SELECT TOP 1 code, name, ISNULL(mobile,'') AS mobile,acc_ref,birthday FROM cust_master  WHERE code = @code;"
                Else
                    ' The mobile search matches either column against the raw text @m or its
                    ' digits-only form @d. Raw-text matches sort first, then the lowest code. For
                    ' example, typing "0100 123" tries both "0100 123" and "0100123".
                    sql = "
;WITH c AS (    SELECT TOP 1 code, name, ISNULL(mobile,'') AS mobile,acc_ref,birthday    FROM cust_master      WHERE (mobile = @m OR MOBILE2 = @m OR mobile = @d OR MOBILE2 = @d)
    ORDER BY CASE WHEN mobile = @m OR MOBILE2 = @m  THEN 0 ELSE 1 END, code
)SELECT code, name, mobile,birthday FROM c;"
                End If

                Using cmd As New SqlCommand(sql, con)
                    cmd.CommandTimeout = 0


                    If Not IsNothing(CustomerCode) Then
                        cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = IsNull(CustomerCode, "")
                    Else
                        ' The raw text and its digit-only form are sent as separate parameters so
                        ' the query can prefer an exact match.
                        cmd.Parameters.Add("@m", SqlDbType.VarChar, 50).Value = IsNull(MobileNo, "")
                        cmd.Parameters.Add("@d", SqlDbType.VarChar, 50).Value = NormalizeDigits(If(MobileNo, ""))
                    End If

                    Using r As SqlDataReader = cmd.ExecuteReader()
                        If r.Read() Then

                            ' Whichever box served as the search key is left as typed. Only the
                            ' other box is filled from the record.
                            If IsNothing(CustomerCode) Then txtCustomerCode.Text = IsNull(r("code"), "").ToString()

                            txtCusomerName.Text = IsNull(r("name"), "").ToString()

                            If IsNothing(MobileNo) Then txtCustomerMobile.Text = IsNull(r("mobile"), "").ToString()
                            txtCustomerCode.Tag = r

                            ' ★ لو حابب تعبي تاريخ الميلاد في الـ UI:
                            dtBirthDate.Value = If(IsDBNull(r("birthday")), Date.Now, CDate(r("birthday")))

                            Return True
                        Else
                            ' On a miss the name is cleared, and the code is cleared only in
                            ' mobile mode, so a code typed by the user survives.
                            txtCusomerName.Clear()
                            If IsNothing(CustomerCode) Then txtCustomerCode.Clear()
                            Return False
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("FillCustomerFromMobileUI: " & ex.Message, MsgBoxStyle.Critical, NameOf(FillCustomerFromMobileUI), MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function


    Private Function NormalizeDigits(src As String) As String
        Try
            ' Null, empty or whitespace input returns "" at once.
            If String.IsNullOrWhiteSpace(src) Then Return ""
            Dim sb As New StringBuilder(src.Length)
            For Each ch As Char In src
                ' Char.IsDigit also accepts non-ASCII decimal digits such as Arabic-Indic ones.
                ' Everything else is dropped, so "+20 (100) 5" becomes "201005".
                If Char.IsDigit(ch) Then sb.Append(ch)
            Next
            Return sb.ToString()

        Catch ex As Exception
            Code.MsgBox("NormalizeDigits: " & ex.Message, MsgBoxStyle.Critical, NameOf(NormalizeDigits), MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return ""
        End Try
    End Function


    Private Sub btnAddService_Click_1(sender As Object, e As EventArgs) Handles btnAddService.Click
        Try

            ' The item picker dialog is configured before ShowDialog, and its state is read after
            ' it closes but before the Using block disposes it.
            Using frm As New Items_HelpBarcode(False, Nothing, False)
                frm.POSMode = True
                frm.Find_Item_Master = False
                frm.TXTFIND.Text = ""
                frm.BringToFront()
                frm.TXTFIND.Focus()

                ' A row is taken only when the dialog returned OK and still has a current row.
                ' Null code, bar_code or unit cells become "".
                If frm.ShowDialog() = DialogResult.OK AndAlso frm.DataGridView1.CurrentRow IsNot Nothing Then
                    Dim r As DataGridViewRow = frm.DataGridView1.CurrentRow
                    Dim ItemCode As String = CStr(If(r.Cells("code").Value, ""))
                    If String.IsNullOrEmpty(ItemCode) Then Return


                    Dim strbarcode As String = CStr(If(r.Cells("bar_code").Value, ""))
                    Dim strUnit As String = CStr(If(r.Cells("unit").Value, ""))
                    ' Item details are fetched for the default price list and location. A null
                    ' result, or one whose IS_Item is False, adds nothing.
                    Dim itm = Code.Get_Item_Details(ItemCode, strbarcode, strUnit, Code.Default_Price_List_code, Code.Default_Location_Code)

                    If itm Is Nothing OrElse itm.IS_Item = False Then Return
                    ' The unit chosen in the picker replaces whatever unit the item details
                    ' carried.
                    itm.Unit = strUnit

                    ' The grid schema is ensured first, then the service is added with a quantity
                    ' of 1.
                    EnsureServicesGridSchemaSafe(dgServices)

                    AddServiceToGrid(itm, 1D)

                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("btnAddService_Click_1: " & ex.Message, MsgBoxStyle.Critical, NameOf(btnAddService_Click_1), MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

End Class
