Imports System.Globalization
Imports MaxPlusZatca.Core
Imports MaxPlusZatca.Security

Partial Public Class frm_maxplus_zatca_settings
    Inherits MyFrmStyle

#Region "Methoden"

    ''' <summary>
    ''' Leert das Formular und laedt optionale Vorbelegungswerte aus der Company-Master-Registrierung; das Secret bleibt ausgeblendet.
    ''' </summary>
    ''' <param name="statusMessage">Text, der nach dem Leeren im Statusbereich angezeigt wird.</param>
    Private Sub ClearForm(Optional ByVal statusMessage As String = "Default profile ready.")
        _currentProfileId = 0
        txtBaseUrl.Text = DefaultApiBaseUrl
        ' Company master values are editor guidance, but the saved profile must still be registered to create credentials.
        Dim defaults As DeviceRegistrationDefaults = _repository.LoadDeviceRegistrationDefaults()
        ' Profile metadata follows the Company Master name; device ID still comes from Settings only.
        Dim profileName As String = ResolveCompanyProfileName(defaults, DefaultProfileName)
        txtProfileName.Text = profileName
        txtDeviceIdentity.Text = ResolveDeviceIdentityForEditor("", defaults)
        txtClientId.Text = ResolveClientIdForEditor("", defaults)
        txtDeviceName.Text = profileName
        ' The common name falls back to the profile name when Company Master has none; the text
        ' box keeps the value, and the label only displays it.
        SetReadOnlyCompanyValue(txtCommonName, lblCommonNameDisplay, "Common name *", FirstNonEmptyText(defaults.CommonName, profileName))
        ' Falls back to a fixed placeholder address only when Company Master has no email.
        txtOnboardingEmail.Text = If(String.IsNullOrWhiteSpace(defaults.Email), "zatca@vendor.example", defaults.Email)
        cmbRegistrationMode.ComboBoxControl.SelectedItem = "save_and_register"
        txtOtp.Text = ""
        cmbDeviceType.ComboBoxControl.SelectedItem = "pos"
        ' This must run after the device identity text is set, because the EGS UUID and serial
        ' defaults are derived from it.
        SetEgsUnitUuidDisplay(ResolveEgsUnitUuidForRegistration(defaults, txtDeviceIdentity.Text))
        SetEgsSerialPartsForEditor(DefaultEgsSerialNumberForEditor(txtDeviceIdentity.Text))
        SetOnboardingInvoiceTypeSelection("1100")
        SetReadOnlyCompanyValue(txtRegisteredAddress, lblRegisteredAddressDisplay, "Registered address *", defaults.RegisteredAddress)
        txtBusinessCategory.Text = If(String.IsNullOrWhiteSpace(defaults.BusinessCategory), "Retail", defaults.BusinessCategory)
        SetReadOnlyCompanyValue(txtOrganizationUnitName, lblOrganizationUnitNameDisplay, "Organization unit", FirstNonEmptyText(defaults.OrganizationUnitName, "Main Branch"))
        RefreshCompanyMasterSummary(defaults)
        txtIpAllowlist.Text = ""
        txtSecret.Text = ""
        lblSecretMask.Text = "No secret saved"
        SetEnvironmentSelection("simulation")
        chkActive.Checked = True
        chkAuto.Checked = True
        chkAllowHttp.Checked = False
        SetNumericValue(nudPoll, 60)
        SetNumericValue(nudBatch, 25)
        SetNumericValue(nudRetryCount, 5)
        SetNumericValue(nudRetryDelay, 300)
        SetNumericValue(nudTimeout, 30)
        SetArtifactPathForEditor("")
        UpdateStatusBadges()
        RefreshAutoProcessingOwnerStatus()
        ' The plain status is written first, so an incomplete-address warning is the last status
        ' written.
        SetStatus(statusMessage, False)
        ' Nothing is written here when the national address is complete, so the ready message
        ' stays.
        WarnNationalAddressIfIncomplete(defaults)
    End Sub

    ''' <summary>
    ''' Validiert die Eingaben und speichert das aktuelle Profil.
    ''' </summary>
    ''' <param name="statusMessage">Text, der nach erfolgreichem Speichern im Statusbereich angezeigt wird.</param>
    Private Function SaveCurrentProfile(ByVal statusMessage As String, Optional ByVal deviceIdentityOverride As String = Nothing, Optional ByVal clientIdOverride As String = Nothing, Optional ByVal plainSecretOverride As String = Nothing, Optional ByVal environmentOverride As String = Nothing) As Integer
        ' Each override replaces one editor value for this save only. Device ID and environment
        ' fall back to the editor when the override is blank or whitespace. Client ID and secret
        ' fall back only when the override is Nothing, so an empty string override is kept as
        ' given.
        Dim baseUrl As String = NormalizeApiBaseUrlForEditor(txtBaseUrl.Text)
        Dim defaults As DeviceRegistrationDefaults = _repository.LoadDeviceRegistrationDefaults()
        Dim profileName As String = ResolveCompanyProfileName(defaults, txtProfileName.Text)
        Dim registeredDeviceParts As DeviceIdentityParts = Nothing
        ' The device identity is built from the Company Master defaults and the EGS parts;
        ' registeredDeviceParts is filled by this call and is not read again in this method.
        Dim registeredDeviceIdentity As String = BuildCurrentDeviceIdentity(defaults, registeredDeviceParts)
        Dim deviceIdentity As String = If(String.IsNullOrWhiteSpace(deviceIdentityOverride), registeredDeviceIdentity, deviceIdentityOverride.Trim())
        ' A Nothing check rather than a whitespace check, so a caller can pass "" to deliberately
        ' resolve the client ID from an empty source.
        Dim clientIdSource As String = If(clientIdOverride Is Nothing, txtClientId.Text, clientIdOverride)
        Dim clientId As String = ResolveClientIdForSave(clientIdSource, defaults)
        Dim plainSecret As String = If(plainSecretOverride Is Nothing, txtSecret.Text.Trim(), plainSecretOverride.Trim())
        Dim environmentValue As String = If(String.IsNullOrWhiteSpace(environmentOverride), SelectedEnvironmentValue(), environmentOverride)
        Dim environment As String = NormalizeZatcaEnvironment(environmentValue)
        ' Resolved after the device identity and profile name, because when the current ID is no
        ' longer stored, the target row is matched on those values.
        Dim profileId As Integer = ResolveProfileIdForSave(defaults, deviceIdentity, profileName)

        ' The resolved values are written back before any validation, so a rejected secret or
        ' artifact path still leaves the normalized values visible in the editor.
        txtProfileName.Text = profileName
        ' Normalize visible editor values so users see the exact runtime endpoint that will be saved.
        txtBaseUrl.Text = baseUrl
        txtDeviceIdentity.Text = deviceIdentity
        txtClientId.Text = clientId
        SetEnvironmentSelection(environment)
        ' Throws before anything is persisted. Together with the artifact check below, this means
        ' a failed save never reaches SaveProfile.
        EnsurePlainSecretCanBeSaved(plainSecret, clientId, deviceIdentity)
        ' Also rewrites the artifact text box with the normalized path. On failure it throws, and
        ' the profile object is never built.
        Dim artifactPath As String = ValidateArtifactPathForSave()
        Dim profile As New Global.MaxPlusZatca.Core.EndpointProfile() With {
            .ProfileId = profileId,
            .ProfileName = profileName,
            .ApiBaseUrl = baseUrl,
            .DeviceIdentityId = deviceIdentity,
            .ClientId = clientId,
            .ZatcaEnvironment = environment,
            .IsActive = chkActive.Checked,
            .AutoProcessingEnabled = chkAuto.Checked,
            .AllowDeveloperHttp = chkAllowHttp.Checked,
            .PollIntervalSeconds = Convert.ToInt32(nudPoll.Value),
            .BatchSize = Convert.ToInt32(nudBatch.Value),
            .MaxRetryCount = Convert.ToInt32(nudRetryCount.Value),
            .RetryDelaySeconds = Convert.ToInt32(nudRetryDelay.Value),
            .RequestTimeoutSeconds = Convert.ToInt32(nudTimeout.Value),
            .ArtifactPath = artifactPath
        }

        ' The repository returns the stored ID, which becomes the current profile. For a new
        ' profile this replaces 0, and the archive actions are allowed from then on.
        _currentProfileId = _repository.SaveProfile(profile, plainSecret, PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.CurrentUserName())
        ' The plain secret is cleared only after SaveProfile returns. If the save throws, the
        ' typed secret stays in the box for a retry.
        txtSecret.Text = ""
        ' Reloads from the repository so the editor shows the stored state rather than the values
        ' it just sent.
        LoadProfile(_currentProfileId)
        UpdateStatusBadges()
        RefreshAutoProcessingOwnerStatus()
        SetStatus(statusMessage, False)
        Return _currentProfileId
    End Function

    ''' <summary>
    ''' Ermittelt, ob das Formular ein bestehendes Profil aktualisiert oder ein neues Profil anlegen soll.
    ''' </summary>
    ''' <param name="defaults">Geladene ZATCA-Grundlagen aus Company Master.</param>
    ''' <param name="deviceIdentity">Aufgeloeste Geraete- bzw. EGS-ID.</param>
    ''' <param name="profileName">Aufgeloester Profilname.</param>
    ''' <returns>Ziel-ProfileId fuer Insert bzw. Update.</returns>
    Private Function ResolveProfileIdForSave(ByVal defaults As DeviceRegistrationDefaults, _
                                             ByVal deviceIdentity As String, _
                                             ByVal profileName As String) As Integer
        Dim profiles As DataTable = _repository.LoadProfiles()
        ' The current ID is reused only if it still exists in the stored profiles; after ClearForm
        ' it is 0, and a deleted profile's ID is dropped too.
        If ProfileIdExists(profiles, _currentProfileId) Then
            Return _currentProfileId
        End If
        ' Otherwise the existing profile is chosen from the defaults, device identity and name,
        ' instead of always inserting a new one.
        Return SelectProfileIdForEditing(profiles, defaults, deviceIdentity, profileName)
    End Function

    ''' <summary>
    ''' Blockiert Secret-Werte, die zuvor versehentlich aus der Client ID gebildet wurden.
    ''' </summary>
    ''' <param name="plainSecret">Neu eingegebenes oder vorhandenes Klartext-Secret.</param>
    ''' <param name="clientId">Aktuell gespeicherte oder eingegebene Client ID.</param>
    ''' <param name="deviceIdentity">Aktuell gespeicherte oder aufgebaute Device ID.</param>
    Private Shared Sub EnsurePlainSecretCanBeSaved(ByVal plainSecret As String, ByVal clientId As String, ByVal deviceIdentity As String)
        ' An empty or whitespace secret is not checked at all; only a non-empty secret is compared
        ' with the identifiers.
        If String.IsNullOrWhiteSpace(plainSecret) Then
            Return
        End If
        If Not ZatcaCredentialGuard.SecretMatchesAnyIdentifier(plainSecret, clientId, deviceIdentity) Then
            Return
        End If
        ' The message tells the user to register again, because an edit on this screen cannot
        ' supply a valid secret; the secret box is read-only.
        Throw New InvalidOperationException("Client secret cannot be the same as the Client ID or Device ID. Register the ZATCA device again to receive a valid runtime secret.")
    End Sub

    ''' <summary>
    ''' Setzt den Artifact-Ordner aus dem Profil in die UI, ohne Company-Master-Werte fest zu schreiben.
    ''' </summary>
    ''' <param name="value">Gespeicherter Artifact-Pfad aus dem Profil oder leere Default-Vorbelegung.</param>
    Private Sub SetArtifactPathForEditor(ByVal value As String)
        If _txtArtifactPath Is Nothing Then
            Return
        End If
        _txtArtifactPath.Text = ResolveArtifactPathForEditor(value)
        SetArtifactStatus("Artifact folder path is ready for save or validation.", False)
    End Sub

    ''' <summary>
    ''' Liefert den anzuzeigenden Artifact-Pfad; ein leeres Profil erhaelt den Default-Servicepfad.
    ''' </summary>
    ''' <param name="value">Gespeicherter Wert aus der Datenbank.</param>
    ''' <returns>Default- oder gespeicherter Artifact-Pfad.</returns>
    Private Shared Function ResolveArtifactPathForEditor(ByVal value As String) As String
        ' If the archive service cannot resolve the stored value, the editor still shows
        ' something. It shows the trimmed stored text, or the default path when that text is
        ' empty.
        Try
            Return ZatcaArtifactArchiveService.ResolveArtifactRoot(value)
        Catch
            Dim fallback As String = (If(value, "")).Trim()
            If String.IsNullOrWhiteSpace(fallback) Then
                Return ZatcaArtifactArchiveService.DefaultArtifactPath()
            End If
            Return fallback
        End Try
    End Function

    ''' <summary>
    ''' Validiert den UI-Artifact-Pfad vor dem Speichern des Profils.
    ''' </summary>
    ''' <returns>Normalisierter Artifact-Pfad.</returns>
    Private Function ValidateArtifactPathForSave() As String
        Dim normalizedPath As String = ""
        Dim errorMessage As String = ""
        Dim currentValue As String = If(_txtArtifactPath Is Nothing, "", _txtArtifactPath.Text)
        If Not ZatcaArtifactArchiveService.ValidateArtifactRoot(currentValue, normalizedPath, errorMessage) Then
            ' The artifact status label is set before throwing, so the reason is visible next to
            ' the folder field as well as in the exception.
            SetArtifactStatus("Artifact folder error: " & errorMessage, True)
            Throw New InvalidOperationException("Artifact folder error: " & errorMessage)
        End If
        If _txtArtifactPath IsNot Nothing Then
            ' The text box is updated only on success, so an invalid entry stays as typed for
            ' correction.
            _txtArtifactPath.Text = normalizedPath
        End If
        Return normalizedPath
    End Function

    ''' <summary>
    ''' Stellt sicher, dass Archivaktionen nur fuer ein gespeichertes ZATCA-Profil laufen.
    ''' </summary>
    Private Sub EnsureProfileIsSavedForArchiveAction()
        ' A profile ID of 0 or less means nothing is stored yet; ClearForm resets the ID to 0.
        If _currentProfileId > 0 Then
            Return
        End If
        Throw New InvalidOperationException("Save the default ZATCA profile before archiving existing artifacts.")
    End Sub

    ''' <summary>
    ''' Setzt eine kurze Artifact-Statusanzeige mit der vorhandenen PrisaVex-Farbsprache.
    ''' </summary>
    ''' <param name="message">Anzuzeigende Meldung.</param>
    ''' <param name="isError">True fuer Fehler- bzw. Warnfarbe, sonst ruhige Meldung.</param>
    Private Sub SetArtifactStatus(ByVal message As String, ByVal isError As Boolean)
        If _lblArtifactStatus Is Nothing Then
            Return
        End If
        _lblArtifactStatus.Text = (If(message, "")).Trim()
        _lblArtifactStatus.ForeColor = If(isError, DangerTextColor, MutedTextColor)
    End Sub

    ''' <summary>
    ''' Aktiviert oder deaktiviert die Artifact-Archivbuttons.
    ''' </summary>
    ''' <param name="enabled">Zielstatus.</param>
    Private Sub SetArtifactButtonsEnabled(ByVal enabled As Boolean)
        If _btnArtifactBrowse IsNot Nothing Then _btnArtifactBrowse.Enabled = enabled
        If _btnArtifactValidate IsNot Nothing Then _btnArtifactValidate.Enabled = enabled
        If _btnArtifactResetDefault IsNot Nothing Then _btnArtifactResetDefault.Enabled = enabled
        If _btnArtifactOpen IsNot Nothing Then _btnArtifactOpen.Enabled = enabled
        If _btnArtifactPreviewExisting IsNot Nothing Then _btnArtifactPreviewExisting.Enabled = enabled
        If _btnArtifactArchiveExisting IsNot Nothing Then _btnArtifactArchiveExisting.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Weist bei geaenderter Konfiguration auf einen noch ungespeicherten Artifact-Pfad hin.
    ''' </summary>
    ''' <param name="sender">Ausloesendes Control.</param>
    ''' <param name="e">Ereignisargumente.</param>
    Private Sub ArtifactSettingsChanged(ByVal sender As Object, ByVal e As EventArgs)
        SetArtifactStatus("Artifact path changed. Save the profile or validate the folder.", False)
    End Sub

    ''' <summary>
    ''' Baut die Vorschau-Meldung fuer bereits vorhandene ZATCA-Artifacts.
    ''' </summary>
    ''' <param name="preview">Ergebnis der Vorschau.</param>
    ''' <returns>Lesbarer Statustext.</returns>
    Private Shared Function BuildArtifactPreviewMessage(ByVal preview As ArtifactArchivePreview) As String
        If preview Is Nothing Then
            Return "Artifact archive preview is unavailable."
        End If

        If Not preview.SchemaReady Then
            Return If(String.IsNullOrWhiteSpace(preview.Message), "Archive tracking columns are missing.", preview.Message)
        End If

        ' Counts use InvariantCulture, so the message does not change digit grouping with the
        ' user's locale.
        Return "Existing ZATCA artifacts waiting for archive: " & preview.TotalRowCount.ToString(CultureInfo.InvariantCulture) &
               " row(s). Signed XML: " & preview.SignedXmlRowCount.ToString(CultureInfo.InvariantCulture) &
               "; attempts: " & preview.AttemptRowCount.ToString(CultureInfo.InvariantCulture) &
               "; estimated DB text size: " & FormatArtifactBytes(preview.EstimatedBytes) & "."
    End Function

    ''' <summary>
    ''' Baut die Bestaetigungsmeldung nach einer Archivierungscharge.
    ''' </summary>
    ''' <param name="result">Ergebnis der Archivjobs.</param>
    ''' <returns>Lesbarer Statustext.</returns>
    Private Shared Function BuildArtifactBatchMessage(ByVal result As ArtifactArchiveBatchResult) As String
        If result Is Nothing Then
            Return "Artifact archive batch did not return a result."
        End If

        If Not result.SchemaReady Then
            Return If(String.IsNullOrWhiteSpace(result.Message), "Archive tracking columns are missing.", result.Message)
        End If

        Return "Archived " & result.TotalArchivedRows.ToString(CultureInfo.InvariantCulture) &
               " row(s). Signed XML: " & result.SignedXmlRowsArchived.ToString(CultureInfo.InvariantCulture) &
               "; attempts: " & result.AttemptRowsArchived.ToString(CultureInfo.InvariantCulture) &
               "; failed: " & result.FailedRowCount.ToString(CultureInfo.InvariantCulture) &
               "; remaining: " & (result.RemainingSignedXmlRowCount + result.RemainingAttemptRowCount).ToString(CultureInfo.InvariantCulture) &
               ". SQL pages are reusable after text is cleared; the MDF file is not auto-shrunk."
    End Function

    ''' <summary>
    ''' Formatiert Byte-Zahlen kompakt fuer die Archivmeldung.
    ''' </summary>
    ''' <param name="value">Byte-Wert.</param>
    ''' <returns>Formatierter Text.</returns>
    Private Shared Function FormatArtifactBytes(ByVal value As Long) As String
        ' Negative inputs are clamped, so they print as "0 bytes".
        Dim bytes As Long = Math.Max(0L, value)
        ' The thresholds are binary multiples of 1024. For example, 1536 prints as "1.50 KB",
        ' 5368709120 prints as "5.00 GB", and 1023 stays "1023 bytes".
        If bytes >= 1073741824 Then
            Return (CDbl(bytes) / 1073741824.0R).ToString("0.00", CultureInfo.InvariantCulture) & " GB"
        End If
        If bytes >= 1048576 Then
            Return (CDbl(bytes) / 1048576.0R).ToString("0.00", CultureInfo.InvariantCulture) & " MB"
        End If
        If bytes >= 1024 Then
            Return (CDbl(bytes) / 1024.0R).ToString("0.00", CultureInfo.InvariantCulture) & " KB"
        End If
        Return bytes.ToString(CultureInfo.InvariantCulture) & " bytes"
    End Function

    ''' <summary>
    ''' Beschriftet die UI als Company-Master-Registrierung und blendet Secret-Eingabe aus.
    ''' </summary>
    Private Sub ConfigureComputedCredentialUi()
        lblSubTitle.Text = "Company Master data is used for registration. Fill OTP, then send registration. Runtime uploads use signed device credentials."
        ' Company Master owns the emitting legal company; this screen only shows the selected profile name.
        txtProfileName.Caption = "Company profile"
        txtProfileName.ReadOnly = True
        ' Company Master values are source-of-truth data and must not be edited in this registration screen.
        txtDeviceIdentity.ReadOnly = True
        txtClientId.ReadOnly = True
        ' The secret box is read-only, so on a normal save the secret comes from whatever was
        ' loaded into it or from plainSecretOverride.
        txtSecret.ReadOnly = True
        ' StylePrimaryButton in ConfigureVisualStyle sets this same text again; whichever runs
        ' last wins, so the two labels must stay identical.
        btnRegister.Text = IconText(9873, "Send Registration")
        btnDeleteDevice.Text = IconText(10005, "Delete Device")
        ' Device reset was removed from the UI; deletion is the only active device maintenance action.
        btnResetDevice.Visible = False
        btnResetDevice.Enabled = False
        btnResetDevice.TabStop = False
        cmbRegistrationMode.Caption = "Mode *"
        txtOtp.Caption = "FATOORA OTP *"
        lnkFatooraOtp.Text = "Get OTP"
        txtDeviceName.Caption = "Device name *"
        txtCommonName.Caption = "Common name *"
        ' The CN is rendered from the locked Company Master Common name to prevent onboarding drift.
        txtCommonName.ReadOnly = True
        txtOnboardingEmail.Caption = "Onboarding email *"
        cmbDeviceType.Caption = "Device type *"
        txtEgsUnitUuid.Caption = "EGS UUID"
        txtEgsUnitUuid.ReadOnly = True
        txtEgsSerialManufacturer.Caption = "EGS manufacturer *"
        txtEgsSerialModel.Caption = "EGS model/version *"
        txtEgsSerialDeviceSerial.Caption = "EGS serial no. / client ID *"
        cmbOnboardingInvoiceType.Caption = "Invoice support *"
        txtRegisteredAddress.Caption = "Registered address *"
        ' Address fixes belong in Company Master because ZATCA onboarding uses that setup data.
        txtRegisteredAddress.ReadOnly = True
        txtBusinessCategory.Caption = "Business category *"
        ' Organization unit is auto-derived and locked to avoid manual drift.
        txtOrganizationUnitName.Caption = "Organization unit"
        txtOrganizationUnitName.ReadOnly = True
        txtIpAllowlist.Caption = "IP allowlist"
        chkActive.Text = "Active profile"
        chkAuto.Text = "Auto processing"
        chkAllowHttp.Text = "Allow developer HTTP"
        txtBaseUrl.Caption = "API base URL *"
        btnDefaultApiUrl.Text = "Default URL"
        txtSourceToken.Caption = "Source token"
        txtDeviceIdentity.Caption = "Device ID"
        txtClientId.Caption = "Client ID"
        txtSecret.Caption = "Client secret"
        cmbEnvironment.Caption = "Environment *"
        ' The combo lists are filled here. ClearForm selects items by value ("save_and_register",
        ' "pos"), and that needs these items to already exist.
        ConfigureComboLists()
        ConfigureNumericCaptions()
        ' Hidden after its caption is set, so the field stays configured but is not shown.
        txtSourceToken.Visible = False
    End Sub

    ''' <summary>
    ''' Initialisiert feste Auswahlwerte fuer ZATCA Device Management und Environment.
    ''' </summary>
    Private Sub ConfigureComboLists()
        ConfigureCombo(cmbRegistrationMode.ComboBoxControl, "save_only", "save_and_register")
        ConfigureCombo(cmbDeviceType.ComboBoxControl, "pos", "server", "branch", "other")
        ConfigureEnvironmentCombo(cmbEnvironment.ComboBoxControl)
        ConfigureInvoiceSupportCombo(cmbOnboardingInvoiceType.ComboBoxControl)
    End Sub

    ''' <summary>
    ''' Leert eine ComboBox fuer feste Auswahlwerte und konfiguriert sie als nicht-editierbare Auswahlliste.
    ''' </summary>
    ''' <param name="combo">Combo-Control.</param>
    ''' <param name="values">Neue Auswahlwerte.</param>
    Private Shared Sub ConfigureCombo(ByVal combo As ComboBox, ByVal ParamArray values As String())
        If combo Is Nothing Then
            Return
        End If
        combo.BeginUpdate()
        Try
            combo.Items.Clear()
            ' AddRange takes Object(), so the string array is converted first.
            combo.Items.AddRange(Array.ConvertAll(values, Function(v) DirectCast(v, Object)))
            ' DropDownList blocks free text, so a selection can only be one of the listed values.
            combo.DropDownStyle = ComboBoxStyle.DropDownList
            combo.IntegralHeight = False
            combo.DropDownHeight = 180
            ' The visible row count is clamped to 1..12. For example, the four device types show 4
            ' rows, and an empty list still gets 1.
            combo.MaxDropDownItems = Math.Min(12, Math.Max(1, values.Length))
        Finally
            combo.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Leert die Invoice-support-Auswahl und konfiguriert die drei fachlichen ZATCA-Optionen.
    ''' </summary>
    ''' <param name="combo">Invoice-support-Combo-Control.</param>
    Private Shared Sub ConfigureInvoiceSupportCombo(ByVal combo As ComboBox)
        If combo Is Nothing Then
            Return
        End If
        combo.BeginUpdate()
        Try
            combo.Items.Clear()
            ' The first argument is the invoice support code; ClearForm preselects "1100" through
            ' SetOnboardingInvoiceTypeSelection.
            combo.Items.Add(New InvoiceSupportOption("1100", "Both invoices"))
            combo.Items.Add(New InvoiceSupportOption("1000", "Standard only"))
            combo.Items.Add(New InvoiceSupportOption("0100", "Simplified only"))
            combo.DropDownStyle = ComboBoxStyle.DropDownList
            combo.IntegralHeight = False
            combo.DropDownHeight = 120
            ' Math.Max keeps any wider drop-down width already set and only raises it to at least
            ' 220.
            combo.DropDownWidth = Math.Max(combo.DropDownWidth, 220)
            combo.MaxDropDownItems = 3
        Finally
            combo.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Leert die Environment-Combo und konfiguriert die unterstuetzten ZATCA-Umgebungswerte.
    ''' </summary>
    ''' <param name="combo">Environment-Combo-Control.</param>
    Private Shared Sub ConfigureEnvironmentCombo(ByVal combo As ComboBox)
        If combo Is Nothing Then
            Return
        End If
        combo.BeginUpdate()
        Try
            combo.Items.Clear()
            ' Items are EnvironmentOption objects. SetEnvironmentSelection matches them on
            ' PlatformValue, not on the displayed text.
            combo.Items.Add(New EnvironmentOption("developerPortal", "developer-portal", "Developer Portal / " & ChrW(1576) & ChrW(1608) & ChrW(1575) & ChrW(1576) & ChrW(1577) & " " & ChrW(1575) & ChrW(1604) & ChrW(1605) & ChrW(1591) & ChrW(1608) & ChrW(1585)))
            combo.Items.Add(New EnvironmentOption("simulation", "simulation", "Simulation / " & ChrW(1605) & ChrW(1581) & ChrW(1575) & ChrW(1603) & ChrW(1575) & ChrW(1577)))
            combo.Items.Add(New EnvironmentOption("production", "core", "Core / " & ChrW(1576) & ChrW(1610) & ChrW(1574) & ChrW(1577) & " " & ChrW(1575) & ChrW(1604) & ChrW(1573) & ChrW(1606) & ChrW(1578) & ChrW(1575) & ChrW(1580)))
            combo.DropDownStyle = ComboBoxStyle.DropDownList
            combo.IntegralHeight = False
            combo.DropDownHeight = 120
            combo.DropDownWidth = Math.Max(combo.DropDownWidth, 320)
            combo.MaxDropDownItems = 3
        Finally
            combo.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Setzt die Environment-Auswahl auf den passenden sichtbaren Wert.
    ''' </summary>
    ''' <param name="value">ZATCA-Umgebung.</param>
    Private Sub SetEnvironmentSelection(ByVal value As String)
        ' The value is normalized before the null check, so an unmatched or empty value takes the
        ' fallback selection below.
        Dim environment As String = NormalizeZatcaEnvironment(value)
        If cmbEnvironment Is Nothing OrElse cmbEnvironment.ComboBoxControl Is Nothing Then
            Return
        End If

        For Each item As Object In cmbEnvironment.ComboBoxControl.Items
            Dim optionItem As EnvironmentOption = TryCast(item, EnvironmentOption)
            If optionItem IsNot Nothing AndAlso String.Equals(optionItem.PlatformValue, environment, StringComparison.OrdinalIgnoreCase) Then
                cmbEnvironment.ComboBoxControl.SelectedItem = optionItem
                Return
            End If
            ' Plain string items, which are not EnvironmentOption objects, are matched on their
            ' text, case-insensitively.
            If optionItem Is Nothing AndAlso String.Equals(Convert.ToString(item), environment, StringComparison.OrdinalIgnoreCase) Then
                cmbEnvironment.ComboBoxControl.SelectedItem = item
                Return
            End If
        Next

        If cmbEnvironment.ComboBoxControl.Items.Count > 0 Then
            ' When nothing matches, index 1 is selected. With the list built above, that is the
            ' simulation entry; with a single item, it is index 0.
            cmbEnvironment.ComboBoxControl.SelectedIndex = Math.Min(1, cmbEnvironment.ComboBoxControl.Items.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Setzt erklaerende Captions fuer numerische Eingaben.
    ''' </summary>
    Private Sub ConfigureNumericCaptions()
        nudPoll.Caption = "Poll interval (sec.)"
        nudBatch.Caption = "Batch size"
        nudRetryCount.Caption = "Retry count"
        nudRetryDelay.Caption = "Retry delay (sec.)"
        nudTimeout.Caption = "Timeout (sec.)"
        nudPoll.ShowCaption = True
        nudBatch.ShowCaption = True
        nudRetryCount.ShowCaption = True
        nudRetryDelay.ShowCaption = True
        nudTimeout.ShowCaption = True
    End Sub

    ''' <summary>
    ''' Wendet ein ruhiges PrisaVex-Styling auf die ZATCA-Settings-Ansicht an.
    ''' </summary>
    Private Sub ConfigureVisualStyle()
        BackColor = ShellBackColor
        mainLayout.BackColor = ShellBackColor
        headerPanel.BackColor = HeaderBackColor
        lblTitle.ForeColor = Color.White
        lblSubTitle.ForeColor = Color.FromArgb(214, 229, 245)
        detailLayout.BackColor = CardBackColor
        companySummaryPanel.BackColor = Color.FromArgb(238, 247, 255)
        StyleCompanySummaryLabel(lblCompanySummaryName)
        StyleCompanySummaryLabel(lblCompanySummaryVat)
        StyleCompanySummaryLabel(lblCompanySummaryCr)
        StyleCompanySummaryLabel(lblCompanySummaryCity)
        StyleCompanySummaryLabel(lblCompanySummaryAddress)
        StyleReadOnlyValueLabel(lblCommonNameDisplay)
        StyleReadOnlyValueLabel(lblRegisteredAddressDisplay)
        StyleReadOnlyValueLabel(lblOrganizationUnitNameDisplay)
        StyleReadOnlyValueLabel(lblEgsUnitUuidDisplay)
        StyleReadOnlyTextBox(txtProfileName.TextBoxControl)
        StyleReadOnlyTextBox(txtDeviceIdentity.TextBoxControl)
        StyleReadOnlyTextBox(txtClientId.TextBoxControl)
        StyleReadOnlyTextBox(txtSecret.TextBoxControl)
        lblSecretMask.ForeColor = MutedTextColor
        StylePrimaryButton(btnSave, IconText(10003, "Save Profile"))
        StyleSecondaryButton(btnRefresh, IconText(8635, "Reload"))
        StyleSecondaryButton(btnClose, "Close")
        StyleSecondaryButton(btnDefaultApiUrl, "Default URL")
        StylePrimaryButton(btnRegister, IconText(9873, "Send Registration"))
        StyleDangerButton(btnDeleteDevice, IconText(10005, "Delete Device"))
        If _btnArtifactBrowse IsNot Nothing Then StyleSecondaryButton(_btnArtifactBrowse, "Browse")
        If _btnArtifactValidate IsNot Nothing Then StylePrimaryButton(_btnArtifactValidate, "Create/Validate")
        If _btnArtifactResetDefault IsNot Nothing Then StyleSecondaryButton(_btnArtifactResetDefault, "Reset Default")
        If _btnArtifactOpen IsNot Nothing Then StyleSecondaryButton(_btnArtifactOpen, "Open Folder")
        If _btnArtifactPreviewExisting IsNot Nothing Then StyleSecondaryButton(_btnArtifactPreviewExisting, "Preview Existing")
        If _btnArtifactArchiveExisting IsNot Nothing Then StylePrimaryButton(_btnArtifactArchiveExisting, "Archive Existing ZATCA Artifacts")
        ApplyAutoProcessingOwnerBadge("[STATUS UNKNOWN]", "Automatic service owner status has not been checked yet.", Color.FromArgb(248, 250, 252), MutedTextColor)
        ' Device reset was removed from the UI; deletion is the only active device maintenance action.
        btnResetDevice.Visible = False
        btnResetDevice.Enabled = False
        btnResetDevice.TabStop = False
    End Sub

    ''' <summary>
    ''' Styles generated or maintained settings fields as secondary read-only surfaces.
    ''' </summary>
    ''' <param name="textBox">TextBox control to style.</param>
    Private Shared Sub StyleReadOnlyTextBox(ByVal textBox As TextBox)
        textBox.BackColor = FieldReadOnlyBackColor
        textBox.ForeColor = Color.FromArgb(51, 78, 104)
    End Sub

    ''' <summary>
    ''' Styles one Company Master summary chip in the detail header.
    ''' </summary>
    ''' <param name="label">Summary label to style.</param>
    Private Shared Sub StyleCompanySummaryLabel(ByVal label As Label)
        If label Is Nothing Then
            Return
        End If
        label.AutoSize = True
        label.BackColor = Color.White
        label.BorderStyle = BorderStyle.FixedSingle
        label.Font = New Font("Tahoma", 8.0!, FontStyle.Regular)
        label.ForeColor = Color.FromArgb(36, 59, 83)
        label.Margin = New Padding(0, 0, 6, 6)
        label.Padding = New Padding(7, 3, 7, 3)
    End Sub

    ''' <summary>
    ''' Styles generated registration summary labels with the same field treatment as read-only inputs.
    ''' </summary>
    ''' <param name="label">Label that displays a generated value without replacing the hidden backing field.</param>
    Private Shared Sub StyleReadOnlyValueLabel(ByVal label As Label)
        If label Is Nothing Then
            Return
        End If

        ' AutoEllipsis truncates long values visually; the backing text box still holds the full
        ' value.
        label.AutoEllipsis = True
        label.BackColor = FieldReadOnlyBackColor
        label.BorderStyle = BorderStyle.FixedSingle
        label.Dock = DockStyle.Fill
        label.Font = New Font("Tahoma", 9.0!, FontStyle.Regular)
        label.ForeColor = Color.FromArgb(51, 78, 104)
        label.Margin = New Padding(1)
        label.MinimumSize = New Size(0, 53)
        label.Padding = New Padding(8, 4, 8, 4)
        label.TextAlign = ContentAlignment.MiddleLeft
        ' UseMnemonic is off, so an "&" in a company value is shown literally instead of becoming
        ' an access-key underline.
        label.UseMnemonic = False
    End Sub

    Private Shared Sub StylePrimaryButton(ByVal button As Button, ByVal text As String)
        button.Text = text
        button.UseVisualStyleBackColor = False
        button.FlatStyle = FlatStyle.Flat
        button.BackColor = Color.FromArgb(21, 101, 192)
        button.ForeColor = Color.White
        button.FlatAppearance.BorderColor = Color.FromArgb(21, 101, 192)
        button.FlatAppearance.BorderSize = 1
    End Sub

    Private Shared Sub StyleDangerButton(ByVal button As Button, ByVal text As String)
        button.Text = text
        button.UseVisualStyleBackColor = False
        button.FlatStyle = FlatStyle.Flat
        button.BackColor = Color.White
        button.ForeColor = DangerTextColor
        button.FlatAppearance.BorderColor = DangerTextColor
        button.FlatAppearance.BorderSize = 1
    End Sub

    Private Shared Sub StyleSecondaryButton(ByVal button As Button, ByVal text As String)
        button.Text = text
        button.UseVisualStyleBackColor = False
        button.FlatStyle = FlatStyle.Flat
        button.BackColor = Color.White
        button.ForeColor = Color.FromArgb(36, 59, 83)
        button.FlatAppearance.BorderColor = BorderColor
        button.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub UpdateStatusBadges()
        If chkActive.Checked Then
            chkActive.ForeColor = SuccessTextColor
        Else
            chkActive.ForeColor = WarningTextColor
        End If

        If chkAuto.Checked Then
            chkAuto.ForeColor = InfoTextColor
        Else
            chkAuto.ForeColor = WarningTextColor
        End If

        ' Text may be Nothing, so it is coalesced before trimming and prefix checking.
        Dim baseUrl As String = (If(txtBaseUrl.Text, "")).Trim()
        ' A checked HTTP override always shows as a warning. Otherwise, a base URL that is not
        ' https shows in the danger color.
        If chkAllowHttp.Checked Then
            chkAllowHttp.ForeColor = WarningTextColor
        ElseIf baseUrl.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
            chkAllowHttp.ForeColor = MutedTextColor
        Else
            chkAllowHttp.ForeColor = DangerTextColor
        End If
    End Sub

    Private Shared Sub SetBadge(ByVal label As Label, ByVal text As String, ByVal backColor As Color, ByVal foreColor As Color)
        label.Text = text
        label.BackColor = backColor
        label.ForeColor = foreColor
    End Sub

    Private Shared Function IconText(ByVal iconCode As Integer, ByVal text As String) As String
        ' ChrW accepts values only up to 65535, so each icon code must fit in a single UTF-16
        ' character.
        Return ChrW(iconCode) & " " & text
    End Function

    ''' <summary>
    ''' Aktualisiert die erklaerenden Company-Master-Kacheln fuer den kompakten Registrierungskopf.
    ''' </summary>
    ''' <param name="defaults">Grunddaten aus Company Master.</param>
    Private Sub RefreshCompanyMasterSummary(ByVal defaults As DeviceRegistrationDefaults)
        Dim displayCompanyName As String = ResolveCompanyProfileName(defaults, DefaultProfileName)
        SetCompanySummaryLabel(lblCompanySummaryName, "Company: " & ShortLabel(displayCompanyName, 40))
        ' The defaults may be Nothing; each field guards it and shows an empty value after the
        ' caption.
        SetCompanySummaryLabel(lblCompanySummaryVat, "VAT: " & ShortLabel(If(defaults Is Nothing, "", defaults.TaxRegistrationNo), 18))
        SetCompanySummaryLabel(lblCompanySummaryCr, "CR: " & ShortLabel(If(defaults Is Nothing, "", defaults.CommercialRegistrationNo), 18))
        SetCompanySummaryLabel(lblCompanySummaryCity, "City: " & ShortLabel(FirstNonEmptyText(ReadDefaultProperty(defaults, "City"), ReadDefaultProperty(defaults, "CityAr"), "-"), 24))
        Dim missingSummary As String = BuildNationalAddressMissingFieldSummary(defaults)
        ' When national address fields are missing, the missing-field list replaces the address
        ' summary and the label turns to the warning color.
        If String.IsNullOrWhiteSpace(missingSummary) Then
            SetCompanySummaryLabel(lblCompanySummaryAddress, "Address: " & ShortLabel(BuildCompanyAddressSummary(defaults), 52))
            If lblCompanySummaryAddress IsNot Nothing Then
                lblCompanySummaryAddress.ForeColor = MutedTextColor
            End If
        Else
            SetCompanySummaryLabel(lblCompanySummaryAddress, "Address warning: Missing " & ShortLabel(missingSummary, 40))
            If lblCompanySummaryAddress IsNot Nothing Then
                lblCompanySummaryAddress.ForeColor = WarningTextColor
            End If
        End If
    End Sub

    Private Shared Sub SetCompanySummaryLabel(ByVal label As Label, ByVal text As String)
        If label Is Nothing Then
            Return
        End If
        label.Text = text
    End Sub

    ''' <summary>
    ''' Haelt das Company-Master-Backing-Feld aktuell und zeigt den fachlichen Wert als Label.
    ''' </summary>
    ''' <param name="backingField">Verstecktes Textfeld, das an den Profilspeicher uebergeben wird.</param>
    ''' <param name="displayLabel">Label mit lesbarem Company-Master-Wert.</param>
    ''' <param name="caption">Fachlicher Label-Text.</param>
    ''' <param name="value">Anzuzeigender Company-Master-Wert.</param>
    Private Shared Sub SetReadOnlyCompanyValue(ByVal backingField As MaxBootstrapWinFormsControls.usrBsTextField, ByVal displayLabel As Label, ByVal caption As String, ByVal value As String)
        ' The backing text box receives the trimmed value that is later read for saving; the label
        ' is display only.
        Dim normalizedValue As String = (If(value, "")).Trim()
        If backingField IsNot Nothing Then
            backingField.Text = normalizedValue
        End If
        If displayLabel IsNot Nothing Then
            displayLabel.Text = BuildReadOnlyLabelText(caption, normalizedValue)
        End If
    End Sub

    ''' <summary>
    ''' Zeigt den effektiv registrierten EGS-Unit-UUID-Wert read-only an.
    ''' </summary>
    ''' <param name="value">Anzuzeigende UUID aus dem Default, gespeicherten Secret-Payload oder Fallback.</param>
    Private Sub SetEgsUnitUuidDisplay(ByVal value As String)
        Dim normalizedValue As String = NormalizeEgsUnitUuidForRegistration(value)
        SetReadOnlyCompanyValue(txtEgsUnitUuid, lblEgsUnitUuidDisplay, "EGS Unit UUID", normalizedValue)
    End Sub

    ''' <summary>
    ''' Erzeugt einen lesbaren Label-Text fuer read-only Company-Master-Anzeigefelder.
    ''' </summary>
    ''' <param name="caption">Fachlicher Feldname.</param>
    ''' <param name="value">Anzuzeigender Wert.</param>
    ''' <returns>Lesbarer Anzeigetext.</returns>
    Private Shared Function BuildReadOnlyLabelText(ByVal caption As String, ByVal value As String) As String
        Dim resolvedValue As String = (If(value, "")).Trim()
        If String.IsNullOrWhiteSpace(resolvedValue) Then
            ' An empty value shows as "Caption: -" instead of a dangling colon.
            resolvedValue = "-"
        End If
        Return (If(caption, "")).Trim() & ": " & resolvedValue
    End Function

    ''' <summary>
    ''' Baut einen kompakten Adress-Check aus den nationalen ZATCA-Adressfeldern.
    ''' </summary>
    ''' <param name="defaults">Grunddaten aus Company Master.</param>
    ''' <returns>Fachliche Adresszusammenfassung.</returns>
    Private Shared Function BuildCompanyAddressSummary(ByVal defaults As DeviceRegistrationDefaults) As String
        If defaults Is Nothing Then
            Return "-"
        End If
        Dim parts As New List(Of String)()
        AddSummaryPart(parts, "Bldg", ReadDefaultProperty(defaults, "BuildingNumber"))
        AddSummaryPart(parts, "Addl", ReadDefaultProperty(defaults, "AdditionalNumber"))
        AddSummaryPart(parts, "Dist", FirstNonEmptyText(ReadDefaultProperty(defaults, "District"), ReadDefaultProperty(defaults, "DistrictAr")))
        AddSummaryPart(parts, "Postal", ReadDefaultProperty(defaults, "PostalCode"))
        ' Only non-empty national address parts are listed. If none exist, the summary falls back
        ' to the registered address, then the English and Arabic street names, then "-".
        If parts.Count > 0 Then
            Return String.Join(" | ", parts.ToArray())
        End If
        Return FirstNonEmptyText(defaults.RegisteredAddress, ReadDefaultProperty(defaults, "StreetNameEn"), ReadDefaultProperty(defaults, "StreetNameAr"), "-")
    End Function

    ''' <summary>
    ''' Warns in the status bar when the Company Master national address is incomplete.
    ''' </summary>
    ''' <param name="defaults">Grunddaten aus Company Master.</param>
    Private Sub WarnNationalAddressIfIncomplete(ByVal defaults As DeviceRegistrationDefaults)
        Dim warning As String = BuildNationalAddressWarningSummary(defaults)
        If Not String.IsNullOrWhiteSpace(warning) Then
            SetStatusWarning(warning)
        End If
    End Sub

    ''' <summary>
    ''' Builds a short actionable warning for missing national address fields.
    ''' </summary>
    ''' <param name="defaults">Grunddaten aus Company Master.</param>
    ''' <returns>Empty string when OK; otherwise a warning sentence.</returns>
    Private Shared Function BuildNationalAddressWarningSummary(ByVal defaults As DeviceRegistrationDefaults) As String
        Dim missingSummary As String = BuildNationalAddressMissingFieldSummary(defaults)
        If String.IsNullOrWhiteSpace(missingSummary) Then
            ' An empty result means the address is complete and no warning is written.
            Return ""
        End If
        Return "National address incomplete: missing " & missingSummary & ". Fix Company Master to remove ZATCA BR-KSA-09."
    End Function

#End Region

End Class
