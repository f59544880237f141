' Drives an informed-consent screen: the user picks a patient, fills in and validates the consent
' details, saves them as one row in cl_form_informed_consent keyed by doc_ref and branch_code,
' reloads saved rows, and prints them from the database. Patient selection flows from Button3
' through the finder dialog into Get_Customer_Info, which fills the code, name and CPR boxes.
' Saving runs ValidateForSave before a transactional upsert and is refused while IsSignatureLocked
' is true. Validation state lives in four dictionaries that keep each marked control's original
' look, so ClearValidationFeedback and RemoveValidationError can restore it. After a save or load,
' UpdateDocumentStatus and LoadSignatureState refresh the signature display.
Imports System.Data.SqlClient

Partial Public Class frm_Informed_Consent
    Inherits MyFrmStyle

    ''' <summary>
    ''' Labels and document status are set before the signature timer and background synchronizer
    ''' start, and the signature state is loaded last.
    ''' </summary>
    Private Sub frm_Informed_Consent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplyLocalizedFormText()
        UpdateDocumentStatus()

        ' 10000 ms makes signaturePollTimer tick every 10 seconds. The interval is set before
        ' Start, so the first tick comes after that delay.
        signaturePollTimer.Interval = 10000
        signaturePollTimer.Start()
        MedicalSignatures.MedicalSignatureBackgroundSynchronizer.Start()
        LoadSignatureState()
    End Sub

    ''' <summary>
    ''' With no patient code yet, focus goes to the patient finder button. Otherwise it goes to the
    ''' first consent-type option.
    ''' </summary>
    Private Sub frm_Informed_Consent_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If String.IsNullOrWhiteSpace(txt_cust_code.Text) Then
            Button3.Focus()
        Else
            rd_surgical_procedure.Focus()
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            ' The finder dialog is disposed when the Using block ends, which is after its selected
            ' row has been read. Backoffice_mode is set before ShowDialog so the dialog opens in
            ' that mode.
            Using findForm As New pop_dental_find_pateint()
                findForm.Backoffice_mode = True

                ' A cancelled dialog, or OK with no selected row, leaves every field as it was.
                If findForm.ShowDialog(Me) <> DialogResult.OK OrElse findForm.Selected_Customer Is Nothing Then
                    Return
                End If

                txt_cust_code.Text = SafeText(findForm.Selected_Customer.Cells("code").Value)
                txt_cust_name.Text = SafeText(findForm.Selected_Customer.Cells("name").Value)
            End Using

            ' refill is True here, so the name and CPR are replaced with the database values for
            ' the chosen code.
            If Not String.IsNullOrWhiteSpace(txt_cust_code.Text) Then
                Get_Customer_Info(txt_cust_code.Text, True)
            End If
        Catch ex As Exception
            ShowSafeError("frm_Informed_Consent.FindPatient", ex, UiText("The patient could not be selected. Please try again.", "تعذر اختيار المريض. يرجى المحاولة مرة أخرى."))
        End Try
    End Sub

    ''' <summary>
    ''' Returns False for a blank code, an unavailable connection, no matching cust_master row, or
    ''' an exception (after showing a message). The code box is set to the trimmed code and the CPR
    ''' is cleared before the lookup, so a failed lookup still leaves that code shown with an empty
    ''' CPR and a Nothing Tag. On success the fetched DataRow is kept in txt_cust_code.Tag.
    ''' </summary>
    Public Function Get_Customer_Info(ByVal codee As String, ByVal refill As Boolean) As Boolean
        Try
            If String.IsNullOrWhiteSpace(codee) Then
                Return False
            End If

            txt_cust_code.Text = codee.Trim()
            txt_cust_code.Tag = Nothing
            txt_cpr.Clear()

            ' A connection that comes back as Nothing is treated as a failed lookup rather than an
            ' error.
            Using conn As SqlConnection = Code.GetConnection(60)
                If conn Is Nothing Then
                    Return False
                End If

                ' The LEFT JOIN keeps patients that have no cl_patient_details row; their detail
                ' columns come back as DBNull.
                Using cmd As New SqlCommand(
                    "SELECT
    cm.CODE, cm.NAME, cm.ID,
    cm.acc_ref,
    (SELECT TOP 1 balance FROM acc_master WHERE acc_ref = cm.acc_ref) AS balance,
    pd.ins_com_id, pd.nationality_code, pd.company_name, pd.deduct_amt, pd.deduct_perc
FROM cust_master cm
LEFT JOIN cl_patient_details pd ON cm.CODE = pd.cust_code
WHERE cm.code = @code;", conn)
                    cmd.CommandTimeout = 120
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 30).Value = codee.Trim()

                    ' The reader is loaded into a DataTable so it can close before the row is
                    ' used. Only the first row is read if several match.
                    Dim dt As New DataTable()
                    Using reader As SqlDataReader = cmd.ExecuteReader()
                        dt.Load(reader)
                    End Using

                    If dt.Rows.Count = 0 Then
                        Return False
                    End If

                    Dim row As DataRow = dt.Rows(0)
                    txt_cust_code.Tag = row
                    ' With refill False, the typed name is kept, but the CPR stays empty because
                    ' it was cleared above.
                    If refill Then
                        txt_cust_name.Text = SafeText(row("NAME"))
                        txt_cpr.Text = SafeText(row("ID"))
                    End If
                End Using
            End Using

            ' This only has an effect when txt_cust_code currently carries a validation message.
            RemoveValidationError(txt_cust_code)

            Return True
        Catch ex As Exception
            ShowSafeError("frm_Informed_Consent.GetCustomerInfo", ex, UiText("The patient details could not be loaded.", "تعذر تحميل بيانات المريض."))
            Return False
        End Try
    End Function

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ClearForm()
        Button3.Focus()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveConsentDocument(True)
    End Sub

    ''' <summary>
    ''' Steps run in this order: the signature lock check, field validation, a document reference
    ''' generated if blank, then a single upsert in a transaction. Returns True only after a commit.
    ''' showConfirmation controls only the final success message box.
    ''' </summary>
    Private Function SaveConsentDocument(ByVal showConfirmation As Boolean) As Boolean
        If IsSignatureLocked() Then
            MessageBox.Show(
                Me,
                UiText(
                    "This document is locked while its signature request is active. Cancel the request before editing.",
                    "هذا المستند مقفل أثناء وجود طلب توقيع نشط. ألغِ الطلب قبل التعديل."
                ),
                UiText("Digital Signature", "التوقيع الإلكتروني"),
                MessageBoxButtons.OK,
                MessageBoxIcon.Warning
            )
            Return False
        End If

        If Not ValidateForSave() Then
            Return False
        End If

        Dim docRef = txt_doc_ref.Text.Trim()

        Try
            Using conn As SqlConnection = Code.GetConnection(60)
                If conn Is Nothing Then
                    Throw New InvalidOperationException("Database connection is unavailable.")
                End If

                Using cmd As New SqlCommand(String.Empty, conn)
                    cmd.CommandTimeout = 120

                    ' The reference is generated on the command before the transaction starts, so
                    ' generation is not part of the upsert's rollback. The form only shows the new
                    ' reference after a successful commit.
                    If String.IsNullOrWhiteSpace(docRef) Then
                        docRef = Code.Auto_Generate(cmd, Me.Doc_Type)
                    End If

                    ' The command must be enlisted in the transaction that is open on its
                    ' connection. The transaction wraps only the one upsert statement.
                    Using tran As SqlTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                        cmd.Transaction = tran

                        Try
                            cmd.CommandType = CommandType.Text
                            ' The existence test and the write are keyed on doc_ref plus
                            ' branch_code. An update stamps updated_time and an insert stamps
                            ' created_time, so each timestamp is written only on its own path.
                            cmd.CommandText = "IF EXISTS (SELECT 1 FROM cl_form_informed_consent WHERE doc_ref=@doc_ref AND branch_code=@branch_code)
BEGIN
    UPDATE cl_form_informed_consent
       SET doc_date=@doc_date,
           file_no=@file_no,
           patient_name=@patient_name,
           cpr=@cpr,
           doctor_id=@doctor_id,
           doctor_name=@doctor_name,
           surgical_procedure=@surgical_procedure,
           invasive_procedure=@invasive_procedure,
           high_risk_treatment=@high_risk_treatment,
           potential_benefits=@potential_benefits,
           possible_alternatives=@possible_alternatives,
           guardian_name=@guardian_name,
           relation_to_patient=@relation_to_patient,
           updated_time=GETDATE()
     WHERE doc_ref=@doc_ref AND branch_code=@branch_code;
END
ELSE
BEGIN
    INSERT INTO cl_form_informed_consent
        (doc_ref, branch_code, doc_date, file_no, patient_name, cpr, doctor_id, doctor_name,
         surgical_procedure, invasive_procedure, high_risk_treatment, potential_benefits,
         possible_alternatives, guardian_name, relation_to_patient, created_time)
    VALUES
        (@doc_ref, @branch_code, @doc_date, @file_no, @patient_name, @cpr, @doctor_id, @doctor_name,
         @surgical_procedure, @invasive_procedure, @high_risk_treatment, @potential_benefits,
         @possible_alternatives, @guardian_name, @relation_to_patient, GETDATE());
END"

                            ' Clearing the collection ensures no parameters left on this command
                            ' by the Auto_Generate call reach the upsert.
                            cmd.Parameters.Clear()
                            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 30).Value = docRef
                            cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = Code.Branch_Code
                            cmd.Parameters.Add("@doc_date", SqlDbType.DateTime).Value = DateTimePicker1.Value
                            cmd.Parameters.Add("@file_no", SqlDbType.VarChar, 30).Value = txt_cust_code.Text.Trim()
                            cmd.Parameters.Add("@patient_name", SqlDbType.NVarChar, 200).Value = txt_cust_name.Text.Trim()
                            cmd.Parameters.Add("@cpr", SqlDbType.VarChar, 30).Value = txt_cpr.Text.Trim()
                            ' Text that cannot be parsed becomes 0, but ValidateForSave has
                            ' already rejected any doctor id of 0 or less.
                            cmd.Parameters.Add("@doctor_id", SqlDbType.Int).Value = LanriDex.ValueParse.ToInt(txt_doctor_id.Text, 0)
                            cmd.Parameters.Add("@doctor_name", SqlDbType.NVarChar, 200).Value = txt_doctor_name.Text.Trim()
                            ' The consent type is stored as three separate bit columns taken
                            ' directly from the radio buttons.
                            cmd.Parameters.Add("@surgical_procedure", SqlDbType.Bit).Value = rd_surgical_procedure.Checked
                            cmd.Parameters.Add("@invasive_procedure", SqlDbType.Bit).Value = rd_invasive_procedure.Checked
                            cmd.Parameters.Add("@high_risk_treatment", SqlDbType.Bit).Value = rd_high_risk_treatment.Checked
                            ' A size of -1 sends the value as nvarchar(max), so long benefit and
                            ' alternative texts are not cut to a fixed length.
                            cmd.Parameters.Add("@potential_benefits", SqlDbType.NVarChar, -1).Value = txt_potential_benefits.Text.Trim()
                            cmd.Parameters.Add("@possible_alternatives", SqlDbType.NVarChar, -1).Value = txt_possible_alternatives.Text.Trim()
                            cmd.Parameters.Add("@guardian_name", SqlDbType.NVarChar, 200).Value = txt_guardian_name.Text.Trim()
                            cmd.Parameters.Add("@relation_to_patient", SqlDbType.NVarChar, 100).Value = txt_relation_to_patient.Text.Trim()
                            cmd.ExecuteNonQuery()

                            tran.Commit()
                        Catch ex As Exception
                            ' A failed rollback is ignored, so the bare Throw rethrows the
                            ' original exception with its stack intact. The outer Catch then
                            ' reports it.
                            Try
                                tran.Rollback()
                            Catch rollbackEx As Exception
                            End Try
                            Throw
                        End Try
                    End Using
                End Using
            End Using

            ' Reached only after a commit. A failed first save therefore leaves txt_doc_ref blank,
            ' and the next save generates a reference again.
            txt_doc_ref.Text = docRef
            UpdateDocumentStatus()
            LoadSignatureState()

            If showConfirmation Then
                MessageBox.Show(
                    Me,
                    UiText("The informed consent document was saved.", "تم حفظ نموذج الموافقة المستنيرة."),
                    UiText("Informed Consent", "الموافقة المستنيرة"),
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Information
                )
            End If

            Return True
        Catch ex As Exception
            ShowSafeError("frm_Informed_Consent.Save", ex, UiText("The informed consent document could not be saved.", "تعذر حفظ نموذج الموافقة المستنيرة."))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Printing reads the saved row for the current branch, not the on-screen values, so unsaved
    ''' edits do not appear in the output.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim docRef = txt_doc_ref.Text.Trim()
        If String.IsNullOrWhiteSpace(docRef) Then
            MessageBox.Show(
                Me,
                UiText("Save or find a consent document before printing.", "احفظ نموذج الموافقة أو ابحث عنه قبل الطباعة."),
                UiText("Print Informed Consent", "طباعة الموافقة المستنيرة"),
                MessageBoxButtons.OK,
                MessageBoxIcon.Warning
            )
            ' Focus moves to Find because a document reference is needed before printing.
            btnFind.Select()
            Return
        End If

        Try
            Using conn As SqlConnection = Code.GetConnection(60)
                If conn Is Nothing Then
                    Throw New InvalidOperationException("Database connection is unavailable.")
                End If

                Using sCmd As New SqlCommand(
                    "SELECT TOP 1 *
FROM cl_form_informed_consent
WHERE doc_ref = @doc_ref AND branch_code = @branch_code;", conn)
                    sCmd.CommandTimeout = 120
                    sCmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 30).Value = docRef
                    sCmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = Code.Branch_Code

                    ' SingleRow reads at most one row. The open reader is passed to generate_html
                    ' and closes only after that call returns.
                    Using reader As SqlDataReader = sCmd.ExecuteReader(CommandBehavior.SingleRow)
                        If Not reader.Read() Then
                            MessageBox.Show(
                                Me,
                                UiText("The selected consent document was not found.", "لم يتم العثور على نموذج الموافقة المحدد."),
                                UiText("Print Informed Consent", "طباعة الموافقة المستنيرة"),
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning
                            )
                            Return
                        End If

                        Dim consentPrint As New cls_Informed_Consent()
                        consentPrint.generate_html(reader, True)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ShowSafeError("frm_Informed_Consent.Print", ex, UiText("The informed consent preview could not be opened.", "تعذر فتح معاينة الموافقة المستنيرة."))
        End Try
    End Sub

    ''' <summary>
    ''' The search dialog is scoped to the current branch code, and only a non-blank selected
    ''' reference is loaded.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            Using find As New frmFindInformed_consent()
                find.SelectedBranchCode = Code.Branch_Code

                If find.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If

                Dim docRef As String = find.SelectedDocRef
                If String.IsNullOrWhiteSpace(docRef) Then
                    Return
                End If

                LoadConsentDoc(docRef)
            End Using
        Catch ex As Exception
            ShowSafeError("frm_Informed_Consent.Find", ex, UiText("The informed consent search could not be completed.", "تعذر إكمال البحث عن نموذج الموافقة."))
        End Try
    End Sub

    ''' <summary>
    ''' branchCode defaults to Code.Branch_Code when omitted or blank. If no row matches, a message
    ''' is shown and the current form contents stay as they were. Exceptions are reported instead of
    ''' propagated.
    ''' </summary>
    Public Sub LoadConsentDoc(ByVal docRef As String, Optional ByVal branchCode As String = Nothing)
        Try
            If String.IsNullOrWhiteSpace(docRef) Then
                Return
            End If

            If String.IsNullOrWhiteSpace(branchCode) Then
                branchCode = Code.Branch_Code
            End If

            Using conn As SqlConnection = Code.GetConnection(60)
                If conn Is Nothing Then
                    Throw New InvalidOperationException("Database connection is unavailable.")
                End If

                Using cmd As New SqlCommand(
                    "SELECT TOP (1)
    doc_ref, branch_code, doc_date,
    file_no, patient_name, cpr,
    doctor_id, doctor_name,
    surgical_procedure, invasive_procedure, high_risk_treatment,
    potential_benefits, possible_alternatives,
    guardian_name, relation_to_patient,
    created_time, updated_time
FROM dbo.cl_form_informed_consent
WHERE doc_ref = @doc_ref AND branch_code = @branch_code;", conn)
                    cmd.CommandTimeout = 120
                    cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 30).Value = docRef.Trim()
                    cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = branchCode.Trim()

                    Using rdr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
                        If Not rdr.Read() Then
                            MessageBox.Show(
                                Me,
                                UiText("The selected consent document was not found.", "لم يتم العثور على نموذج الموافقة المحدد."),
                                UiText("Informed Consent", "الموافقة المستنيرة"),
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning
                            )
                            Return
                        End If

                        txt_doc_ref.Text = SafeText(rdr("doc_ref"))
                        ' A null doc_date falls back to today's date.
                        DateTimePicker1.Value = If(rdr("doc_date") Is DBNull.Value, Date.Today, CDate(rdr("doc_date")))

                        txt_cust_code.Text = SafeText(rdr("file_no"))
                        txt_cust_name.Text = SafeText(rdr("patient_name"))
                        txt_cpr.Text = SafeText(rdr("cpr"))

                        txt_doctor_id.Text = SafeText(rdr("doctor_id"))
                        txt_doctor_name.Text = SafeText(rdr("doctor_name"))

                        Dim surgical As Boolean = SafeBoolean(rdr("surgical_procedure"))
                        Dim invasive As Boolean = SafeBoolean(rdr("invasive_procedure"))
                        Dim highRisk As Boolean = SafeBoolean(rdr("high_risk_treatment"))

                        ' One option is picked by priority: surgical, then invasive, then high
                        ' risk. For example, stored bits 0, 1, 1 check only invasive. If all three
                        ' bits are 0, nothing is checked and ValidateForSave will ask for a type.
                        rd_surgical_procedure.Checked = surgical
                        rd_invasive_procedure.Checked = If(surgical, False, invasive)
                        rd_high_risk_treatment.Checked = If(surgical OrElse invasive, False, highRisk)

                        txt_potential_benefits.Text = SafeText(rdr("potential_benefits"))
                        txt_possible_alternatives.Text = SafeText(rdr("possible_alternatives"))
                        txt_guardian_name.Text = SafeText(rdr("guardian_name"))
                        txt_relation_to_patient.Text = SafeText(rdr("relation_to_patient"))
                    End Using
                End Using
            End Using

            ' Filling the text boxes raised ValidationTextChanged, so any leftover marks are
            ' cleared before the status and signature refresh.
            ClearValidationFeedback()
            UpdateDocumentStatus()
            LoadSignatureState()
        Catch ex As Exception
            ShowSafeError("frm_Informed_Consent.Load", ex, UiText("The informed consent document could not be loaded.", "تعذر تحميل نموذج الموافقة المستنيرة."))
        End Try
    End Sub

    Private Sub closebutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resets the form for a new document. The blank txt_doc_ref makes the next save generate a new
    ''' reference, surgical becomes the default type, and the signature picture and pending request
    ''' are dropped before the panels refresh.
    ''' </summary>
    Private Sub ClearForm()
        ClearValidationFeedback()

        txt_cpr.Clear()
        txt_cust_code.Clear()
        txt_cust_name.Clear()
        txt_doctor_id.Clear()
        txt_doctor_name.Clear()
        txt_doc_ref.Clear()
        txt_guardian_name.Clear()
        txt_possible_alternatives.Clear()
        txt_potential_benefits.Clear()
        txt_relation_to_patient.Clear()

        DateTimePicker1.Value = Date.Today
        rd_surgical_procedure.Checked = True

        txt_cust_code.Tag = Nothing
        txt_doctor_id.Tag = Nothing
        ' The image is disposed before its reference is released, so its resources are freed
        ' immediately instead of waiting for collection.
        If PictureBox1.Image IsNot Nothing Then
            PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing
        End If
        currentSignatureRequest = Nothing

        UpdateDocumentStatus()
        UpdateSignaturePanel()
    End Sub

    ''' <summary>
    ''' Clears the previous marks and then checks every rule, so all failures are flagged at once.
    ''' firstInvalid records the first failure in check order. On failure the banner is shown, and
    ''' that control is scrolled into view and selected.
    ''' </summary>
    Private Function ValidateForSave() As Boolean
        ClearValidationFeedback()

        Dim firstInvalid As Control = Nothing

        If String.IsNullOrWhiteSpace(txt_cust_code.Text) OrElse String.IsNullOrWhiteSpace(txt_cust_name.Text) Then
            SetValidationError(txt_cust_code, UiText("Select a patient before saving.", "اختر المريض قبل الحفظ."), firstInvalid)
        End If

        ' Both a positive id and a name are required. For example, an id of "abc" parses to 0 and
        ' marks the doctor name box.
        If LanriDex.ValueParse.ToInt(txt_doctor_id.Text, 0) <= 0 OrElse String.IsNullOrWhiteSpace(txt_doctor_name.Text) Then
            SetValidationError(txt_doctor_name, UiText("A treating doctor is required.", "يجب تحديد الطبيب المعالج."), firstInvalid)
        End If

        If Not rd_surgical_procedure.Checked AndAlso
           Not rd_invasive_procedure.Checked AndAlso
           Not rd_high_risk_treatment.Checked Then
            ' The error is shown on GroupBox2, but focusTarget sends focus to the surgical option
            ' because a group box cannot take focus usefully.
            SetValidationError(GroupBox2, UiText("Select one consent type.", "اختر نوع الموافقة."), firstInvalid, rd_surgical_procedure)
        End If

        If String.IsNullOrWhiteSpace(txt_potential_benefits.Text) Then
            SetValidationError(txt_potential_benefits, UiText("Describe the potential benefits.", "أدخل وصفاً للفوائد المتوقعة."), firstInvalid)
        End If

        If String.IsNullOrWhiteSpace(txt_possible_alternatives.Text) Then
            SetValidationError(txt_possible_alternatives, UiText("Describe the possible alternatives.", "أدخل وصفاً للبدائل الممكنة."), firstInvalid)
        End If

        Dim hasGuardianName As Boolean = Not String.IsNullOrWhiteSpace(txt_guardian_name.Text)
        Dim hasGuardianRelation As Boolean = Not String.IsNullOrWhiteSpace(txt_relation_to_patient.Text)
        ' Xor is true only when exactly one of the two fields is filled. For example, a guardian
        ' name with a blank relation marks the relation box, while both blank passes.
        If hasGuardianName Xor hasGuardianRelation Then
            Dim incompleteGuardianControl As Control =
                If(hasGuardianName, txt_relation_to_patient, txt_guardian_name)
            SetValidationError(
                incompleteGuardianControl,
                UiText(
                    "Enter both guardian name and relation, or leave both blank.",
                    "أدخل اسم ولي الأمر وصلة القرابة معاً، أو اترك الحقلين فارغين."
                ),
                firstInvalid
            )
        End If

        If firstInvalid Is Nothing Then
            Return True
        End If

        RefreshValidationSummary()
        contentHost.ScrollControlIntoView(firstInvalid)
        firstInvalid.Select()
        Return False
    End Function

    ''' <summary>
    ''' Records the message and marks the control. The original AccessibleDescription and colour are
    ''' saved only on the first mark, so marking the same control twice never saves the error colour
    ''' as the original. Text boxes and combo boxes get a pink background; other controls get dark
    ''' red text.
    ''' </summary>
    Private Sub SetValidationError(ByVal target As Control,
                                   ByVal message As String,
                                   ByRef firstInvalid As Control,
                                   Optional ByVal focusTarget As Control = Nothing)
        If target Is Nothing Then
            Return
        End If

        validationMessages(target) = message
        If Not validationAccessibleDescriptions.ContainsKey(target) Then
            validationAccessibleDescriptions(target) = target.AccessibleDescription
        End If
        target.AccessibleDescription = message

        If TypeOf target Is System.Windows.Forms.TextBoxBase OrElse
           TypeOf target Is System.Windows.Forms.ComboBox Then
            If Not validationBackColors.ContainsKey(target) Then
                validationBackColors(target) = target.BackColor
            End If
            target.BackColor = Color.FromArgb(255, 238, 238)
        Else
            If Not validationForeColors.ContainsKey(target) Then
                validationForeColors(target) = target.ForeColor
            End If
            target.ForeColor = Color.FromArgb(153, 27, 27)
        End If

        ' The error icon switches sides for an Arabic UI, and the negative padding draws it over
        ' the control's own edge.
        ErrorProvider1.SetIconAlignment(target,
            If(IsArabicUi(), ErrorIconAlignment.MiddleRight, ErrorIconAlignment.MiddleLeft))
        ErrorProvider1.SetIconPadding(target, -20)
        ErrorProvider1.SetError(target, message)

        If firstInvalid Is Nothing Then
            ' The two-argument If returns focusTarget unless it is Nothing. Because firstInvalid
            ' is passed ByRef, only the first failing rule sets it.
            firstInvalid = If(focusTarget, target)
        End If
    End Sub

    ''' <summary>
    ''' Restores every saved colour and description, skipping controls that have been disposed. It
    ''' then empties all four dictionaries and hides the banner, leaving no marked control behind.
    ''' </summary>
    Private Sub ClearValidationFeedback()
        ErrorProvider1.Clear()

        For Each entry In validationBackColors
            If entry.Key IsNot Nothing AndAlso Not entry.Key.IsDisposed Then
                entry.Key.BackColor = entry.Value
            End If
        Next

        For Each entry In validationForeColors
            If entry.Key IsNot Nothing AndAlso Not entry.Key.IsDisposed Then
                entry.Key.ForeColor = entry.Value
            End If
        Next

        For Each entry In validationAccessibleDescriptions
            If entry.Key IsNot Nothing AndAlso Not entry.Key.IsDisposed Then
                entry.Key.AccessibleDescription = entry.Value
            End If
        Next

        validationMessages.Clear()
        validationBackColors.Clear()
        validationForeColors.Clear()
        validationAccessibleDescriptions.Clear()
        validationBanner.Visible = False
        validationBanner.AccessibleDescription = String.Empty
    End Sub

    ''' <summary>
    ''' Dictionary.Remove returns False for a control that has no message, so unmarked controls are
    ''' left untouched. Each saved property is restored and dropped, and the banner is refreshed so
    ''' it hides once the last message is gone.
    ''' </summary>
    Private Sub RemoveValidationError(ByVal target As Control)
        If target Is Nothing OrElse Not validationMessages.Remove(target) Then
            Return
        End If

        ErrorProvider1.SetError(target, String.Empty)

        Dim previousColor As Color
        If validationBackColors.TryGetValue(target, previousColor) Then
            target.BackColor = previousColor
            validationBackColors.Remove(target)
        End If

        If validationForeColors.TryGetValue(target, previousColor) Then
            target.ForeColor = previousColor
            validationForeColors.Remove(target)
        End If

        Dim previousDescription As String = Nothing
        If validationAccessibleDescriptions.TryGetValue(target, previousDescription) Then
            target.AccessibleDescription = previousDescription
            validationAccessibleDescriptions.Remove(target)
        End If

        RefreshValidationSummary()
    End Sub

    Private Sub RefreshValidationSummary()
        ' With no messages left, the banner is hidden and its accessible text is emptied.
        If validationMessages.Count = 0 Then
            validationBanner.Visible = False
            validationBanner.AccessibleDescription = String.Empty
            Return
        End If

        lblValidationTitle.Text = UiText(
            "Please correct the following details before saving:",
            "يرجى تصحيح البيانات التالية قبل الحفظ:"
        )

        ' Each message gets a "- " prefix and is added only once, so identical texts recorded on
        ' several controls appear as a single line.
        Dim messages As New List(Of String)()
        For Each message In validationMessages.Values
            Dim listedMessage As String = "- " & message
            If Not messages.Contains(listedMessage) Then
                messages.Add(listedMessage)
            End If
        Next

        lblValidationDetails.Text = String.Join(Environment.NewLine, messages.ToArray())
        ' The accessible description joins the title and details so screen readers announce the
        ' whole summary.
        validationBanner.AccessibleDescription = lblValidationTitle.Text & Environment.NewLine & lblValidationDetails.Text
        validationBanner.Visible = True
        validationBanner.BringToFront()
        ' A layout pass is forced so the surrounding layout makes room for the banner when it
        ' becomes visible.
        mainLayout.PerformLayout()
    End Sub

    ''' <summary>
    ''' Does nothing while no errors are shown. Otherwise it rechecks each rule that ValidateForSave
    ''' applies and removes marks for rules that now pass. It never adds new marks; that happens
    ''' only on the next save attempt.
    ''' </summary>
    Private Sub ValidationTextChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles txt_cust_code.TextChanged,
                txt_cust_name.TextChanged,
                txt_doctor_id.TextChanged,
                txt_doctor_name.TextChanged,
                txt_potential_benefits.TextChanged,
                txt_possible_alternatives.TextChanged,
                txt_guardian_name.TextChanged,
                txt_relation_to_patient.TextChanged

        If validationMessages.Count = 0 Then
            Return
        End If

        If Not String.IsNullOrWhiteSpace(txt_cust_code.Text) AndAlso
           Not String.IsNullOrWhiteSpace(txt_cust_name.Text) Then
            RemoveValidationError(txt_cust_code)
        End If

        If LanriDex.ValueParse.ToInt(txt_doctor_id.Text, 0) > 0 AndAlso
           Not String.IsNullOrWhiteSpace(txt_doctor_name.Text) Then
            RemoveValidationError(txt_doctor_name)
        End If

        If Not String.IsNullOrWhiteSpace(txt_potential_benefits.Text) Then
            RemoveValidationError(txt_potential_benefits)
        End If

        If Not String.IsNullOrWhiteSpace(txt_possible_alternatives.Text) Then
            RemoveValidationError(txt_possible_alternatives)
        End If

        Dim hasGuardianName As Boolean = Not String.IsNullOrWhiteSpace(txt_guardian_name.Text)
        Dim hasGuardianRelation As Boolean = Not String.IsNullOrWhiteSpace(txt_relation_to_patient.Text)
        ' When both guardian fields are filled, or both are blank, the rule passes, so any mark on
        ' either box is removed.
        If hasGuardianName = hasGuardianRelation Then
            RemoveValidationError(txt_guardian_name)
            RemoveValidationError(txt_relation_to_patient)
        End If
    End Sub

    ''' <summary>
    ''' The group's error is removed as soon as any consent type is checked.
    ''' </summary>
    Private Sub ConsentType_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles rd_surgical_procedure.CheckedChanged,
                rd_invasive_procedure.CheckedChanged,
                rd_high_risk_treatment.CheckedChanged

        If rd_surgical_procedure.Checked OrElse rd_invasive_procedure.Checked OrElse rd_high_risk_treatment.Checked Then
            RemoveValidationError(GroupBox2)
        End If
    End Sub

    ''' <summary>
    ''' The details label wraps at the banner's client width minus its horizontal padding minus 44,
    ''' with a floor of 240. For example, a width of 600 with padding totalling 24 gives 532. A
    ''' height of 0 leaves the label's height unbounded.
    ''' </summary>
    Private Sub validationBanner_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles validationBanner.SizeChanged
        Dim maxWidth = Math.Max(240, validationBanner.ClientSize.Width - validationBanner.Padding.Horizontal - 44)
        If lblValidationDetails.MaximumSize.Width <> maxWidth Then
            lblValidationDetails.MaximumSize = New Size(maxWidth, 0)
        End If
    End Sub

End Class
