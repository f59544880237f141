' Drives the localized captions of the informed-consent form and its digital-signature panel.
' LoadSignatureState looks up the latest signature request for the saved document reference and
' branch and stores it in currentSignatureRequest. UpdateSignaturePanel then works out the status
' text, PIN, expiry line, colours, preview image, button states and field lock from that request's
' status string. The shared signatureOperationRunning flag, set through SetSignatureBusy, disables
' every signature action while an operation runs. EnsureMedicalSignatureReady gathers setup
' problems before signature work, and BuildMedicalSignatureFailureMessage turns exceptions into a
' message, guidance and diagnostic code; UiText chooses English or Arabic on every call.
Imports System.Data.SqlClient
Imports SolviLorDatabase.DatabaseFacade
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Threading
Imports System.Windows.Forms
Imports Newtonsoft.Json.Linq
Imports PrisaVex.MedicalSignatures
Imports HtmlRenderer
Imports System.IO

Partial Public Class frm_Informed_Consent
    Inherits MyFrmStyle


    ''' <summary>
    ''' Sets every caption in the current language and switches alignment and reading direction to
    ''' match. With an Arabic UI (any language id other than 1), labels become MiddleRight and text
    ''' boxes RightToLeft.Yes; with English they become MiddleLeft and RightToLeft.No. Running it
    ''' again re-applies everything, so a changed language takes effect.
    ''' </summary>
    Private Sub ApplyLocalizedFormText()
        Dim arabicUi = IsArabicUi()
        Dim labelAlignment = If(arabicUi, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)

        Text = UiText("Informed Consent", "الموافقة المستنيرة")
        documentCard.Title = UiText("Document", "المستند")
        patientCard.Title = UiText("Patient and Treating Doctor", "المريض والطبيب المعالج")
        signatureCard.Title = UiText("Patient Signature", "توقيع المريض")
        consentCard.Title = UiText("Consent Type", "نوع الموافقة")
        treatmentCard.Title = UiText("Treatment Details", "تفاصيل العلاج")
        guardianCard.Title = UiText("Guardian (When Applicable)", "ولي الأمر (عند الحاجة)")

        btnNew.Text = UiText("New", "جديد")
        btnSave.Text = UiText("Save", "حفظ")
        btnFind.Text = UiText("Find", "بحث")
        btnPrint.Text = UiText("Print", "طباعة")
        btn_send_mail.Text = UiText("E-Mail", "بريد")
        closebutton.Text = UiText("Close", "إغلاق")
        Button3.Text = UiText(" Find Patient", " بحث عن مريض")

        Label1.Text = UiText("Document Ref", "رقم المستند")
        Label2.Text = UiText("Document Date", "تاريخ المستند")
        Label8.Text = UiText("File No.", "رقم الملف")
        Label3.Text = UiText("CPR / ID", "الرقم الشخصي")
        Label4.Text = UiText("Doctor", "الطبيب")
        Label10.Text = UiText("Signature preview", "معاينة التوقيع")
        Label5.Text = UiText("Potential Benefits", "الفوائد المتوقعة")
        Label6.Text = UiText("Possible Alternatives", "البدائل الممكنة")
        Label7.Text = UiText("Guardian Name", "اسم ولي الأمر")
        Label9.Text = UiText("Relation to Patient", "صلة القرابة")

        rd_surgical_procedure.Text = UiText("Surgical Procedure", "إجراء جراحي")
        rd_invasive_procedure.Text = UiText("Invasive Procedure", "إجراء تدخلي")
        rd_high_risk_treatment.Text = UiText("High-Risk Treatment", "علاج عالي الخطورة")
        ' This assignment replaces the title set for signatureCard above, so the card shows
        ' "Digital Signature" / "التوقيع الإلكتروني".
        signatureCard.Title = UiText("Digital Signature", "التوقيع الإلكتروني")
        btnRequestSignature.Text = UiText("Request Signature", "طلب توقيع")
        btnRefreshSignature.Text = UiText("Refresh", "تحديث")
        btnResetSignatureAccess.Text = UiText("Reset PIN", "رمز جديد")
        btnCancelSignatureRequest.Text = UiText("Cancel", "إلغاء")
        btnViewSignedPdf.Text = UiText("View PDF", "عرض PDF")

        ' Only Label1 to Label10 are realigned here; the validation banner labels get the same
        ' alignment further down.
        For Each item As Label In New Label() {Label1, Label2, Label3, Label4, Label5, Label6, Label7, Label8, Label9, Label10}
            item.TextAlign = labelAlignment
        Next

        Dim direction = If(arabicUi, RightToLeft.Yes, RightToLeft.No)
        txt_cust_name.RightToLeft = direction
        txt_doctor_name.RightToLeft = direction
        txt_potential_benefits.RightToLeft = direction
        txt_possible_alternatives.RightToLeft = direction
        txt_guardian_name.RightToLeft = direction
        txt_relation_to_patient.RightToLeft = direction
        lblValidationTitle.RightToLeft = direction
        lblValidationDetails.RightToLeft = direction
        lblValidationTitle.TextAlign = labelAlignment
        lblValidationDetails.TextAlign = labelAlignment
        ' ErrorProvider.RightToLeft is a Boolean rather than a RightToLeft value, so it takes the
        ' flag directly.
        ErrorProvider1.RightToLeft = arabicUi
        ' The summary is rebuilt only while the banner is visible, so its existing messages switch
        ' language along with the captions.
        If validationBanner.Visible Then RefreshValidationSummary()
    End Sub

    ''' <summary>
    ''' A blank document reference means the consent has not been saved yet.
    ''' </summary>
    Private Sub UpdateDocumentStatus()
        lblDocumentStatus.Text = If(String.IsNullOrWhiteSpace(txt_doc_ref.Text),
                                    UiText("New document", "مستند جديد"),
                                    UiText("Saved document", "مستند محفوظ"))
    End Sub

    ''' <summary>
    ''' Gathers every setup problem before answering, so the user sees one combined warning instead
    ''' of fixing issues one at a time. Returns True only when the configuration status matched none
    ''' of the four cases below and the storage check succeeded and reported storage installed.
    ''' </summary>
    Private Function EnsureMedicalSignatureReady() As Boolean
        Dim setupIssues As New List(Of String)()

        Dim setupDetail As String = String.Empty
        ' setupDetail is filled by the status call and is appended only to the English
        ' InvalidSettings message. Statuses not listed in this Select add no issue.
        Select Case MedicalSignatureConfiguration.GetInstallationStatus(setupDetail)
            Case MedicalSignatureConfigurationStatus.MissingClientFile
                setupIssues.Add(UiText("- The HTTPS URL is valid, but ERP API credentials are not installed for this Windows user. Install the credentials with the deployment credential installer; branch identity is read from COMPANY_MASTER.LIC_NO.", "- رابط HTTPS صحيح، ولكن بيانات اعتماد ERP غير مثبتة لمستخدم ويندوز الحالي. ثبّت بيانات الاعتماد بأداة التثبيت؛ يتم قراءة هوية الفرع من COMPANY_MASTER.LIC_NO."))
            Case MedicalSignatureConfigurationStatus.ProtectedSecretUnavailable
                setupIssues.Add(UiText("- The ERP API credentials cannot be decrypted by this Windows user. Reinstall the credentials with the deployment credential installer.", "- يتعذر فك تشفير بيانات اعتماد ERP بواسطة مستخدم ويندوز الحالي. أعد تثبيت بيانات الاعتماد بأداة التثبيت."))
            Case MedicalSignatureConfigurationStatus.InvalidSettings
                setupIssues.Add(UiText("- The ERP client configuration is incomplete or invalid: " & setupDetail, "- إعداد عميل ERP غير مكتمل أو غير صالح. تحقق من الرابط وبيانات الاعتماد ورقم السجل في COMPANY_MASTER.LIC_NO."))
            Case MedicalSignatureConfigurationStatus.InvalidClientFile
                setupIssues.Add(UiText("- The ERP API credential configuration is invalid or unreadable. Reinstall the credentials and verify COMPANY_MASTER.LIC_NO.", "- إعداد بيانات اعتماد ERP غير صالح أو غير قابل للقراءة. أعد تثبيت بيانات الاعتماد وتحقق من COMPANY_MASTER.LIC_NO."))
        End Select

        ' A failing storage check is logged and reported as its own issue instead of propagating,
        ' so configuration issues already found are still shown.
        Try
            If Not signatureRepository.IsStorageInstalled() Then
                setupIssues.Add(UiText("- ERP signature database storage is not installed. Apply the current approved database upgrade package.", "- تخزين التوقيع الإلكتروني غير مثبت في قاعدة بيانات ERP. طبّق حزمة ترقية قاعدة البيانات المعتمدة الحالية."))
            End If
        Catch ex As Exception
            AppErrorLogger.LogException("frm_Informed_Consent.CheckSignatureStorage", ex, Nothing)
            setupIssues.Add(UiText("- ERP signature database storage could not be checked. Verify the database connection.", "- تعذر التحقق من تخزين التوقيع في قاعدة بيانات ERP. تحقق من اتصال قاعدة البيانات."))
        End Try

        If setupIssues.Count = 0 Then
            Return True
        End If

        ' Issues are joined with blank lines under a heading. With two issues the text is:
        ' heading, blank line, first issue, blank line, second issue.
        MessageBox.Show(Me,
                        UiText("Digital signature setup is incomplete:", "إعداد التوقيع الإلكتروني غير مكتمل:") & Environment.NewLine & Environment.NewLine &
                        String.Join(Environment.NewLine & Environment.NewLine, setupIssues.ToArray()),
                        UiText("Digital Signature Setup", "إعداد التوقيع الإلكتروني"),
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning)
        Return False
    End Function

    ''' <summary>
    ''' Any exception is logged, and the user sees only a generic message. UpdateSignaturePanel
    ''' enables this button only for Downloaded or Pulled requests.
    ''' </summary>
    Private Sub btnViewSignedPdf_Click(sender As Object, e As EventArgs) Handles btnViewSignedPdf.Click
        Try
            signatureCoordinator.OpenSignedPdf(currentSignatureRequest)
        Catch ex As Exception
            ShowSafeError("frm_Informed_Consent.ViewSignedPdf", ex, UiText("The signed PDF could not be opened.", "تعذر فتح ملف PDF الموقع."))
        End Try
    End Sub

    ''' <summary>
    ''' Checks storage before the lookup; when storage is missing, the panel goes into its error
    ''' state and no lookup runs. Any exception from either step gives the same error state and is
    ''' logged.
    ''' </summary>
    Private Sub LoadSignatureState()
        Try
            If Not signatureRepository.IsStorageInstalled() Then
                ShowSignatureStorageUnavailable(UiText("Signature storage is not installed. Apply the current database upgrade package.", "تخزين التوقيع الإلكتروني غير مثبت. طبّق حزمة ترقية قاعدة البيانات الحالية."))
                Return
            End If

            If String.IsNullOrWhiteSpace(txt_doc_ref.Text) Then
                ' An unsaved document has no request, so the panel shows "No signature request"
                ' and Request Signature stays disabled.
                currentSignatureRequest = Nothing
            Else
                ' Requests are keyed by the fixed document type "DentalInformedConsent", the
                ' trimmed document reference and the branch code as text.
                currentSignatureRequest = signatureRepository.FindLatest("DentalInformedConsent", txt_doc_ref.Text.Trim(), Convert.ToString(Code.Branch_Code))
            End If
            UpdateSignaturePanel()
        Catch ex As Exception
            ShowSignatureStorageUnavailable(UiText("Signature storage could not be checked. Verify the database connection.", "تعذر التحقق من تخزين التوقيع الإلكتروني. تحقق من اتصال قاعدة البيانات."))
            AppErrorLogger.LogException("frm_Informed_Consent.LoadSignatureState", ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the panel first and then overwrites the status label. The order matters:
    ''' UpdateSignaturePanel sets this label's text and colours itself and would otherwise replace
    ''' the error message and red styling.
    ''' </summary>
    Private Sub ShowSignatureStorageUnavailable(message As String)
        currentSignatureRequest = Nothing
        UpdateSignaturePanel()
        lblSignatureStatus.Text = message
        lblSignatureStatus.BackColor = Color.FromArgb(254, 226, 226)
        lblSignatureStatus.ForeColor = Color.FromArgb(153, 27, 27)
        lblSignatureStatus.AccessibleDescription = message
    End Sub

    ''' <summary>
    ''' The single place where the signature panel is recomputed; everything comes from the
    ''' request's status string, which is empty when there is no request.
    ''' </summary>
    Private Sub UpdateSignaturePanel()
        Dim status = If(currentSignatureRequest Is Nothing, String.Empty, currentSignatureRequest.Status)
        Dim pin As String = String.Empty
        Try
            ' ReadPin is called even when there is no request; any exception is logged and the PIN
            ' stays empty, which is shown as "PIN: ----".
            pin = signatureRepository.ReadPin(currentSignatureRequest)
        Catch ex As Exception
            AppErrorLogger.LogException("frm_Informed_Consent.ReadSignaturePin", ex, Nothing)
        End Try

        If currentSignatureRequest Is Nothing Then
            lblSignatureStatus.Text = UiText("No signature request", "لا يوجد طلب توقيع")
            lblSignaturePin.Text = "PIN: ----"
            lblSignatureExpiry.Text = UiText("Save the document to request a signature.", "احفظ المستند لإنشاء طلب توقيع.")
        Else
            lblSignatureStatus.Text = FriendlySignatureStatus(status)
            lblSignaturePin.Text = If(String.IsNullOrWhiteSpace(pin), "PIN: ----", "PIN: " & pin)
            ' For a failed submission the expiry line shows the stored failure code instead,
            ' falling back to "NETWORK_OR_CLIENT_ERROR" when it is blank.
            If String.Equals(status, "SubmissionFailed", StringComparison.OrdinalIgnoreCase) Then
                lblSignatureExpiry.Text = UiText("Failure code: ", "رمز الخطأ: ") & If(String.IsNullOrWhiteSpace(currentSignatureRequest.FailureCode), "NETWORK_OR_CLIENT_ERROR", currentSignatureRequest.FailureCode) & UiText(". Select Request Signature to retry.", ". اضغط طلب توقيع لإعادة المحاولة.")
            Else
                ' The expiry appears only for an active status that has an expiry. Otherwise the
                ' reference is shown. The two-argument If replaces only a Nothing RemoteRequestId
                ' with the local Id, so an empty RemoteRequestId prints as an empty reference.
                lblSignatureExpiry.Text = If(currentSignatureRequest.ExpiresAtUtc.HasValue AndAlso IsActiveSignatureStatus(status),
                                             UiText("Expires: ", "ينتهي: ") & currentSignatureRequest.ExpiresAtUtc.Value.ToLocalTime().ToString("yyyy-MM-dd HH:mm"),
                                             UiText("Reference: ", "المرجع: ") & If(currentSignatureRequest.RemoteRequestId, currentSignatureRequest.Id.ToString()))
            End If
        End If

        ' Keeps the accessible description in step with the visible text for screen readers.
        lblSignatureExpiry.AccessibleDescription = lblSignatureExpiry.Text

        ApplySignatureStatusColors(status)
        DrawSignatureStatusPreview(status)
        Dim active = IsActiveSignatureStatus(status)
        Dim failed = String.Equals(status, "SubmissionFailed", StringComparison.OrdinalIgnoreCase)
        ' SubmissionFailed counts as active but is exempted so the user can retry. Example:
        ' "Expired" is not active, so the button is enabled; "Viewed" is active, so it is
        ' disabled. A saved document reference is always required.
        btnRequestSignature.Enabled = Not signatureOperationRunning AndAlso Not String.IsNullOrWhiteSpace(txt_doc_ref.Text) AndAlso (Not active OrElse failed)
        ' Refresh needs a non-blank RemoteRequestId, so a request that never received one cannot
        ' be refreshed.
        btnRefreshSignature.Enabled = Not signatureOperationRunning AndAlso currentSignatureRequest IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(currentSignatureRequest.RemoteRequestId)
        ' A new PIN can be issued only while the patient has not yet signed, in the four waiting
        ' states listed, and only when a RemoteRequestId exists.
        btnResetSignatureAccess.Enabled = Not signatureOperationRunning AndAlso currentSignatureRequest IsNot Nothing AndAlso
                                         Not String.IsNullOrWhiteSpace(currentSignatureRequest.RemoteRequestId) AndAlso
                                         {"AwaitingPatient", "AccessReset", "Claimed", "Viewed"}.Any(Function(x) x = status)
        ' Cancel also covers Submitting and SubmissionFailed and, unlike Refresh and Reset PIN,
        ' does not require a RemoteRequestId.
        btnCancelSignatureRequest.Enabled = Not signatureOperationRunning AndAlso currentSignatureRequest IsNot Nothing AndAlso
                                           {"Submitting", "SubmissionFailed", "AwaitingPatient", "AccessReset", "Claimed", "Viewed"}.Any(Function(x) x = status)
        btnViewSignedPdf.Enabled = Not signatureOperationRunning AndAlso currentSignatureRequest IsNot Nothing AndAlso
                                   {"Downloaded", "Pulled"}.Any(Function(x) x = status)
        ' Fields are locked while the status is active. Pulled, Expired, Cancelled, Failed and no
        ' request unlock the form again.
        ApplySignatureLock(active)
    End Sub

    ''' <summary>
    ''' The flag is set before the panel is recomputed, so every button reads the new value. The
    ''' wait cursor is turned on and off together with the flag.
    ''' </summary>
    Private Sub SetSignatureBusy(value As Boolean)
        signatureOperationRunning = value
        Me.UseWaitCursor = value
        UpdateSignaturePanel()
    End Sub

    ''' <summary>
    ''' Locks the clinical fields and the patient search while a request is active. Save also stays
    ''' disabled during any signature operation, even when the form is unlocked.
    ''' </summary>
    Private Sub ApplySignatureLock(locked As Boolean)
        DateTimePicker1.Enabled = Not locked
        Button3.Enabled = Not locked
        rd_surgical_procedure.Enabled = Not locked
        rd_invasive_procedure.Enabled = Not locked
        rd_high_risk_treatment.Enabled = Not locked
        txt_potential_benefits.ReadOnly = locked
        txt_possible_alternatives.ReadOnly = locked
        txt_guardian_name.ReadOnly = locked
        txt_relation_to_patient.ReadOnly = locked
        btnSave.Enabled = Not locked AndAlso Not signatureOperationRunning
    End Sub

    ''' <summary>
    ''' Uses the same rule as the lock applied in UpdateSignaturePanel, but reads the stored request
    ''' directly instead of the controls.
    ''' </summary>
    Private Function IsSignatureLocked() As Boolean
        Return currentSignatureRequest IsNot Nothing AndAlso IsActiveSignatureStatus(currentSignatureRequest.Status)
    End Function

    ''' <summary>
    ''' Active covers every state from submission until the signed PDF is confirmed. Downloaded is
    ''' active, while Pulled, Expired, Cancelled and Failed are not. Matching is exact text.
    ''' </summary>
    Private Shared Function IsActiveSignatureStatus(status As String) As Boolean
        Return {"Submitting", "SubmissionFailed", "AwaitingPatient", "AccessReset", "Claimed", "Viewed", "Signed", "ReadyToPull", "Downloaded"}.Any(Function(active) active = status)
    End Function

    ''' <summary>
    ''' Any unlisted status, including the empty string used when there is no request, falls back to
    ''' "No signature request". Matching is case-sensitive.
    ''' </summary>
    Private Function FriendlySignatureStatus(status As String) As String
        Select Case status
            Case "Submitting" : Return UiText("Submitting request", "جارٍ إرسال الطلب")
            Case "SubmissionFailed" : Return UiText("Submission needs retry", "يحتاج الإرسال إلى إعادة المحاولة")
            Case "AwaitingPatient", "AccessReset" : Return UiText("Waiting for patient", "في انتظار المريض")
            Case "Claimed" : Return UiText("Opened by patient", "تم فتحه بواسطة المريض")
            Case "Viewed" : Return UiText("Document reviewed", "تمت مراجعة المستند")
            Case "Signed" : Return UiText("Signature received", "تم استلام التوقيع")
            Case "ReadyToPull" : Return UiText("Downloading signed PDF", "جارٍ تنزيل ملف PDF الموقع")
            Case "Downloaded" : Return UiText("Stored; confirming receipt", "تم الحفظ؛ جارٍ تأكيد الاستلام")
            Case "Pulled" : Return UiText("Signed PDF stored", "تم حفظ ملف PDF الموقع")
            Case "Expired" : Return UiText("Request expired", "انتهت صلاحية الطلب")
            Case "Cancelled" : Return UiText("Request cancelled", "تم إلغاء الطلب")
            Case "Failed" : Return UiText("Signature processing failed", "فشلت معالجة التوقيع")
            Case Else : Return UiText("No signature request", "لا يوجد طلب توقيع")
        End Select
    End Function

    ''' <summary>
    ''' Branch order decides the colour. Downloaded is active but turns green, and SubmissionFailed
    ''' is active but turns red, because those checks come before the generic blue active check.
    ''' Everything else is grey.
    ''' </summary>
    Private Sub ApplySignatureStatusColors(status As String)
        If {"Pulled", "Downloaded"}.Contains(status) Then
            lblSignatureStatus.BackColor = Color.FromArgb(220, 252, 231)
            lblSignatureStatus.ForeColor = Color.FromArgb(22, 101, 52)
        ElseIf {"SubmissionFailed", "Failed", "Expired"}.Contains(status) Then
            lblSignatureStatus.BackColor = Color.FromArgb(254, 226, 226)
            lblSignatureStatus.ForeColor = Color.FromArgb(153, 27, 27)
        ElseIf IsActiveSignatureStatus(status) Then
            lblSignatureStatus.BackColor = Color.FromArgb(219, 234, 254)
            lblSignatureStatus.ForeColor = Color.FromArgb(30, 64, 175)
        Else
            lblSignatureStatus.BackColor = Color.FromArgb(241, 245, 249)
            lblSignatureStatus.ForeColor = Color.FromArgb(51, 65, 85)
        End If
    End Sub

    ''' <summary>
    ''' Disposes the previous image before replacing it, then draws a 300 by 76 bitmap with an icon
    ''' and a caption in green when completed or slate grey otherwise. Completion here uses
    ''' case-insensitive comparison.
    ''' </summary>
    Private Sub DrawSignatureStatusPreview(status As String)
        If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
        Dim bitmap As New Bitmap(300, 76)
        Using graphicsContext = Graphics.FromImage(bitmap)
            graphicsContext.Clear(Color.White)
            Dim completed = String.Equals(status, "Pulled", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(status, "Downloaded", StringComparison.OrdinalIgnoreCase)
            Dim accentColor = If(completed, Color.FromArgb(22, 101, 52), Color.FromArgb(71, 85, 105))
            Using accentPen = New Pen(accentColor, 3)
                ' A 42-pixel circle holds either a tick for a completed request or two clock hands
                ' starting from its centre.
                graphicsContext.DrawEllipse(accentPen, 14, 15, 42, 42)
                If completed Then
                    graphicsContext.DrawLines(accentPen, New Point() {New Point(24, 36), New Point(33, 45), New Point(49, 27)})
                Else
                    graphicsContext.DrawLine(accentPen, 35, 23, 35, 37)
                    graphicsContext.DrawLine(accentPen, 35, 37, 45, 42)
                End If
            End Using
            Using font = New Font("Tahoma", 10, FontStyle.Bold)
                Using brush = New SolidBrush(accentColor)
                    ' The caption wraps inside a 218 by 42 box to the right of the icon.
                    graphicsContext.DrawString(If(completed, UiText("Signed document stored", "تم حفظ المستند الموقع"), UiText("Digital signature workflow", "مسار التوقيع الإلكتروني")), font, brush, New RectangleF(68, 17, 218, 42))
                End Using
            End Using
        End Using
        ' The PictureBox keeps this bitmap until the next redraw disposes it.
        PictureBox1.Image = bitmap
    End Sub

    ''' <summary>
    ''' Stops polling so that no timer tick works against a closed form.
    ''' </summary>
    Private Sub frm_Informed_Consent_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        signaturePollTimer.Stop()
    End Sub


    ''' <summary>
    ''' The language is checked on each call, so texts built earlier keep their language until they
    ''' are rebuilt.
    ''' </summary>
    Private Function UiText(englishText As String, arabicText As String) As String
        Return If(IsArabicUi(), arabicText, englishText)
    End Function

    Private Shared Function IsArabicUi() As Boolean
        ' English UI is explicitly language #1; every other runtime value keeps
        ' Arabic presentation.
        Return Code.default_language_master_id <> 1
    End Function

    ''' <summary>
    ''' Nothing and DBNull both become an empty string; any other value is converted and trimmed.
    ''' </summary>
    Private Shared Function SafeText(value As Object) As String
        If value Is Nothing OrElse value Is DBNull.Value Then Return String.Empty
        Return Convert.ToString(value).Trim()
    End Function

    ''' <summary>
    ''' Nothing and DBNull give False. Other values go through Convert.ToBoolean, which accepts
    ''' "True"/"False" strings and nonzero numbers but throws on text such as "yes".
    ''' </summary>
    Private Shared Function SafeBoolean(value As Object) As Boolean
        If value Is Nothing OrElse value Is DBNull.Value Then Return False
        Return Convert.ToBoolean(value)
    End Function

    ''' <summary>
    ''' The full exception goes only to the log; the dialog shows just the supplied message.
    ''' </summary>
    Private Sub ShowSafeError(context As String, ex As Exception, userMessage As String)
        AppErrorLogger.LogException(context, ex, Nothing)
        MessageBox.Show(Me, userMessage, UiText("Informed Consent", "الموافقة المستنيرة"), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub


    ''' <summary>
    ''' Builds a three-part text: the message, a blank line, the guidance, a blank line, then
    ''' "Diagnostic code: X" with the HTTP status when one is known. Exception types are tested in
    ''' the order shown; any other exception keeps CLIENT_ERROR and the fallback message.
    ''' </summary>
    Private Function BuildMedicalSignatureFailureMessage(ex As Exception, fallbackMessage As String) As String
        Dim diagnostic = "CLIENT_ERROR"
        Dim status As Integer? = Nothing
        Dim message = fallbackMessage
        Dim guidance = UiText("Open Parameters > Dental Clinic and run Test Service.", "افتح الإعدادات > عيادة الأسنان ثم شغّل اختبار الخدمة.")

        Dim apiException = TryCast(ex, MedicalSignatureApiException)
        Dim documentException = TryCast(ex, MedicalSignatureDocumentException)
        If apiException IsNot Nothing Then
            ' A blank API error code becomes API_REQUEST_FAILED; the code is otherwise used as
            ' sent.
            diagnostic = If(String.IsNullOrWhiteSpace(apiException.ErrorCode), "API_REQUEST_FAILED", apiException.ErrorCode)
            status = apiException.HttpStatus
            message = apiException.Message
        ElseIf documentException IsNot Nothing Then
            diagnostic = documentException.ErrorCode
            message = documentException.Message
        ElseIf TypeOf ex Is System.Net.Http.HttpRequestException Then
            diagnostic = "SERVICE_UNREACHABLE"
            message = UiText("The medical signature service could not be reached.", "تعذر الوصول إلى خدمة التوقيع الإلكتروني.")
            guidance = UiText("Check internet access, DNS, firewall, and the configured HTTPS URL, then run Test Service.", "تحقق من الإنترنت وDNS والجدار الناري ورابط HTTPS ثم شغّل اختبار الخدمة.")
        ElseIf TypeOf ex Is System.Threading.Tasks.TaskCanceledException Then
            diagnostic = "SERVICE_TIMEOUT"
            message = UiText("The medical signature service did not respond before the timeout.", "لم تستجب خدمة التوقيع الإلكتروني قبل انتهاء المهلة.")
        ElseIf TypeOf ex Is System.Security.Cryptography.CryptographicException Then
            diagnostic = "RESPONSE_SECURITY_FAILED"
            message = UiText("The encrypted service response failed its security validation.", "فشلت الاستجابة المشفرة في التحقق الأمني.")
            guidance = UiText("Stop retrying and ask an administrator to verify the installed ERP API credentials, Company Master CR No., and VPS keys.", "أوقف إعادة المحاولة واطلب من المسؤول التحقق من بيانات اعتماد ERP المثبتة ورقم السجل ومفاتيح الخادم.")
        End If

        ' Guidance is chosen by the upper-cased code, so a differently cased code still matches,
        ' while the appended code keeps its original case. Example: ErrorCode "branch_not_allowed"
        ' with status 403 gives the branch guidance and ends in "Diagnostic code:
        ' branch_not_allowed (HTTP 403)". Unlisted codes keep the guidance chosen above.
        Select Case diagnostic.ToUpperInvariant()
            Case "CRYPTO_DEPENDENCY_UNAVAILABLE"
                guidance = UiText("Update the client program files or reinstall the ERP client package so BouncyCastle.Cryptography.dll is installed beside PrisaVex.exe.", "حدّث ملفات برنامج العميل أو أعد تثبيت حزمة ERP حتى يتم تثبيت BouncyCastle.Cryptography.dll بجانب PrisaVex.exe.")
            Case "AUTHENTICATION_FAILED"
                guidance = UiText("Install the correct ERP API credentials for this clinic and Windows user, then run Test Service.", "ثبّت بيانات اعتماد ERP الصحيحة لهذه العيادة ولمستخدم ويندوز الحالي ثم شغّل اختبار الخدمة.")
            Case "BRANCH_NOT_ALLOWED"
                guidance = UiText("The Company Master CR No. does not match the hosted branch allowed for these ERP API credentials. Verify COMPANY_MASTER.LIC_NO and the hosted branch setup.", "رقم السجل في Company Master لا يطابق الفرع المستضاف المسموح لبيانات الاعتماد هذه. تحقق من COMPANY_MASTER.LIC_NO وإعداد الفرع المستضاف.")
            Case "UNSAFE_DOCUMENT"
                guidance = UiText("Open HTML Template Manager and remove external links, scripts, form controls, or unsupported images. Company BMP logos are converted to PNG automatically.", "افتح مدير قوالب HTML واحذف الروابط الخارجية أو السكربتات أو عناصر النماذج أو الصور غير المدعومة. يتم تحويل شعار BMP إلى PNG تلقائياً.")
            Case "INVALID_DOCUMENT", "PAYLOAD_TOO_LARGE"
                guidance = UiText("Reduce the template or embedded image size and retry.", "قلل حجم القالب أو الصور المضمنة ثم أعد المحاولة.")
            ' This replaces the guidance set for CryptographicException with the shared
            ' stop-retrying advice.
            Case "DOCUMENT_HASH_MISMATCH", "INVALID_ENVELOPE", "REPLAY_DETECTED", "RESPONSE_SECURITY_FAILED"
                guidance = UiText("Do not continue retrying. Run Test Service and ask an administrator to review the secure client/VPS logs.", "لا تواصل إعادة المحاولة. شغّل اختبار الخدمة واطلب من المسؤول مراجعة سجلات العميل والخادم الآمنة.")
        End Select

        Dim sb = New System.Text.StringBuilder()
        sb.AppendLine(message)
        sb.AppendLine()
        sb.AppendLine(guidance)
        sb.AppendLine()
        sb.Append(UiText("Diagnostic code: ", "رمز التشخيص: "))
        sb.Append(diagnostic)
        ' Only API exceptions can set a status. It is formatted with the invariant culture, so the
        ' digits do not follow the UI culture.
        If status.HasValue Then
            sb.Append(" (HTTP " & status.Value.ToString(Globalization.CultureInfo.InvariantCulture) & ")")
        End If
        Return sb.ToString()
    End Function
End Class
