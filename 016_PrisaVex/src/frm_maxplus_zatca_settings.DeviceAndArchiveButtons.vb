' Handles the settings form's device registration, device reset and delete, and archiving of
' existing artifacts. Registration loads the stored defaults, fills the company fields, stops on
' national address warnings, normalizes the base URL, device identity and client ID, then builds a
' request and sends it through the platform registration client. After a successful result it
' saves the profile. Reset and delete both go through RunDeviceMaintenanceAsync with their own
' confirmation text. Archiving checks that the profile is saved, shows a preview, asks for
' confirmation, then runs one batch off the UI thread.
Option Strict On
Option Explicit On

Imports System.Threading
Imports MaxPlusZatca.Core

Partial Public Class frm_maxplus_zatca_settings
    Inherits MyFrmStyle

    Partial Private NotInheritable Class DeviceIdentityParts
        Public Property DatabaseName As String
        Public Property PcName As String
    End Class

    Private Async Sub btnRegister_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRegister.Click
        Dim defaults As DeviceRegistrationDefaults = Nothing
        Dim companyProfileName As String = ""

        Try
            btnRegister.Enabled = False
            btnRegister.Text = "Registering..."
            SetStatus("Registering device in Max Plus Platform...", False)
            defaults = _repository.LoadDeviceRegistrationDefaults()
            ' The resolved name is written back to the profile box, so the value used below
            ' matches what the form shows.
            companyProfileName = ResolveCompanyProfileName(defaults, txtProfileName.Text)
            txtProfileName.Text = companyProfileName
            ' The device name is replaced only when it is blank or still equals DefaultProfileName
            ' (compared case-insensitively), so a name the user typed is kept.
            If String.IsNullOrWhiteSpace(txtDeviceName.Text) OrElse
               String.Equals(txtDeviceName.Text.Trim(), DefaultProfileName, StringComparison.OrdinalIgnoreCase) Then
                txtDeviceName.Text = companyProfileName
            End If
            ' With no stored defaults the company fields keep their current values, but the
            ' summary is still refreshed with Nothing.
            If defaults IsNot Nothing Then
                SetReadOnlyCompanyValue(txtCommonName, lblCommonNameDisplay, "Common name *",
                                        FirstNonEmptyText(defaults.CommonName, companyProfileName))
                SetReadOnlyCompanyValue(txtRegisteredAddress, lblRegisteredAddressDisplay, "Registered address *",
                                        defaults.RegisteredAddress)
                SetReadOnlyCompanyValue(txtOrganizationUnitName, lblOrganizationUnitNameDisplay, "Organization unit",
                                        FirstNonEmptyText(defaults.OrganizationUnitName, "Main Branch"))
            End If
            RefreshCompanyMasterSummary(defaults)
            ' Any non-blank warning detail stops registration before a request is built or sent.
            ' The short summary goes to the status line, and the full details travel in the
            ' exception to ShowSafeError.
            Dim nationalAddressWarnings As String = BuildNationalAddressWarningDetails(defaults)
            If Not String.IsNullOrWhiteSpace(nationalAddressWarnings) Then
                SetStatusWarning(BuildNationalAddressWarningSummary(defaults))
                Throw New InvalidOperationException(nationalAddressWarnings)
            End If
            Dim baseUrl As String = NormalizeApiBaseUrlForEditor(txtBaseUrl.Text)
            ' Starts as Nothing and is passed to BuildCurrentDeviceIdentity and then, with the
            ' joined identity string, to BuildRegistrationRequest.
            Dim deviceIdentityParts As DeviceIdentityParts = Nothing
            Dim deviceIdentity As String = BuildCurrentDeviceIdentity(defaults, deviceIdentityParts)
            Dim clientId As String = ResolveClientIdForEditor(txtClientId.Text, defaults)
            ' The normalized values are written back, so the form shows exactly what goes into the
            ' request.
            txtBaseUrl.Text = baseUrl
            txtDeviceIdentity.Text = deviceIdentity
            txtClientId.Text = clientId
            SetEgsUnitUuidDisplay(ResolveEgsUnitUuidForRegistration(defaults, deviceIdentity))

            Dim request As DeviceRegistrationRequest = BuildRegistrationRequest(
                defaults,
                deviceIdentityParts,
                baseUrl,
                deviceIdentity,
                clientId)

            Dim client As New Global.MaxPlusZatca.Api.MaxPlusZatcaDeviceRegistrationClient()
            ' CancellationToken.None means the form offers no way to cancel the call once it has
            ' started.
            Dim result As DeviceRegistrationResult = Await client.RegisterDeviceAsync(request, CancellationToken.None)
            If Not result.Success Then
                ' ErrorMessage is preferred over Message, and the support reference is appended.
                ' If both are blank, a generic failure text is used.
                Dim errorText As String = If(String.IsNullOrWhiteSpace(result.ErrorMessage), result.Message, result.ErrorMessage)
                errorText = WithSupportReference(errorText, result.SupportReference)
                Throw New InvalidOperationException(If(String.IsNullOrWhiteSpace(errorText), "Device registration failed.", errorText))
            End If
            EnsureRegistrationResultCanBeSaved(result, request)
            ' A missing client ID is accepted only in save_only mode. For example, a success with
            ' mode "save_and_register" and a blank ClientId is treated as a failure.
            If Not String.Equals(result.RegistrationMode, "save_only", StringComparison.OrdinalIgnoreCase) AndAlso
               String.IsNullOrWhiteSpace(result.ClientId) Then
                Throw New InvalidOperationException("Device registration succeeded but the platform API client ID was not returned.")
            End If

            Dim registeredClientId As String = If(String.IsNullOrWhiteSpace(result.ClientId), "", result.ClientId.Trim())
            txtClientId.Text = registeredClientId
            ' The secret and OTP boxes are cleared. The returned ClientSecret reaches only
            ' SaveCurrentProfile, not the form.
            txtSecret.Text = ""
            If Not String.IsNullOrWhiteSpace(result.DeviceIdentityId) Then txtDeviceIdentity.Text = result.DeviceIdentityId
            If Not String.IsNullOrWhiteSpace(result.ZatcaEnvironment) Then SetEnvironmentSelection(result.ZatcaEnvironment)
            txtOtp.Text = ""
            ' save_only stores a draft without credentials, and the user must register again with
            ' a fresh OTP to get them.
            If String.Equals(result.RegistrationMode, "save_only", StringComparison.OrdinalIgnoreCase) Then
                SaveCurrentProfile("Device draft saved in Max Plus Platform. Use save_and_register with a fresh OTP to get credentials.",
                                   result.DeviceIdentityId, registeredClientId, result.ClientSecret, result.ZatcaEnvironment)
                ShowProcessSuccess("Device draft saved",
                                   "The device draft was saved. Use Save and register with a fresh FATOORA OTP to generate credentials.")
            Else
                SaveCurrentProfile("Device onboarded through Max Plus Platform standalone onboarding. Client secret was encrypted and cleared from the form.",
                                   result.DeviceIdentityId, registeredClientId, result.ClientSecret, result.ZatcaEnvironment)
                ShowProcessSuccess("Device onboarded",
                                   "The ZATCA device was onboarded through Max Plus Platform standalone onboarding and the client secret was encrypted locally.")
            End If
        Catch ex As Exception
            ' This catches both the validation throws above and API failures. The Finally block
            ' below restores the button even when registration fails.
            ShowSafeError("Register device failed", ex)
        Finally
            btnRegister.Enabled = True
            btnRegister.Text = IconText(9873, "Send Registration")
        End Try
    End Sub

    Private Async Sub btnResetDevice_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnResetDevice.Click
        ' Reset and delete differ only in the action string and the confirmation text passed to
        ' the shared routine.
        Await RunDeviceMaintenanceAsync("reset", ResetDeviceConfirmationMessage)
    End Sub

    Private Async Sub btnDeleteDevice_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeleteDevice.Click
        Await RunDeviceMaintenanceAsync("delete", DeleteDeviceConfirmationMessage)
    End Sub

    ''' <summary>
    ''' This method has no Handles clause, so it runs only when attached with AddHandler.
    ''' </summary>
    Private Async Sub btnArtifactArchiveExisting_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            EnsureProfileIsSavedForArchiveAction()
            ValidateArtifactPathForSave()
            ' The preview is loaded on the UI thread before the user is asked anything. A schema
            ' that is not ready aborts with the preview's own message.
            Dim preview As ArtifactArchivePreview = _repository.LoadArtifactArchivePreview(_currentProfileId)
            If Not preview.SchemaReady Then
                Throw New InvalidOperationException(preview.Message)
            End If
            ' When there are zero rows the method returns early, and the Finally block still
            ' re-enables the artifact buttons.
            If preview.TotalRowCount = 0 Then
                SetArtifactStatus("No existing ZATCA artifact rows need archiving.", False)
                Return
            End If

            Dim previewMessage As String = BuildArtifactPreviewMessage(preview) & Environment.NewLine &
                "Archive one batch now?"
            ' The default button is No (Button2), so pressing Enter does not start archiving.
            If MessageBox.Show(previewMessage, "Max Plus ZATCA", MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                               MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                Return
            End If

            SetArtifactButtonsEnabled(False)
            SetArtifactStatus("Archiving existing ZATCA artifact rows...", False)
            ' Task.Run keeps the form responsive while the repository archives one batch, with 50
            ' passed as the batch argument and the current user name recorded.
            Dim result As ArtifactArchiveBatchResult = Await Task.Run(Function()
                                                                           Return _repository.ArchiveExistingArtifacts(_currentProfileId, 50, MaxPlusZatca.MaxPlusZatcaUiSupport.CurrentUserName())
                                                                       End Function)
            Dim resultMessage As String = BuildArtifactBatchMessage(result)
            ' The status is flagged as a problem when the schema is not ready or any row failed.
            ' The message box uses a warning icon only for failed rows.
            SetArtifactStatus(resultMessage, (Not result.SchemaReady) OrElse result.FailedRowCount > 0)
            MessageBox.Show(resultMessage, "Max Plus ZATCA", MessageBoxButtons.OK,
                            If(result.FailedRowCount > 0, MessageBoxIcon.Warning, MessageBoxIcon.Information))
        Catch ex As Exception
            ShowSafeError("Archive existing artifacts failed", ex)
        Finally
            ' This runs after early returns, cancellations and errors alike, so the artifact
            ' buttons are never left disabled.
            SetArtifactButtonsEnabled(True)
        End Try
    End Sub

End Class
