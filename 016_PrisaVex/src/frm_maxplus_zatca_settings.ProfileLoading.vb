' Loads a ZATCA endpoint profile into the settings form for editing and wires the local
' artifact-archive folder controls. The constructor builds the controls, then creates the
' repository that every later load, save and preview goes through. On Load the combo and
' environment defaults are set, then LoadDefaultProfileForEditing reads the registration defaults
' and all profile rows, lets SelectProfileIdForEditing and ScoreProfileRow pick one row, and
' LoadProfile fills the editor from it. LoadProfile stores the chosen id in _currentProfileId,
' which the archive preview later queries by. The artifact buttons run the path through
' ValidateArtifactPathForSave before opening the folder.
Imports System.IO
Imports MaxPlusZatca.Core

Partial Public Class frm_maxplus_zatca_settings
    Inherits MyFrmStyle

    ''' <summary>
    ''' InitializeComponent must run first because the Configure steps attach handlers and tooltips
    ''' to controls it creates; _repository is assigned last but still before the Load event, which
    ''' depends on it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ConfigureArtifactTab()
        ConfigureComputedCredentialUi()
        ConfigureVisualStyle()
        _repository = PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.CreateRepository(mycon.selectedConnectionDetails)
    End Sub

    Private Sub ConfigureArtifactTab()
        ' Passing the components container ties the tooltip's lifetime to the form's other
        ' components.
        _artifactToolTip = New ToolTip(components)

        ' These controls are wired here with AddHandler instead of Handles clauses; editing the
        ' path text routes to ArtifactSettingsChanged.
        AddHandler _txtArtifactPath.TextChanged, AddressOf ArtifactSettingsChanged
        AddHandler _btnArtifactBrowse.Click, AddressOf btnArtifactBrowse_Click
        AddHandler _btnArtifactValidate.Click, AddressOf btnArtifactValidate_Click
        AddHandler _btnArtifactResetDefault.Click, AddressOf btnArtifactResetDefault_Click
        AddHandler _btnArtifactOpen.Click, AddressOf btnArtifactOpen_Click
        AddHandler _btnArtifactPreviewExisting.Click, AddressOf btnArtifactPreviewExisting_Click
        AddHandler _btnArtifactArchiveExisting.Click, AddressOf btnArtifactArchiveExisting_Click

        _artifactToolTip.SetToolTip(_btnArtifactBrowse, "Choose or create the local ZATCA archive folder.")
        _artifactToolTip.SetToolTip(_btnArtifactValidate, "Create the folder if needed and confirm write access.")
        _artifactToolTip.SetToolTip(_btnArtifactResetDefault, "Use the zatca folder beside the running program.")
        _artifactToolTip.SetToolTip(_btnArtifactOpen, "Open the configured archive folder.")
        _artifactToolTip.SetToolTip(_btnArtifactPreviewExisting, "Count existing DB artifact rows before archiving.")
        _artifactToolTip.SetToolTip(_btnArtifactArchiveExisting, "Archive one batch of existing DB artifacts.")
    End Sub

    ''' <summary>
    ''' Combo and environment selections are set before the profile loads; LoadProfile then
    ''' overrides the environment and only re-applies the combo values if they are still unselected.
    ''' </summary>
    Private Sub frm_maxplus_zatca_settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmbRegistrationMode.ComboBoxControl.SelectedItem = "save_and_register"
        cmbDeviceType.ComboBoxControl.SelectedItem = "pos"
        SetEnvironmentSelection("simulation")
        LoadDefaultProfileForEditing()
    End Sub

    ''' <summary>
    ''' Also reached from the Refresh button, so it re-reads everything from the repository each
    ''' time.
    ''' </summary>
    Private Sub LoadDefaultProfileForEditing()
        Try
            Dim defaults As DeviceRegistrationDefaults = _repository.LoadDeviceRegistrationDefaults()
            Dim profiles As DataTable = _repository.LoadProfiles()

            ' With no preferred identity or name, selection falls back to the identity, client id
            ' and company name computed from the defaults.
            Dim profileId As Integer = SelectProfileIdForEditing(profiles, defaults, Nothing, Nothing)
            ' Zero means the table was empty or no row had a positive, parseable profile_id.
            If profileId > 0 Then
                LoadProfile(profileId)
                SetStatus("Default profile loaded for editing.", False)
            Else
                ClearForm("Default profile ready. Save once to create it.")
            End If
        Catch ex As Exception
            ShowSafeError("Load default profile failed", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the id of the highest-scoring row; ties go to the later updated_at, then to the
    ''' larger id. Returns 0 for a null or empty table, or when every row's id is zero, negative or
    ''' unreadable.
    ''' </summary>
    Private Function SelectProfileIdForEditing(profiles As DataTable, defaults As DeviceRegistrationDefaults,
                                               Optional preferredDeviceIdentity As String = Nothing,
                                               Optional preferredProfileName As String = Nothing) As Integer
        If profiles Is Nothing OrElse profiles.Rows.Count = 0 Then Return 0

        ' A non-blank preferred identity is used as given; only a blank one triggers computing the
        ' current device identity.
        Dim deviceIdentity As String = (If(preferredDeviceIdentity, "")).Trim()
        If String.IsNullOrWhiteSpace(deviceIdentity) Then
            Try
                Dim identityParts As DeviceIdentityParts = Nothing
                ' A failure to build the identity is swallowed, and the resulting blank value
                ' disables the 1000-point identity match in scoring.
                deviceIdentity = BuildCurrentDeviceIdentity(defaults, identityParts)
            Catch
                deviceIdentity = ""
            End Try
        End If

        Dim clientId As String = ""
        Try
            ' Same handling for the client id: on failure the 5-point client match simply cannot
            ' apply.
            clientId = BuildCurrentClientId(defaults)
        Catch
            clientId = ""
        End Try

        ' The preferred name wins over the company name from the defaults, which itself falls back
        ' to DefaultProfileName; normalizing matches how row names are normalized in
        ' ScoreProfileRow.
        Dim companyName As String = NormalizeProfileName(FirstNonEmptyText(
            preferredProfileName,
            ResolveCompanyProfileName(defaults, DefaultProfileName)))

        Dim selectedId As Integer = 0
        ' Starting at Integer.MinValue guarantees the first row with a valid id is selected, even
        ' with a score of 0.
        Dim selectedScore As Integer = Integer.MinValue
        Dim selectedUpdatedAt As DateTime = DateTime.MinValue

        For Each row As DataRow In profiles.Rows
            Dim profileId As Integer = ReadProfileId(row)
            If profileId <= 0 Then Continue For

            Dim score As Integer = ScoreProfileRow(row, deviceIdentity, clientId, companyName)
            Dim updatedAt As DateTime = ReadProfileUpdatedAt(row)

            ' Example: row A matches the device identity and is active, scoring 1000+100=1100; row
            ' B matches the name, is active, auto-processing and has a secret mask, scoring
            ' 200+100+20+10=330. A wins whatever the dates. Between two rows scoring 330, the
            ' later updated_at wins; if both dates are unreadable, the larger id wins.
            If score > selectedScore OrElse
               (score = selectedScore AndAlso (updatedAt > selectedUpdatedAt OrElse
                (updatedAt = selectedUpdatedAt AndAlso profileId > selectedId))) Then
                selectedId = profileId
                selectedScore = score
                selectedUpdatedAt = updatedAt
            End If
        Next

        Return selectedId
    End Function

    ''' <summary>
    ''' Each of the top three weights outranks all lower weights combined: 1000 beats
    ''' 200+100+20+10+6+5=341, 200 beats 141, and 100 beats 41. So a device identity match always
    ''' decides, then the name, then the active flag.
    ''' </summary>
    Private Shared Function ScoreProfileRow(row As DataRow, currentDeviceIdentity As String,
                                            currentClientId As String, companyProfileName As String) As Integer
        Dim score As Integer = 0
        Dim deviceIdentity As String = ReadProfileText(row, "device_identity_id")
        Dim clientId As String = ReadProfileText(row, "client_id")
        Dim profileName As String = NormalizeProfileName(ReadProfileText(row, "profile_name"))

        ' A blank current identity never matches, even against a row whose identity is also blank.
        If Not String.IsNullOrWhiteSpace(currentDeviceIdentity) AndAlso
           String.Equals(deviceIdentity, currentDeviceIdentity, StringComparison.OrdinalIgnoreCase) Then
            score += 1000
        End If
        If Not String.IsNullOrWhiteSpace(companyProfileName) AndAlso
           String.Equals(profileName, companyProfileName, StringComparison.OrdinalIgnoreCase) Then
            score += 200
        End If
        If ReadProfileBool(row, "is_active") Then score += 100
        If ReadProfileBool(row, "auto_processing_enabled") Then score += 20
        If Not String.IsNullOrWhiteSpace(ReadProfileText(row, "client_secret_mask")) Then score += 10
        ' The 6 and 5 point bonuses are independent, so a row can earn both.
        If IsPlatformRuntimeClientId(clientId) Then score += 6
        If Not String.IsNullOrWhiteSpace(currentClientId) AndAlso
           String.Equals(clientId, currentClientId, StringComparison.OrdinalIgnoreCase) Then score += 5

        Return score
    End Function

    Private Shared Function ReadProfileId(row As DataRow) As Integer
        ' Missing column, DB null or non-integer text all yield 0, which callers treat as "no
        ' valid id" and skip.
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains("profile_id") OrElse row.IsNull("profile_id") Then Return 0

        Dim parsed As Integer
        ' Goes through text so any column type works; "42" parses, but "42.0" fails and returns 0.
        If Integer.TryParse(Convert.ToString(row("profile_id")), parsed) Then Return parsed
        Return 0
    End Function

    Private Shared Function ReadProfileText(row As DataRow, columnName As String) As String
        ' Returns trimmed text, or "" when the row, table, column or value is absent.
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse row.IsNull(columnName) Then Return ""
        Return Convert.ToString(row(columnName)).Trim()
    End Function

    Private Shared Function ReadProfileBool(row As DataRow, columnName As String) As Boolean
        Dim value As String = ReadProfileText(row, columnName)
        If String.IsNullOrWhiteSpace(value) Then Return False
        ' Only "1", "true" or "yes" in any case count as true, so a Boolean column's "True" passes
        ' while "0", "false" or "Y" give False.
        Return String.Equals(value, "1", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(value, "true", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(value, "yes", StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function ReadProfileUpdatedAt(row As DataRow) As DateTime
        Dim value As String = ReadProfileText(row, "updated_at")

        Dim parsed As DateTime
        ' Parsed with the current culture; missing or unreadable dates become MinValue, so those
        ' rows lose ties to any dated row.
        If DateTime.TryParse(value, parsed) Then Return parsed

        Return DateTime.MinValue
    End Function

    ''' <summary>
    ''' False for a non-positive id or an empty table; otherwise compares ids read the same way as
    ''' during selection.
    ''' </summary>
    Private Shared Function ProfileIdExists(profiles As DataTable, profileId As Integer) As Boolean
        If profileId <= 0 OrElse profiles Is Nothing OrElse profiles.Rows.Count = 0 Then Return False

        For Each row As DataRow In profiles.Rows
            If ReadProfileId(row) = profileId Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Does nothing when the repository returns no profile; otherwise _currentProfileId is set
    ''' before any control is filled, so archive actions target this profile even if a later step
    ''' throws.
    ''' </summary>
    Private Sub LoadProfile(profileId As Integer)
        Try
            Dim profile As EndpointProfile = _repository.LoadProfile(profileId)
            If profile Is Nothing Then Exit Sub

            _currentProfileId = profile.ProfileId
            txtBaseUrl.Text = NormalizeApiBaseUrlForEditor(profile.ApiBaseUrl)

            ' Defaults are read again here so company-level values such as common name, address
            ' and unit override or complete what the profile holds.
            Dim defaults As DeviceRegistrationDefaults = _repository.LoadDeviceRegistrationDefaults()
            Dim companyProfileName As String = ResolveCompanyProfileName(defaults, profile.ProfileName)
            txtProfileName.Text = companyProfileName
            txtDeviceIdentity.Text = ResolveDeviceIdentityForEditor(profile.DeviceIdentityId, defaults)
            txtClientId.Text = ResolveClientIdForEditor(profile.ClientId, defaults)
            ' Checked against the raw stored client id, before the editor value replaced it.
            Dim legacyRegistrationReference As Boolean = IsLegacyRegistrationReference(profile.ClientId, defaults)
            txtDeviceName.Text = companyProfileName                        ' device_name = company profile name
            SetReadOnlyCompanyValue(txtCommonName, lblCommonNameDisplay, "Common name *",
                FirstNonEmptyText(defaults.CommonName, companyProfileName))
            txtOnboardingEmail.Text = If(String.IsNullOrWhiteSpace(defaults.Email), "zatca@erp-vendor.example", defaults.Email)
            ' Derived from the device identity text set just above, so that assignment must stay
            ' first; the EGS unit UUID below depends on it the same way.
            SetEgsSerialPartsForEditor(DefaultEgsSerialNumberForEditor(txtDeviceIdentity.Text))
            SetOnboardingInvoiceTypeSelection("1100")
            SetReadOnlyCompanyValue(txtRegisteredAddress, lblRegisteredAddressDisplay, "Registered address *", defaults.RegisteredAddress)
            txtBusinessCategory.Text = If(String.IsNullOrWhiteSpace(defaults.BusinessCategory), "Retail", defaults.BusinessCategory)
            SetReadOnlyCompanyValue(txtOrganizationUnitName, lblOrganizationUnitNameDisplay, "Organization unit",
                FirstNonEmptyText(defaults.OrganizationUnitName, "Main Branch"))
            SetEgsUnitUuidDisplay(ResolveEgsUnitUuidForRegistration(defaults, txtDeviceIdentity.Text))
            RefreshCompanyMasterSummary(defaults)
            ' The secret box is always emptied; only the stored mask is shown, so saving without
            ' retyping relies on the already stored secret.
            txtSecret.Text = ""
            lblSecretMask.Text = If(String.IsNullOrWhiteSpace(profile.ClientSecretMask), "No secret saved", "Saved secret: " & profile.ClientSecretMask)

            SetEnvironmentSelection(profile.ZatcaEnvironment)
            ' Re-applied only when nothing is selected, for example if an earlier assignment named
            ' an item missing from the list.
            If cmbRegistrationMode.ComboBoxControl.SelectedItem Is Nothing Then
                cmbRegistrationMode.ComboBoxControl.SelectedItem = "save_and_register"
            End If
            If cmbDeviceType.ComboBoxControl.SelectedItem Is Nothing Then
                cmbDeviceType.ComboBoxControl.SelectedItem = "pos"
            End If
            chkActive.Checked = profile.IsActive
            chkAuto.Checked = profile.AutoProcessingEnabled
            chkAllowHttp.Checked = profile.AllowDeveloperHttp
            ' A zero or negative stored value is replaced by the editor default: poll 60 s, batch
            ' 25, retry delay 300 s, timeout 30 s.
            SetNumericValue(nudPoll, If(profile.PollIntervalSeconds <= 0, 60, profile.PollIntervalSeconds))
            SetNumericValue(nudBatch, If(profile.BatchSize <= 0, 25, profile.BatchSize))
            ' Retry count is taken as stored, so zero is kept rather than replaced by a default.
            SetNumericValue(nudRetryCount, profile.MaxRetryCount)
            SetNumericValue(nudRetryDelay, If(profile.RetryDelaySeconds <= 0, 300, profile.RetryDelaySeconds))
            SetNumericValue(nudTimeout, If(profile.RequestTimeoutSeconds <= 0, 30, profile.RequestTimeoutSeconds))
            SetArtifactPathForEditor(profile.ArtifactPath)
            UpdateStatusBadges()
            RefreshAutoProcessingOwnerStatus()

            ' A legacy reference replaces the normal status and skips the national address
            ' warning.
            If legacyRegistrationReference Then
                SetStatus("This profile has an old registration reference, not a platform API client ID. Register again to replace local credentials.", True)
            Else
                SetStatus("Editing default profile.", False)
                WarnNationalAddressIfIncomplete(defaults)
            End If
        Catch ex As Exception
            ShowSafeError("Load profile failed", ex)
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            ' The success dialog appears only when SaveCurrentProfile returns without throwing;
            ' the four Nothing arguments leave its optional inputs unset.
            SaveCurrentProfile("Profile saved. Secret plaintext was not kept in the form.", Nothing, Nothing, Nothing, Nothing)
            ShowProcessSuccess("Profile saved", "The default ZATCA profile was saved successfully.")
        Catch ex As Exception
            ShowSafeError("Save profile failed", ex)
        End Try
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        LoadDefaultProfileForEditing()
    End Sub

    Private Sub btnDefaultApiUrl_Click(sender As Object, e As EventArgs) Handles btnDefaultApiUrl.Click
        ' Only the text box changes; nothing is stored until the profile is saved.
        txtBaseUrl.Text = DefaultApiBaseUrl
        ShowProcessInfo("Default API URL", "The API base URL was reset to " & DefaultApiBaseUrl)
    End Sub

    Private Sub btnArtifactBrowse_Click(sender As Object, e As EventArgs)
        Try
            Using dialog As New FolderBrowserDialog()
                dialog.Description = "Select Max Plus ZATCA artifact folder"
                dialog.ShowNewFolderButton = True

                ' The dialog starts in the configured folder if it exists, otherwise in its parent
                ' if that exists, otherwise at the dialog's own default.
                Dim currentPath As String = ResolveArtifactPathForEditor(_txtArtifactPath.Text)
                If Directory.Exists(currentPath) Then
                    dialog.SelectedPath = currentPath
                Else
                    ' GetDirectoryName returns Nothing for a root path, which the blank check
                    ' covers.
                    Dim parentPath As String = Path.GetDirectoryName(currentPath)
                    If Not String.IsNullOrWhiteSpace(parentPath) AndAlso Directory.Exists(parentPath) Then
                        dialog.SelectedPath = parentPath
                    End If
                End If

                If dialog.ShowDialog(Me) = DialogResult.OK Then
                    ' Setting the text fires the TextChanged handler wired in
                    ' ConfigureArtifactTab.
                    _txtArtifactPath.Text = dialog.SelectedPath
                    SetArtifactStatus("Selected artifact folder: " & dialog.SelectedPath, False)
                End If
            End Using
        Catch ex As Exception
            ShowSafeError("Browse artifact folder failed", ex)
        End Try
    End Sub

    Private Sub btnArtifactValidate_Click(sender As Object, e As EventArgs)
        Try
            ' Any failure in the path check lands in the catch, so the success message only
            ' follows a returned path.
            Dim artifactPath As String = ValidateArtifactPathForSave()
            SetArtifactStatus("Artifact folder is ready: " & artifactPath, False)
            ShowProcessSuccess("Artifact folder ready", "The folder was created or validated successfully.")
        Catch ex As Exception
            ShowSafeError("Validate artifact folder failed", ex)
        End Try
    End Sub

    Private Sub btnArtifactResetDefault_Click(sender As Object, e As EventArgs)
        ' Only the path text is reset; the folder itself is created later by save or validate.
        _txtArtifactPath.Text = ZatcaArtifactArchiveService.DefaultArtifactPath()
        SetArtifactStatus("Artifact path reset to default. Save or validate to create the folder.", False)
    End Sub

    Private Sub btnArtifactOpen_Click(sender As Object, e As EventArgs)
        Try
            ' The path is checked before it is handed to the shell to open.
            Dim artifactPath As String = ValidateArtifactPathForSave()
            Process.Start(artifactPath)
        Catch ex As Exception
            ShowSafeError("Open artifact folder failed", ex)
        End Try
    End Sub

    Private Sub btnArtifactPreviewExisting_Click(sender As Object, e As EventArgs)
        Try
            ' The preview queries by _currentProfileId, so a saved profile must exist first.
            EnsureProfileIsSavedForArchiveAction()

            Dim preview As ArtifactArchivePreview = _repository.LoadArtifactArchivePreview(_currentProfileId)
            Dim message As String = BuildArtifactPreviewMessage(preview)
            ' A schema that is not ready turns the status into an error and the dialog icon into a
            ' warning.
            SetArtifactStatus(message, Not preview.SchemaReady)
            MessageBox.Show(message, "Max Plus ZATCA", MessageBoxButtons.OK, If(preview.SchemaReady, MessageBoxIcon.Information, MessageBoxIcon.Warning))
        Catch ex As Exception
            ShowSafeError("Preview existing artifacts failed", ex)
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub lnkFatooraOtp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkFatooraOtp.LinkClicked
        Try
            ' Opens the portal address through the shell; any failure is reported rather than
            ' raised.
            Process.Start(FatooraPortalUrl)
        Catch ex As Exception
            ShowSafeError("Open FATOORA portal failed", ex)
        End Try
    End Sub
End Class
