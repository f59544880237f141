' Runs the settings form's device reset and delete actions against the Max Plus platform, then
' brings the local profile into line. RunDeviceMaintenanceAsync checks for a saved profile,
' validates the action, asks for confirmation, resolves the device identity and builds one
' maintenance request. It hands delete to RunDeviceDeleteWorkflowAsync and performs reset inline.
' The delete workflow tries the platform delete and the local delete separately, so a failure in
' one does not stop the other, and it reports full success, a warning or failure from the two
' outcomes. Both paths read the form fields _currentProfileId and _repository.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports syslic
Imports MaxPlusZatca.Core
Imports MaxPlusZatca.Api
Imports PrisaVex.MaxPlusZatca

Partial Public Class frm_maxplus_zatca_settings
    Inherits MyFrmStyle


#Region "Device maintenance and diagnostics"

    Private Async Function RunDeviceMaintenanceAsync(actionName As String, confirmationMessage As String) As Task
        ' A profile id of zero or less means no profile has been saved, so the user is told and no
        ' request is sent.
        If Not _currentProfileId > 0 Then
            MessageBox.Show("Save the default profile before device maintenance.", "Max Plus ZATCA", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' Nothing becomes an empty string, and trimming plus lowercasing lets an input such as "
        ' Delete " count as delete.
        Dim normalizedAction = (If(actionName, String.Empty)).Trim().ToLowerInvariant()
        ' This check sits outside the Try below, so an unsupported action throws to the caller
        ' instead of reaching the error dialog.
        If Not String.Equals(normalizedAction, "delete", StringComparison.OrdinalIgnoreCase) AndAlso Not String.Equals(normalizedAction, "reset", StringComparison.OrdinalIgnoreCase) Then Throw New ArgumentException("Unsupported device maintenance action: " & actionName, "actionName")
        ' Button2 makes No the default, so pressing Enter cancels. Any answer other than Yes
        ' returns with nothing changed.
        If MessageBox.Show(confirmationMessage, "Max Plus ZATCA", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return

        Try

            ' Both buttons stay disabled while the request is awaited, which blocks a second
            ' maintenance call from starting meanwhile.
            btnResetDevice.Enabled = False
            btnDeleteDevice.Enabled = False

            Dim environmentForRequest = NormalizeZatcaEnvironment(SelectedEnvironmentValue())
            ' The base URL is normalized back into the editor, so the request and the visible
            ' field carry the same value.
            txtBaseUrl.Text = NormalizeApiBaseUrlForEditor(txtBaseUrl.Text)
            SetStatus("Sending device " & normalizedAction & " request to Max Plus Platform in " & environmentForRequest & " mode...", False)

            Dim registrationDefaults = _repository.LoadDeviceRegistrationDefaults()
            ' A missing registration-defaults object passes an empty tax number instead of
            ' throwing.
            Dim productionConfirmation = ProductionConfirmationForMaintenance(environmentForRequest, If(registrationDefaults Is Nothing, "", registrationDefaults.TaxRegistrationNo))
            Dim deviceIdentityParts As DeviceIdentityParts = Nothing
            Dim computedDeviceIdentityId = BuildCurrentDeviceIdentity(registrationDefaults, deviceIdentityParts)
            ' The identity is chosen in this order: the editor text, then
            ' ResolveDeviceIdentityForEditor, then the computed identity. For example, a blank
            ' editor and a blank resolved value fall through to the computed one.
            Dim deviceIdentityId = txtDeviceIdentity.Text
            If String.IsNullOrWhiteSpace(deviceIdentityId) Then deviceIdentityId = ResolveDeviceIdentityForEditor(String.Empty, registrationDefaults)
            deviceIdentityId = (If(deviceIdentityId, "")).Trim()
            Dim maintenanceDeviceIdentityId = If(String.IsNullOrWhiteSpace(deviceIdentityId), computedDeviceIdentityId, deviceIdentityId)
            If String.IsNullOrWhiteSpace(maintenanceDeviceIdentityId) Then Throw New InvalidOperationException("Unable to resolve device identity for maintenance request.")
            ' A profile identity that differs from the computed one is kept, not replaced. The
            ' comparison ignores case, so values that differ only in letter case show no notice.
            If Not String.Equals(maintenanceDeviceIdentityId, computedDeviceIdentityId, StringComparison.OrdinalIgnoreCase) Then SetStatus("Using profile device identity for maintenance (computed value differs).", False)
            ' The identity actually sent is written back so the editor shows it.
            txtDeviceIdentity.Text = maintenanceDeviceIdentityId

            Dim maintenanceRequest = New DeviceMaintenanceRequest() With {
                .ApiBaseUrl = txtBaseUrl.Text,
                .SourceToken = txtSourceToken.Text.Trim(),
                .AllowDeveloperHttp = chkAllowHttp.Checked,
                .RequestTimeoutSeconds = CInt(nudTimeout.Value),
                .DeviceIdentityId = maintenanceDeviceIdentityId,
                .Reason = "Device " & normalizedAction & " requested from Max Solutions settings.",
                .ConfirmProduction = productionConfirmation
            }
            Dim client = New MaxPlusZatcaDeviceRegistrationClient()
            ' Delete returns here because its workflow reports its own outcome, and the reset-only
            ' local clearing below must not run. The Finally block still runs and resets the
            ' buttons.
            If String.Equals(normalizedAction, "delete", StringComparison.OrdinalIgnoreCase) Then
                Await RunDeviceDeleteWorkflowAsync(client, maintenanceRequest, environmentForRequest)
                Return
            End If

            Dim result = Await client.ResetDeviceAsync(maintenanceRequest, CancellationToken.None, False)

            ' The error text prefers ErrorMessage, then Message, then a fixed default. So a
            ' failure with both fields blank still throws a readable message.
            If Not result.Success Then
                Dim errorMessage = If(String.IsNullOrWhiteSpace(result.ErrorMessage), result.Message, result.ErrorMessage)
                Throw New InvalidOperationException(If(String.IsNullOrWhiteSpace(errorMessage), "Device maintenance failed.", errorMessage))
            End If

            Dim maintenanceEventType = "reset_local"
            Dim maintenanceLogMessage = "Max Plus ZATCA device " & normalizedAction & " completed through source-token maintenance endpoint. Local encrypted client secret and cached readiness were cleared."
            ' The local registration is cleared only after the platform reports success. A False
            ' return means no profile matched and is treated as a failure.
            If Not _repository.ClearDeviceRegistration(_currentProfileId, MaxPlusZatcaUiSupport.CurrentUserName(), maintenanceEventType, maintenanceLogMessage) Then Throw New InvalidOperationException("Local profile was not found for device maintenance.")
            txtSecret.Text = ""
            lblSecretMask.Text = "No secret saved"
            ' Reloading refreshes the form from the cleared record.
            LoadProfile(_currentProfileId)
            SetStatus("Device " & normalizedAction & " completed. Register again before processing invoices.", False)
            Me.ShowProcessSuccess("Device " & normalizedAction & " completed", "Register again with a fresh OTP before processing invoices.")
        Catch ex As Exception
            ' Any failure inside the Try, including the local clear, is shown here instead of
            ' propagating.
            ShowSafeError("Device " & normalizedAction & " failed", ex)
        Finally
            ' Whatever the outcome, reset ends hidden and disabled. Delete is enabled again only
            ' while the profile id is still positive.
            btnResetDevice.Enabled = False
            btnResetDevice.Visible = False
            btnDeleteDevice.Enabled = _currentProfileId > 0
        End Try
    End Function

    ''' <summary>
    ''' Runs the platform delete and the local profile delete as two independent Try blocks and
    ''' records each outcome and exception. The result is shown through
    ''' BuildDeviceDeleteResultMessage, and neither failure is rethrown.
    ''' </summary>
    Private Async Function RunDeviceDeleteWorkflowAsync(client As MaxPlusZatcaDeviceRegistrationClient, request As DeviceMaintenanceRequest, currentEnvironment As String) As Task
        Dim platformDeleteSucceeded = False
        Dim localDeleteCompleted = False
        Dim platformDeleteException As Exception = Nothing
        Dim localDeleteException As Exception = Nothing

        Try
            SetStatus("Deleting device from Max Plus Platform in " & currentEnvironment & " mode...", False)
            Dim result = Await client.DeleteDeviceAsync(request, CancellationToken.None, False)

            ' A Nothing result fails the same way as Success = False. The message falls back
            ' through ErrorMessage, Message and a default.
            If result Is Nothing OrElse Not result.Success Then
                Dim errorMessage = If(result Is Nothing, "", If(String.IsNullOrWhiteSpace(result.ErrorMessage), result.Message, result.ErrorMessage))
                Throw New InvalidOperationException(If(String.IsNullOrWhiteSpace(errorMessage), "Platform device delete failed.", errorMessage))
            End If
            platformDeleteSucceeded = True
        Catch platformDeleteFailure As Exception
            platformDeleteException = platformDeleteFailure
            ' The failure is logged and swallowed so the local delete below still runs.
            LogSettingsEvent("Platform ZATCA device delete failed; local profile delete will still be attempted.", EventLogEntryType.Error, platformDeleteFailure)
        End Try

        Try
            SetStatus("Deleting local ZATCA profile and clearing saved credentials...", False)
            ' The audit text records whether the platform step was confirmed, so a local-only
            ' delete can be traced.
            Dim deleteLogMessage = "Max Plus ZATCA device delete requested. Local endpoint profile was deleted after credentials/readiness were cleared. Platform delete status: " & If(platformDeleteSucceeded, "completed", "failed or not confirmed") & "."
            localDeleteCompleted = _repository.DeleteLocalDeviceProfile(_currentProfileId, MaxPlusZatcaUiSupport.CurrentUserName(), deleteLogMessage)
            ' A False return means no local profile matched. Throwing lets the catch record it as
            ' a local failure.
            If Not localDeleteCompleted Then Throw New InvalidOperationException("Local profile was not found for device delete.")
            txtSecret.Text = ""
            lblSecretMask.Text = "No secret saved"
            ClearForm("Local ZATCA profile deleted. Save once to create it.")
        Catch localDeleteFailure As Exception
            localDeleteException = localDeleteFailure
            LogSettingsEvent("Local ZATCA profile delete failed after platform delete attempt.", EventLogEntryType.Error, localDeleteFailure)
        End Try

        Dim resultMessage = BuildDeviceDeleteResultMessage(platformDeleteSucceeded, platformDeleteException, localDeleteCompleted, localDeleteException)
        ' Both steps succeeding counts as success. Exactly one succeeding gives a warning, for
        ' example when the platform failed but the local profile was deleted. Neither succeeding
        ' shows an error with the combined details.
        If platformDeleteSucceeded AndAlso localDeleteCompleted Then
            SetStatus("Device delete completed. Register again before processing invoices.", False)
            Me.ShowProcessSuccess("Device delete completed", resultMessage)
        ElseIf platformDeleteSucceeded OrElse localDeleteCompleted Then
            SetStatusWarning("Device delete completed with warning. Review the details before registering again.")
            Me.ShowProcessMessage("Device delete completed with warning", resultMessage, MessageBoxIcon.Warning)
        Else
            SetStatus("Device delete failed on Max Plus Platform and local database.", True)
            Me.ShowProcessMessage("Device delete failed", resultMessage, MessageBoxIcon.Error)
        End If
    End Function

#End Region

End Class
