' Runs the appointment form as a modal dialog for a new or an existing appointment and hands any
' posted invoice back to the caller. The shared ShowDialogNew and ShowDialogEdit overloads build
' the form, set its mode, staff and start time or doc ref, call InitForMode, show it, then copy
' PostedInvoice out before the form is disposed. In edit mode LoadExisting reads the appointment
' row, fills the controls and stores the linked invoice number in btnInvocie.Tag. The ZATCA lock
' then uses that number to decide whether editing is turned off and the Credit Note button is
' shown.
Imports System.ComponentModel
Imports System.Data.SqlClient

Partial Public Class frmSalonNewAppointment
    Inherits MyFrmStyle


    ''' <summary>
    ''' The setter pushes the flag to every editing control and makes the services grid read-only
    ''' when False.
    ''' </summary>
    Public Property AllowEdit As Boolean
        Get
            Return _AllowEdit
        End Get
        Set(value As Boolean)
            _AllowEdit = value

            ' UI state
            DateTimePicker2.Enabled = value
            btnCreateInvoice.Enabled = value
            btnAddService.Enabled = value
            btnRemoveService.Enabled = value
            btnSaveAppointment.Enabled = value
            ' Cancel also needs a non-blank doc ref, so an appointment that has not been saved yet
            ' cannot be cancelled.
            btnCancelAppointment.Enabled = value AndAlso Not String.IsNullOrWhiteSpace(_docRef)

            dgServices.ReadOnly = Not value
        End Set
    End Property

    ''' <summary>
    ''' This setter turns Cancel on for any non-empty doc ref whatever AllowEdit holds, so the
    ''' button's final state depends on which of the two setters runs last.
    ''' </summary>
    Public Property DocRef As String
        Get
            Return _docRef
        End Get
        Set(value As String)
            _docRef = value
            Try

                If Not String.IsNullOrEmpty(_docRef) AndAlso _docRef IsNot Nothing Then
                    btnCancelAppointment.Enabled = True
                Else
                    btnCancelAppointment.Enabled = False
                End If

            Catch ex As Exception
                Code.MsgBox("DocRef_Set: " & ex.Message, MsgBoxStyle.Critical, "DocRef_Set", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' The staff object is kept in txtSalesManName.Tag, and the getter casts it back from there.
    ''' The setter reads value.Name, so Nothing cannot be assigned.
    ''' </summary>
    Public Property StaffInfo As SalonStaffInfo
        Get
            Return CType(txtSalesManName.Tag, SalonStaffInfo)
        End Get
        Set(value As SalonStaffInfo)
            txtSalesManName.Tag = value
            txtSalesManName.Text = value.Name
        End Set
    End Property
    Public Property AppDateTime As Date
        Get
            Return DateTimePicker2.Value
        End Get
        Set(ByVal value As Date)

            DateTimePicker2.Value = value
        End Set
    End Property

    ''' <summary>
    ''' This stays Nothing unless CapturePostedSalonInvoice stores a result.
    ''' </summary>
    Public ReadOnly Property PostedInvoice As SalonPostedInvoiceResult
        Get
            Return _postedInvoice
        End Get
    End Property

    Public Shared Function ShowDialogNew(owner As IWin32Window, _staffInfo As SalonStaffInfo, ByVal startTime As Date) As Boolean
        Dim postedInvoice As SalonPostedInvoiceResult = Nothing
        Return ShowDialogNew(owner, _staffInfo, startTime, postedInvoice)
    End Function

    ''' <summary>
    ''' _mode and the start time must be set before InitForMode. PostedInvoice is read inside the
    ''' Using block, because the form is disposed after it.
    ''' </summary>
    Public Shared Function ShowDialogNew(owner As IWin32Window, _staffInfo As SalonStaffInfo, startTime As Date, ByRef postedInvoice As SalonPostedInvoiceResult) As Boolean
        Try
            postedInvoice = Nothing

            Using frm As New frmSalonNewAppointment
                frm._mode = FormMode.NewAppt
                frm.StaffInfo = _staffInfo
                frm.AppDateTime = startTime
                frm.InitForMode()

                ' The method returns True only for DialogResult.OK. The invoice is copied out
                ' whatever the result, and any exception gives False with postedInvoice left as
                ' Nothing.
                Dim ok = (frm.ShowDialog(owner) = DialogResult.OK)
                postedInvoice = frm.PostedInvoice
                Return ok
            End Using
        Catch ex As Exception
            Code.MsgBox("ShowDialogNew: " & ex.Message, MsgBoxStyle.Critical, "ShowDialogNew", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Public Shared Function ShowDialogEdit(owner As IWin32Window, _staffInfo As SalonStaffInfo, docRef As String) As Boolean
        Dim postedInvoice As SalonPostedInvoiceResult = Nothing
        Return ShowDialogEdit(owner, _staffInfo, docRef, postedInvoice)
    End Function

    ''' <summary>
    ''' DocRef must be set before InitForMode because LoadExisting queries by it. The start time is
    ''' not passed here and comes from the stored row.
    ''' </summary>
    Public Shared Function ShowDialogEdit(owner As IWin32Window, _staffInfo As SalonStaffInfo, docRef As String, ByRef postedInvoice As SalonPostedInvoiceResult) As Boolean
        Try
            postedInvoice = Nothing

            Using frm As New frmSalonNewAppointment
                frm._mode = FormMode.EditAppt
                frm.StaffInfo = _staffInfo
                frm.DocRef = docRef
                frm.InitForMode()

                Dim ok = (frm.ShowDialog(owner) = DialogResult.OK)
                postedInvoice = frm.PostedInvoice
                Return ok
            End Using
        Catch ex As Exception
            Code.MsgBox("ShowDialogEdit: " & ex.Message, MsgBoxStyle.Critical, "ShowDialogEdit", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function


    Private Sub InitForMode()
        Try



            ' This default (today minus 25 years) stays unless LoadExisting finds a stored birth
            ' date.
            dtBirthDate.Value = Date.Today.AddYears(-25)


            If _mode = FormMode.EditAppt Then

                LoadExisting()
            End If


        Catch ex As Exception
            Code.MsgBox("InitForMode: " & ex.Message, MsgBoxStyle.Critical, "InitForMode", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub LoadExisting()
        Try

            Using SQLConnect As SqlConnection = GetConnection(60)
                ' If no connection is returned, the method exits quietly and the form keeps its
                ' defaults.
                If SQLConnect Is Nothing Then Exit Sub

                Dim sql As String = "
SET NOCOUNT ON;
SELECT TOP 1 
    m.doc_ref,
    m.doctor_id,
    ISNULL(u.User_Name,'') AS staff_name,
    CAST(m.doc_date AS date) AS doc_date,
    m.app_time,
    ISNULL(m.patient_code,'') AS patient_code,
    m.patient_birth_date,
    ISNULL(m.status,'') AS status,
    ISNULL(m.branch_code,'') AS branch_code,
    notes,
    inv_doc_ref
FROM dbo.cl_appointment_master AS m 
LEFT JOIN dbo.userMast AS u 
    ON u.User_Id = m.doctor_id
WHERE m.doc_ref = @doc_ref;"

                Using cmd As New SqlCommand(sql, SQLConnect)

                    ' A timeout of 0 lets the query wait without limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = DocRef

                    Using dr = cmd.ExecuteReader()
                        If dr.Read() Then
                            ' Assigning DocRef again also re-runs the Cancel button logic in its
                            ' setter.
                            Me.DocRef = Convert.ToString(dr("doc_ref"))
                            Dim docDate = CDate(dr("doc_date"))
                            ' A NULL app_time falls back to doc_date, which has been cast to a
                            ' date and so carries midnight. A MinValue result becomes the current
                            ' time.
                            Dim appTime = If(IsDBNull(dr("app_time")), docDate, CDate(dr("app_time")))
                            Me.AppDateTime = If(appTime = Date.MinValue, Date.Now, appTime)

                            ' The invoice number must be stored in the tag before the lock check
                            ' at the next step, because CurrentInvoiceNo reads it from there.
                            btnInvocie.Tag = Convert.ToString(dr("inv_doc_ref"))
                            Dim appStatus As String = Convert.ToString(dr("status"))


                            ' Editing is turned on first so that ApplyZatcaEditLockIfNeeded can
                            ' turn it off again. Reversing these two steps would leave a locked
                            ' appointment editable.
                            AllowEdit = True

                            ApplyZatcaEditLockIfNeeded(Convert.ToString(dr("branch_code")))
                            txtAppointmentNote.Text = Convert.ToString(dr("notes"))
                            Dim custCode As String = Convert.ToString(dr("patient_code"))

                            FillCustomerFromMobileUI(custCode, Nothing)
                            txtCustomerCode.Text = custCode
                            ' When the stored birth date is NULL, the default set in InitForMode
                            ' is kept.
                            If Not IsDBNull(dr("patient_birth_date")) Then
                                dtBirthDate.Value = CDate(dr("patient_birth_date"))

                            End If


                        End If
                    End Using
                End Using

            End Using

        Catch ex As Exception
            Code.MsgBox("LoadExisting: " & ex.Message, MsgBoxStyle.Critical, "LoadExisting", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The lock result comes from ShouldLockPostedSalonInvoiceForZatca for the stored invoice and
    ''' the appointment's own branch. When unlocked, the reason is cleared. When locked, AllowEdit
    ''' False disables the controls and the Credit Note button is shown.
    ''' </summary>
    Private Sub ApplyZatcaEditLockIfNeeded(branchCode As String)
        Try
            Dim invoiceNo As String = CurrentInvoiceNo()
            _zatcaEditLocked = ShouldLockPostedSalonInvoiceForZatca(invoiceNo, branchCode)

            If Not _zatcaEditLocked Then
                _zatcaEditLockReason = ""
                UpdateCreditNoteActionState()
                Return
            End If

            _zatcaEditLockReason = "This salon appointment is linked to invoice " & invoiceNo & ", which is posted under a registered ZATCA device. Editing is blocked; use Credit Note to correct the posted invoice."
            AllowEdit = False
            UpdateCreditNoteActionState()
        Catch ex As Exception
            Code.MsgBox("ApplyZatcaEditLockIfNeeded: " & ex.Message, MsgBoxStyle.Critical, "ApplyZatcaEditLockIfNeeded", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' This guard runs before edit actions. It re-checks only when not yet locked and an invoice
    ''' exists, using the form's Branch_Code. Once locked, nothing here clears the lock. Both a lock
    ''' and any exception return False.
    ''' </summary>
    Private Function EnsureZatcaEditAllowed() As Boolean
        Try
            Dim invoiceNo As String = CurrentInvoiceNo()
            If Not _zatcaEditLocked AndAlso Not String.IsNullOrWhiteSpace(invoiceNo) Then
                _zatcaEditLocked = ShouldLockPostedSalonInvoiceForZatca(invoiceNo, Branch_Code)
                ' A reason that is already set is kept rather than overwritten.
                If _zatcaEditLocked AndAlso String.IsNullOrWhiteSpace(_zatcaEditLockReason) Then
                    _zatcaEditLockReason = "This salon appointment is linked to invoice " & invoiceNo & ", which is posted under a registered ZATCA device. Editing is blocked; use Credit Note to correct the posted invoice."
                End If
                UpdateCreditNoteActionState()
            End If
            If Not _zatcaEditLocked Then Return True

            AllowEdit = False
            UpdateCreditNoteActionState()
            ' The stored reason is shown to the user, telling them to use a Credit Note.
            Code.MsgBox(_zatcaEditLockReason, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        Catch ex As Exception
            Code.MsgBox("Unable to verify ZATCA edit lock: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Private Sub UpdateCreditNoteActionState()
        Try
            If btnCreditNote Is Nothing Then Return
            ' The button appears only when both conditions hold: the form is locked and an invoice
            ' number exists. Errors are swallowed so that a UI refresh never interrupts the
            ' caller.
            Dim shouldShow As Boolean = _zatcaEditLocked AndAlso Not String.IsNullOrWhiteSpace(CurrentInvoiceNo())
            btnCreditNote.Visible = shouldShow
            btnCreditNote.Enabled = shouldShow
        Catch
        End Try
    End Sub

    Private Function CurrentInvoiceNo() As String
        Try
            ' A missing button or a missing tag gives "", which the callers treat as no linked
            ' invoice.
            If btnInvocie Is Nothing OrElse btnInvocie.Tag Is Nothing Then Return ""
            Return Convert.ToString(btnInvocie.Tag).Trim()
        Catch
            Return ""
        End Try
    End Function
    Private Sub CapturePostedSalonInvoice(invoiceNo As String, docStatus As String, branchCode As String)
        ' The result is cleared first, so a call for an unposted document or one without an
        ' invoice drops any earlier result.
        _postedInvoice = Nothing

        ' Only status "P" qualifies, after trimming and ignoring case, so " p " passes. Appending
        ' "" turns Nothing into an empty string, so Trim cannot throw.
        If Not String.Equals((docStatus & "").Trim(), "P", StringComparison.OrdinalIgnoreCase) Then Exit Sub
        If String.IsNullOrWhiteSpace(invoiceNo) Then Exit Sub

        _postedInvoice = New SalonPostedInvoiceResult With {
        .InvoiceNo = invoiceNo.Trim(),
        .DocStatus = (docStatus & "").Trim(),
        .BranchCode = (branchCode & "").Trim()
    }
    End Sub


End Class
