' Styles the parameter editor form and manages extra controls in the value actions panel: a shift
' report settings button, a medical-signature test button, a hidden import button and a status
' label, all created only when first needed. ApplyVisualStyle sets colors and fonts through the
' Style helpers. clearall resets the editor and calls the Ensure methods so those controls exist
' before it hides them. UpdateMedicalSignatureClientStatus writes the credential installation
' state into the label. BuildMedicalSignatureStartupDiagnostic turns an exception into a failed
' diagnostic result, and BuildMedicalSignatureDiagnosticReport renders a result as text, with
' wording chosen by ParameterUiText.
Imports System.Text
Imports PrisaVex.MedicalSignatures

Partial Public Class Parameters
    Inherits MyFrmStyle

    Private WithEvents btn_mode As RadioButton

    ''' <summary>
    ''' Applies the form's color scheme to the header, the panels, the read-only fields, the action
    ''' buttons, the module radio buttons and the grid. The colors are local values, so changing the
    ''' scheme means editing them here and in the Style helpers below.
    ''' </summary>
    Private Sub ApplyVisualStyle()
        Dim navy As Color = Color.FromArgb(23, 50, 77)
        Dim page As Color = Color.FromArgb(245, 247, 251)
        Dim panelColor As Color = Color.White
        Dim labelColor As Color = Color.FromArgb(65, 81, 102)
        Dim filter As Color = Color.FromArgb(241, 245, 249)

        ' Double buffering reduces flicker when the many restyled controls repaint.
        DoubleBuffered = True
        BackColor = page
        MainLayout.BackColor = page
        ToolStrip1.BackColor = navy
        ToolStrip1.ForeColor = Color.White
        HeaderTitleLabel.ForeColor = Color.White
        ' Falls back to "Parameters" when the form caption is empty or whitespace. Otherwise the
        ' header repeats the form's own Text.
        HeaderTitleLabel.Text = If(String.IsNullOrWhiteSpace(Me.Text), "Parameters", Me.Text)
        HeaderSubtitleLabel.ForeColor = Color.FromArgb(219, 231, 243)
        ' A language id of 1 selects the English subtitle, and any other id selects the Arabic
        ' one. This is the same rule ParameterUiText uses.
        HeaderSubtitleLabel.Text = If(Code.default_language_master_id = 1, "Module settings editor with safe value controls and keyboard-first grid selection", "ادارة اعدادات النظام حسب القسم والقيمة")
        GroupBox2.BackColor = panelColor
        GroupBox2.ForeColor = labelColor
        FlowLayoutPanel1.BackColor = Color.FromArgb(238, 243, 249)

        ' The three read-only boxes share the filter fill so they read as one group. cmb_values
        ' keeps its own background and only gets the font.
        StyleReadOnlyTextBox(TextBox10, filter)
        StyleReadOnlyTextBox(txt_param_code, filter)
        StyleReadOnlyTextBox(TextBox1, filter)
        cmb_values.Font = New Font("Tahoma", 9)

        StyleActionButton(btn_sms_configuration)
        StyleActionButton(btn_find_acc)
        StyleActionButton(btn_find_item)
        StyleReadOnlyTextBox(txt_item_name, filter)

        ' Module buttons are colored by their Checked state at this moment. A later change of
        ' selection needs StyleModuleButton called again to recolor them.
        StyleModuleButtons()
        StyleParameterGrid()
        ' StyleActionButton returns on Nothing, so this has no effect if the button has not been
        ' created yet.
        StyleActionButton(btn_shift_report_settings)
        ' The import button is created lazily by EnsureMedicalSignatureControls, so it may still
        ' be Nothing here. The guard avoids a null reference, and when the button exists it stays
        ' hidden.
        If btn_medical_signature_import IsNot Nothing Then btn_medical_signature_import.Visible = False
    End Sub

    ''' <summary>
    ''' Creates the shift report settings button once, places it in ValueActionsPanel and always
    ''' leaves it hidden. Repeated calls reuse the same instance, so callers can call this before
    ''' every show or hide.
    ''' </summary>
    Private Sub EnsureShiftReportSettingsButton()
        If btn_shift_report_settings Is Nothing Then
            btn_shift_report_settings = New Button()
            btn_shift_report_settings.AccessibleDescription = "Open shift end report section and paper width settings."
            btn_shift_report_settings.AccessibleName = "Shift Report Settings"
            btn_shift_report_settings.Margin = New Padding(4, 2, 4, 2)
            btn_shift_report_settings.MinimumSize = New Size(168, 30)
            btn_shift_report_settings.Name = "btn_shift_report_settings"
            btn_shift_report_settings.Size = New Size(178, 30)
            btn_shift_report_settings.TabIndex = 40
            btn_shift_report_settings.Text = "Shift Report Settings"
            ToolTip1.SetToolTip(btn_shift_report_settings, "Choose visible shift report sections and thermal width.")
            StyleActionButton(btn_shift_report_settings)
        End If
        ' The Contains check keeps repeated calls from adding the button twice. If
        ' ValueActionsPanel is Nothing, the button is created but not placed anywhere.
        If ValueActionsPanel IsNot Nothing AndAlso Not ValueActionsPanel.Controls.Contains(btn_shift_report_settings) Then
            ValueActionsPanel.Controls.Add(btn_shift_report_settings)
        End If
        ' The button is hidden on every call, even when it already existed, so showing it is left
        ' to the caller after this runs.
        btn_shift_report_settings.Visible = False
    End Sub

    ''' <summary>
    ''' Lazily creates the import button, the test button and the status label, each hidden at
    ''' first. It then makes sure that only the test button and the label sit in ValueActionsPanel.
    ''' Each control is checked on its own, so a partly created set is completed rather than
    ''' rebuilt.
    ''' </summary>
    Private Sub EnsureMedicalSignatureControls()
        If btn_medical_signature_import Is Nothing Then
            btn_medical_signature_import = New Button()
            btn_medical_signature_import.AccessibleDescription = "Legacy medical signature ERP credential import control."
            btn_medical_signature_import.AccessibleName = "Legacy ERP Credential Import"
            btn_medical_signature_import.Margin = New Padding(4, 2, 4, 2)
            btn_medical_signature_import.MinimumSize = New Size(176, 30)
            btn_medical_signature_import.Name = "btn_medical_signature_import"
            btn_medical_signature_import.Size = New Size(184, 30)
            btn_medical_signature_import.TabIndex = 41
            btn_medical_signature_import.Text = ParameterUiText("Install Credentials", "تثبيت بيانات الاعتماد")
            btn_medical_signature_import.Visible = False
            ToolTip1.SetToolTip(btn_medical_signature_import, "ERP credentials are installed by the deployment credential installer; branch identity uses Company Master CR No.")
            StyleActionButton(btn_medical_signature_import)
        End If
        If btn_medical_signature_test Is Nothing Then
            btn_medical_signature_test = New Button()
            btn_medical_signature_test.AccessibleDescription = "Test HTTPS health, ERP credentials, request signing, encrypted responses, and Company Master CR registration."
            btn_medical_signature_test.AccessibleName = "Test Medical Signature Service"
            btn_medical_signature_test.Margin = New Padding(4, 2, 4, 2)
            btn_medical_signature_test.MinimumSize = New Size(116, 30)
            btn_medical_signature_test.Name = "btn_medical_signature_test"
            btn_medical_signature_test.Size = New Size(124, 30)
            btn_medical_signature_test.TabIndex = 42
            btn_medical_signature_test.Text = ParameterUiText("Test Service", "اختبار الخدمة")
            btn_medical_signature_test.Visible = False
            ToolTip1.SetToolTip(btn_medical_signature_test, "Run HTTPS, credential, signing, encryption, and Company Master CR backend registration test.")
            StyleActionButton(btn_medical_signature_test)
        End If
        If lbl_medical_signature_client_status Is Nothing Then
            lbl_medical_signature_client_status = New Label()
            lbl_medical_signature_client_status.AccessibleName = "Medical Signature Client Status"
            lbl_medical_signature_client_status.AutoEllipsis = True
            lbl_medical_signature_client_status.Font = New Font("Tahoma", 8.5!, FontStyle.Bold)
            lbl_medical_signature_client_status.Margin = New Padding(8, 2, 4, 2)
            lbl_medical_signature_client_status.Name = "lbl_medical_signature_client_status"
            lbl_medical_signature_client_status.Size = New Size(330, 30)
            lbl_medical_signature_client_status.TextAlign = ContentAlignment.MiddleLeft
            ' The label stays hidden until a caller shows it. UpdateMedicalSignatureClientStatus
            ' fills in its text and color but leaves Visible unchanged.
            lbl_medical_signature_client_status.Visible = False
        End If
        If ValueActionsPanel IsNot Nothing Then
            ' The import button is removed if something earlier placed it in the panel. It stays
            ' allocated but is never displayed there.
            If ValueActionsPanel.Controls.Contains(btn_medical_signature_import) Then ValueActionsPanel.Controls.Remove(btn_medical_signature_import)
            If Not ValueActionsPanel.Controls.Contains(btn_medical_signature_test) Then ValueActionsPanel.Controls.Add(btn_medical_signature_test)
            If Not ValueActionsPanel.Controls.Contains(lbl_medical_signature_client_status) Then ValueActionsPanel.Controls.Add(lbl_medical_signature_client_status)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the status label from MedicalSignatureConfiguration.GetInstallationStatus. It
    ''' ensures the controls exist first, because the label may not have been created yet. Ready
    ''' shows green text. Any other state shows red text, and in English that text is whatever
    ''' detail holds after the call.
    ''' </summary>
    Private Sub UpdateMedicalSignatureClientStatus()
        EnsureMedicalSignatureControls()
        Dim detail As String = String.Empty
        Dim state As MedicalSignatureConfigurationStatus = MedicalSignatureConfiguration.GetInstallationStatus(detail)
        If state = MedicalSignatureConfigurationStatus.Ready Then
            lbl_medical_signature_client_status.Text = ParameterUiText("Credentials installed; branch uses Company Master CR No.", "تم تثبيت بيانات الاعتماد لمستخدم ويندوز الحالي.")
            lbl_medical_signature_client_status.ForeColor = Color.FromArgb(21, 128, 61)
        Else
            lbl_medical_signature_client_status.Text = ParameterUiText(detail, "بيانات اعتماد خدمة التوقيع غير مثبتة أو غير صالحة لهذا المستخدم.")
            lbl_medical_signature_client_status.ForeColor = Color.FromArgb(185, 28, 28)
        End If
        ' The accessible description mirrors the visible text, so screen readers announce the same
        ' status.
        lbl_medical_signature_client_status.AccessibleDescription = lbl_medical_signature_client_status.Text
    End Sub

    ''' <summary>
    ''' Returns the English text when the language id is 1 and the Arabic text for every other id,
    ''' including 0.
    ''' </summary>
    Private Function ParameterUiText(englishText As String, arabicText As String) As String
        Return If(Code.default_language_master_id = 1, englishText, arabicText)
    End Function

    ''' <summary>
    ''' Maps an exception raised before the service test into a failed diagnostic result. The first
    ''' matching branch wins, and the code falls back to DIAGNOSTIC_START_FAILED. Text checks run
    ''' against the joined messages of the whole exception chain, so a message from an inner
    ''' exception also matches. For example, a FileLoadException wrapped in another exception still
    ''' yields CRYPTO_DEPENDENCY_UNAVAILABLE through the text "Could not load file or assembly".
    ''' </summary>
    Private Function BuildMedicalSignatureStartupDiagnostic(ex As Exception, phase As String) As MedicalSignatureDiagnosticResult
        Dim diagnosticCode As String = "DIAGNOSTIC_START_FAILED"
        Dim message As String = "The service test could not start. Review the diagnostic code and correct the setup value."
        Dim detail As String = Parameters.ExceptionText(ex)

        ' An API exception that already carries the crypto dependency code is checked first,
        ' before any type or text tests. Its code is compared case-insensitively.
        Dim apiException As MedicalSignatureApiException = TryCast(ex, MedicalSignatureApiException)
        If apiException IsNot Nothing AndAlso String.Equals(apiException.ErrorCode, "CRYPTO_DEPENDENCY_UNAVAILABLE", StringComparison.OrdinalIgnoreCase) Then
            diagnosticCode = "CRYPTO_DEPENDENCY_UNAVAILABLE"
            message = "The ERP crypto dependency is missing or incompatible on this PC. Update the client program files so BouncyCastle.Cryptography.dll is installed beside PrisaVex.exe."
        ElseIf TypeOf ex Is System.IO.FileNotFoundException OrElse
               TypeOf ex Is System.IO.FileLoadException OrElse
               TypeOf ex Is TypeLoadException OrElse
               TypeOf ex Is MissingMethodException OrElse
               Parameters.ContainsText(detail, "BouncyCastle.Cryptography") OrElse
               Parameters.ContainsText(detail, "Org.BouncyCastle") OrElse
               Parameters.ContainsText(detail, "Could not load file or assembly") Then
            diagnosticCode = "CRYPTO_DEPENDENCY_UNAVAILABLE"
            message = "The ERP crypto dependency is missing or incompatible on this PC. Update the client program files so BouncyCastle.Cryptography.dll is installed beside PrisaVex.exe."
        ElseIf TypeOf ex Is System.Security.Cryptography.CryptographicException Then
            ' A CryptographicException depends on the phase. "configuration", in any letter case,
            ' means the stored client secret could not be decrypted. Any other phase, including
            ' Nothing, is reported as a local encryption failure.
            If String.Equals(phase, "configuration", StringComparison.OrdinalIgnoreCase) Then
                diagnosticCode = "CLIENT_SECRET_UNREADABLE"
                message = "ERP client credentials cannot be decrypted for this Windows user. Reinstall the ERP API credentials while signed in as this user."
            Else
                diagnosticCode = "LOCAL_ENCRYPTION_CHECK_FAILED"
                message = "Local encryption interoperability failed on this workstation. Repair the application crypto dependencies and run the test again."
            End If
        ElseIf TypeOf ex Is System.IO.InvalidDataException OrElse TypeOf ex Is FormatException Then
            ' InvalidDataException and FormatException are both treated as unreadable credential
            ' data.
            diagnosticCode = "CLIENT_CREDENTIALS_INVALID"
            message = "ERP client credentials are invalid or unreadable. Reinstall the ERP API credentials for this Windows user."
        ElseIf Parameters.ContainsText(detail, "credentials are not installed") Then
            ' From here on, matching uses only message text, so the order of the branches decides
            ' ties.
            diagnosticCode = "CLIENT_CREDENTIALS_MISSING"
            message = "Install the ERP client credentials for the current Windows user, then run the test again."
        ElseIf Parameters.ContainsText(detail, "protected secret") Then
            diagnosticCode = "CLIENT_CREDENTIALS_INVALID"
            message = "ERP client credentials are missing protected secret data. Reinstall the ERP API credentials."
        ElseIf Parameters.ContainsText(detail, "HTTPS") OrElse Parameters.ContainsText(detail, "base URL") OrElse Parameters.ContainsText(detail, "service origin") OrElse Parameters.ContainsText(detail, "query string") OrElse Parameters.ContainsText(detail, "fragment") Then
            ' This branch comes before the CR checks. A message that mentions both "HTTPS" and
            ' "COMPANY_MASTER" is therefore reported as SERVICE_URL_INVALID.
            diagnosticCode = "SERVICE_URL_INVALID"
            message = "Save a valid HTTPS service origin under medical_signature_base_url, then run the test again."
        ElseIf Parameters.ContainsText(detail, "CR No. is missing") OrElse Parameters.ContainsText(detail, "COMPANY_MASTER.LIC_NO") Then
            ' A message naming "COMPANY_MASTER.LIC_NO" stops here, before the broader
            ' "COMPANY_MASTER" test further down catches it as a read failure.
            diagnosticCode = "COMPANY_MASTER_CR_MISSING"
            message = "Update COMPANY_MASTER.LIC_NO with the clinic CR number, save Company Master, then run the test again."
        ElseIf Parameters.ContainsText(detail, "unsupported characters") Then
            diagnosticCode = "COMPANY_MASTER_CR_INVALID"
            message = "Use only letters, numbers, dot, underscore, slash, or hyphen in COMPANY_MASTER.LIC_NO."
        ElseIf Parameters.ContainsText(detail, "COMPANY_MASTER") OrElse Parameters.ContainsText(detail, "Database connection") Then
            ' This is the broadest Company Master match, so it has to stay after the more specific
            ' CR branches.
            diagnosticCode = "COMPANY_MASTER_READ_FAILED"
            message = "Check the ERP database connection and Company Master profile, then run the test again."
        End If

        ' The result always reports failure with every step flag false, except
        ' EncryptionInteropPassed. That flag is true unless the chosen code is
        ' LOCAL_ENCRYPTION_CHECK_FAILED. So a CRYPTO_DEPENDENCY_UNAVAILABLE result still shows
        ' encryption interop as passed.
        Return New MedicalSignatureDiagnosticResult() With {
            .Success = False,
            .HealthPassed = False,
            .EncryptionInteropPassed = Not String.Equals(diagnosticCode, "LOCAL_ENCRYPTION_CHECK_FAILED", StringComparison.Ordinal),
            .AuthenticationPassed = False,
            .EncryptedResponsePassed = False,
            .CompanyCrBackendPassed = False,
            .CompanyProfileBackendPassed = False,
            .Code = diagnosticCode,
            .Message = message
        }
    End Function

    ''' <summary>
    ''' Walks the InnerException chain from the outermost exception inward and joins each message
    ''' with a single space. For example, an outer "A" wrapping an inner "B" gives "A B". A Nothing
    ''' exception gives an empty string.
    ''' </summary>
    Private Shared Function ExceptionText(ex As Exception) As String
        Dim values As New List(Of String)()
        Dim currentException As Exception = ex
        While currentException IsNot Nothing
            values.Add(Convert.ToString(currentException.Message))
            currentException = currentException.InnerException
        End While
        Return String.Join(" ", values.ToArray())
    End Function

    ''' <summary>
    ''' Case-insensitive ordinal substring test, so the pattern "HTTPS" also matches "https" in a
    ''' message.
    ''' </summary>
    Private Shared Function ContainsText(value As String, pattern As String) As Boolean
        Return Convert.ToString(value).IndexOf(pattern, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ''' <summary>
    ''' Renders a diagnostic result as a plain-text report in the current language. Steps 1, 3 and 5
    ''' come from HealthPassed, AuthenticationPassed and CompanyCrBackendPassed. Steps 2, 4 and 6
    ''' always read "Not sent", whatever the result holds. The CR number and the two status lines
    ''' appear only when they are non-blank, and the HTTP line only when HttpStatus has a value.
    ''' </summary>
    Private Function BuildMedicalSignatureDiagnosticReport(result As MedicalSignatureDiagnosticResult) As String
        Dim passedText As String = ParameterUiText("Passed", "ناجح")
        Dim failedText As String = ParameterUiText("Failed", "فشل")
        Dim notSentText As String = ParameterUiText("Not sent", "لم يتم الإرسال")
        Dim report As New StringBuilder()

        report.AppendLine(ParameterUiText("Client-side diagnostic results", "نتائج تشخيص جهاز العميل"))
        report.AppendLine()
        report.AppendLine("1. " & ParameterUiText("Direct HTTPS service health", "حالة خدمة HTTPS المباشرة") & ": " & If(result.HealthPassed, passedText, failedText))
        report.AppendLine("2. " & ParameterUiText("No encrypted diagnostic payload", "لا توجد بيانات اختبار مشفرة") & ": " & notSentText)
        report.AppendLine("3. " & ParameterUiText("ERP client setup loaded", "تحميل إعداد عميل ERP") & ": " & If(result.AuthenticationPassed, passedText, failedText))
        report.AppendLine("4. " & ParameterUiText("Encrypted API exchange", "تبادل API المشفر") & ": " & notSentText)
        report.AppendLine("5. " & ParameterUiText("Company Master CR local setup", "إعداد رقم السجل من Company Master") & ": " & If(result.CompanyCrBackendPassed, passedText, failedText))
        report.AppendLine("6. " & ParameterUiText("Backend profile update", "تحديث بيانات الشركة في الخدمة") & ": " & notSentText)
        report.AppendLine()
        ' Both language options give the same label here, so this line reads the same in either
        ' language.
        If Not String.IsNullOrWhiteSpace(result.CompanyRegisterNo) Then report.AppendLine(ParameterUiText("Company Master CR No.", "Company Master CR No.") & ": " & result.CompanyRegisterNo)
        If Not String.IsNullOrWhiteSpace(result.CompanyCrBackendStatus) Then report.AppendLine(ParameterUiText("CR status", "حالة رقم السجل") & ": " & result.CompanyCrBackendStatus)
        If Not String.IsNullOrWhiteSpace(result.CompanyProfileBackendStatus) Then report.AppendLine(ParameterUiText("Profile status", "حالة بيانات الشركة") & ": " & result.CompanyProfileBackendStatus)
        report.AppendLine(ParameterUiText("Diagnostic code", "رمز التشخيص") & ": " & result.Code)
        ' The invariant culture keeps the status code as plain digits in any locale.
        If result.HttpStatus.HasValue Then report.AppendLine("HTTP: " & result.HttpStatus.Value.ToString(Globalization.CultureInfo.InvariantCulture))
        report.AppendLine(ParameterUiText("Result", "النتيجة") & ": " & result.Message)
        report.AppendLine()
        ' Append is used rather than AppendLine, so the report ends without a trailing newline.
        report.Append(ParameterUiText("This direct test sends only an HTTPS health request. It sends no encrypted payload, patient data, signature request, or backend branch profile update.", "يرسل هذا الاختبار المباشر طلب صحة HTTPS فقط. لا يرسل بيانات مشفرة أو بيانات مرضى أو طلب توقيع أو تحديث بيانات الفرع في الخدمة."))

        Return report.ToString()
    End Function

    ''' <summary>
    ''' Sets only colors, border and font. It does not set ReadOnly, and a Nothing box is ignored.
    ''' </summary>
    Private Sub StyleReadOnlyTextBox(targetTextBox As TextBox, fillColor As Color)
        If targetTextBox Is Nothing Then Return
        targetTextBox.BackColor = fillColor
        targetTextBox.BorderStyle = BorderStyle.FixedSingle
        targetTextBox.Font = New Font("Tahoma", 9)
        targetTextBox.ForeColor = Color.FromArgb(31, 41, 55)
    End Sub

    ''' <summary>
    ''' Gives every action button the same flat white look with hover and press colors. A Nothing
    ''' button is ignored, so callers may pass buttons that are not created yet.
    ''' </summary>
    Private Sub StyleActionButton(targetButton As Button)
        If targetButton Is Nothing Then Return
        targetButton.BackColor = Color.White
        targetButton.ForeColor = Color.FromArgb(31, 41, 55)
        targetButton.FlatStyle = FlatStyle.Flat
        targetButton.FlatAppearance.BorderColor = Color.FromArgb(174, 187, 208)
        targetButton.FlatAppearance.MouseOverBackColor = Color.FromArgb(238, 243, 249)
        targetButton.FlatAppearance.MouseDownBackColor = Color.FromArgb(219, 234, 254)
        targetButton.Font = New Font("Tahoma", 8.5!, FontStyle.Bold)
    End Sub

    Private Sub StyleModuleButtons()
        ' Only RadioButtons directly inside FlowLayoutPanel1 are styled. Controls nested in child
        ' containers are not reached.
        For Each ctrl As Control In FlowLayoutPanel1.Controls
            Dim moduleButton As RadioButton = TryCast(ctrl, RadioButton)
            If moduleButton IsNot Nothing Then StyleModuleButton(moduleButton)
        Next
    End Sub

    ''' <summary>
    ''' The checked button gets a solid blue fill with white text, and the others a light grey fill.
    ''' Colors are fixed when this runs, not bound to Checked, so a toggle needs another call to
    ''' recolor.
    ''' </summary>
    Private Sub StyleModuleButton(moduleButton As RadioButton)
        moduleButton.UseVisualStyleBackColor = False
        moduleButton.FlatStyle = FlatStyle.Flat
        moduleButton.Font = New Font("Tahoma", 8.5!, FontStyle.Bold)
        ' A fixed height of 36 keeps the flat buttons at one size whatever their font.
        moduleButton.Height = 36

        If moduleButton.Checked Then
            moduleButton.BackColor = Color.FromArgb(22, 119, 201)
            moduleButton.ForeColor = Color.White
            moduleButton.FlatAppearance.BorderColor = Color.FromArgb(22, 119, 201)
            moduleButton.FlatAppearance.MouseOverBackColor = Color.FromArgb(21, 101, 171)
        Else
            moduleButton.BackColor = Color.FromArgb(238, 242, 247)
            moduleButton.ForeColor = Color.FromArgb(51, 65, 85)
            moduleButton.FlatAppearance.BorderColor = Color.FromArgb(185, 197, 214)
            moduleButton.FlatAppearance.MouseOverBackColor = Color.FromArgb(226, 232, 240)
        End If
        ' The pressed color is set outside the If, so both states share it.
        moduleButton.FlatAppearance.MouseDownBackColor = Color.FromArgb(219, 234, 254)
    End Sub

    Private Sub StyleParameterGrid()
        With DataGridView1
            .BackgroundColor = Color.White
            .BorderStyle = BorderStyle.FixedSingle
            .GridColor = Color.FromArgb(226, 232, 240)
            ' Header visual styles must be off, or the header BackColor and Font set below are not
            ' applied.
            .EnableHeadersVisualStyles = False
            .ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(232, 238, 246)
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.Black
            .ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 9, FontStyle.Bold)
            .DefaultCellStyle.BackColor = Color.White
            .DefaultCellStyle.ForeColor = Color.FromArgb(31, 41, 55)
            .DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
            .DefaultCellStyle.SelectionForeColor = Color.FromArgb(31, 41, 55)
            .AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
            ' The alternating rows repeat the default selection colors, so a selected row looks
            ' the same whether it is odd or even.
            .AlternatingRowsDefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
            .AlternatingRowsDefaultCellStyle.SelectionForeColor = Color.FromArgb(31, 41, 55)
            .RowHeadersVisible = False
            .RowTemplate.Height = 30
        End With
    End Sub

    ''' <summary>
    ''' Resets the editor to its empty state: clears the fields, unbinds the values list, re-enables
    ''' it and hides every optional panel and button. The Ensure calls come before each Visible
    ''' assignment because those controls may not exist yet, and setting Visible on Nothing would
    ''' throw.
    ''' </summary>
    Sub clearall()
        trn = 0
        TextBox10.Text = ""
        txt_param_code.Text = ""
        TextBox1.Text = ""
        cmb_values.Text = ""
        pnl_close_day.Visible = False
        ' Unbinding DataSource removes any list a previous parameter bound, so cmb_values goes
        ' back to free text entry.
        cmb_values.DataSource = Nothing
        cmb_values.Visible = True
        pnl_item.Visible = False
        txt_item_name.Text = ""
        btn_sms_configuration.Visible = False
        btn_find_acc.Visible = False
        cmb_values.Enabled = True
        cmb_values.Tag = Nothing
        ' A MaxLength of 0 removes any length limit an earlier parameter set.
        cmb_values.MaxLength = 0
        cmb_values.AccessibleDescription = "Edit the selected parameter value."
        ToolTip1.SetToolTip(cmb_values, "Edit the selected parameter value.")
        EnsureShiftReportSettingsButton()
        btn_shift_report_settings.Visible = False
        EnsureMedicalSignatureControls()
        btn_medical_signature_import.Visible = False
        btn_medical_signature_test.Visible = False
        lbl_medical_signature_client_status.Visible = False
    End Sub

    ''' <summary>
    ''' Checks the value only for the listed parameter codes. Each must be numeric, otherwise a
    ''' warning is shown and False is returned. Any other code, and an empty code, passes with True.
    ''' </summary>
    Function Valid_Values() As Boolean
        Select Case txt_param_code.Text
            Case "pos_inv_top_margin", "VAT", "Purchase_VAT", "finditemcount", "weightbarcodelength", "reservationcounter"
                If Not IsNumeric(mycon.IsNull(cmb_values.Text, 0)) = True Then
                    Code.MsgBox("Please ,enter numeric value", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return (False)
                End If
        End Select
        Return True
    End Function

End Class
