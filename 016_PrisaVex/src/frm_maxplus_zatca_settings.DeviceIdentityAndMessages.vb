' Supports the settings form with device identity, registration checks and user-facing messages. A
' device identity is built from a sanitized machine reference, the database name, the PC name and
' the CR and VAT numbers, and ShortHash then turns it into a short hex string. IsCurrentDevice
' accepts either that hash or the unhashed identity. Registration responses are read through
' GetObjectValue, which handles both dictionaries and plain objects.
' EnsureRegistrationResultCanBeSaved throws with a reason whenever a save_and_register response
' lacks a usable secret or confirmed onboarding. Errors pass from ShowSafeError through redaction
' and BuildUserFriendlyErrorMessage to the status label, the event log and a message box.
Imports System.IO
Imports System.Net.Http
Imports System.Reflection
Imports System.Runtime.Serialization.Json
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web.Script.Serialization
Imports Microsoft.Win32
Imports MPKCalendar
Imports System.ServiceProcess
Imports GreenTechConnections
Imports GreenTechDatabaseManager
Imports MaxPlusZatca.Core
Imports MaxPlusZatca.Data
Imports MaxPlusZatca.Onboarding
Imports MaxPlusZatca.PdfA3
Imports MaxPlusZatca.Security
Imports MaxPlusZatca.Taxes
Imports MaxPlusZatca.Ubl

Partial Public Class frm_maxplus_zatca_settings
    Inherits MyFrmStyle
    ''' <summary>
    ''' Fallback API address. NormalizeApiBaseUrlForEditor returns it for a blank input and for each
    ''' recognised variant of the platform root.
    ''' </summary>
    Private Const DefaultApiBaseUrl As String = "https://erp-platform.example/app/zatca-runtime.php"

    ''' <summary>
    ''' Combo item that pairs a code with a display name. ToString shows "Name (Code)", so name A
    ''' with code 1 is listed as "A (1)".
    ''' </summary>
    Private NotInheritable Class InvoiceSupportOption
        Public Sub New(code As String, name As String)
            Me.Code = code
            Me.Name = name
        End Sub

        Public ReadOnly Property Code As String
        Public ReadOnly Property Name As String

        Public Overrides Function ToString() As String
            Return Name & " (" & Code & ")"
        End Function
    End Class

    ''' <summary>
    ''' Environment combo item that holds two spellings of one environment. The list shows
    ''' "StandaloneValue - Name", but SelectedEnvironmentValue returns PlatformValue, so the
    ''' displayed text and the value used can differ.
    ''' </summary>
    Private NotInheritable Class EnvironmentOption
        Public Sub New(platformValue As String, standaloneValue As String, name As String)
            Me.PlatformValue = platformValue
            Me.StandaloneValue = standaloneValue
            Me.Name = name
        End Sub

        Public ReadOnly Property PlatformValue As String
        Public ReadOnly Property StandaloneValue As String
        Public ReadOnly Property Name As String

        Public Overrides Function ToString() As String
            Return StandaloneValue & " - " & Name
        End Function
    End Class

    Partial Private NotInheritable Class DeviceIdentityParts
        Public Property DeviceReference As String
    End Class

    ''' <summary>
    ''' Fills parts ByRef so the caller can see the raw components behind the hash. A missing
    ''' defaults object gives empty CR and tax numbers. It throws when no database connection is
    ''' available.
    ''' </summary>
    Private Function BuildCurrentDeviceIdentity(defaults As DeviceRegistrationDefaults, ByRef parts As DeviceIdentityParts) As String
        Dim connection = mycon.con()
        If connection Is Nothing Then Throw New InvalidOperationException("No DB connection")

        ' The database name is trimmed and a null name becomes empty, so the identity never holds
        ' a null component.
        Dim deviceReference = ResolveDeviceReference(connection)
        Dim databaseName = If(connection.Database_Name, "").Trim()
        parts = New DeviceIdentityParts() With {
            .DeviceReference = deviceReference,
            .DatabaseName = databaseName,
            .PcName = Environment.MachineName
        }

        Dim identity = ZatcaDeviceIdentityBuilder.Build(
            parts.DeviceReference,
            parts.DatabaseName,
            parts.PcName,
            If(defaults Is Nothing, "", defaults.CommercialRegistrationNo),
            If(defaults Is Nothing, "", defaults.TaxRegistrationNo))

        ' Returns only the hashed form. IsCurrentDevice also accepts the unhashed form for the
        ' same components.
        Return ShortHash(identity, DeviceIdentityHashLength)
    End Function

    ''' <summary>
    ''' Strips control characters, trims the result, then turns each '|' and '\' into '-', so
    ''' "PC|01\A" becomes "PC-01-A". Blank input gives an empty string.
    ''' </summary>
    Private Shared Function SanitizeDeviceReference(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return String.Empty
        Dim cleaned = New String(value.Where(Function(c) Not Char.IsControl(c)).ToArray()).Trim()
        cleaned = cleaned.Replace("|"c, "-"c).Replace("\"c, "-"c)
        Return cleaned
    End Function

    ''' <summary>
    ''' SHA-256 of the trimmed, upper-cased text, returned as uppercase hex. Because of that
    ''' normalisation, " abc" and "ABC" hash the same.
    ''' </summary>
    Private Shared Function ShortHash(value As String, chars As Integer) As String
        Dim normalized = (If(value, "")).Trim().ToUpperInvariant()
        Dim hex As String
        Using sha As SHA256 = SHA256.Create()
            Dim bytes = sha.ComputeHash(Encoding.UTF8.GetBytes(normalized))
            hex = BitConverter.ToString(bytes).Replace("-", "")
        End Using

        ' The 64 hex characters are cut to the requested length, clamped to 8..64. So chars=16
        ' gives 16 characters, chars=4 still gives 8, and chars=100 gives all 64.
        Dim len = Math.Max(8, Math.Min(chars, hex.Length))
        Return hex.Substring(0, len)
    End Function

    ''' <summary>
    ''' Prefers the manager's MachineID and falls back to DeviceID. Any failure opening or reading
    ''' the manager is swallowed, so the code moves on to generating a reference.
    ''' </summary>
    Private Shared Function ResolveDeviceReference(connection As GreenTechConnection) As String
        Dim reference = String.Empty
        Try
            Using dbManager As DatabaseManager = mycon.GetDBmanager()
                If dbManager IsNot Nothing Then
                    reference = If(String.IsNullOrWhiteSpace(dbManager.MachineID), dbManager.DeviceID, dbManager.MachineID)
                End If
            End Using
        Catch
        End Try

        ' Generation runs only when both stored IDs are blank and a connection exists. Otherwise
        ' the reference can stay empty and sanitizes to an empty string.
        If String.IsNullOrWhiteSpace(reference) AndAlso connection IsNot Nothing Then
            reference = mycon.GenerateMachineID(Code.DeviceID, connection)
        End If
        Return SanitizeDeviceReference(reference)
    End Function

    ''' <summary>
    ''' Passes "simulation" as the default argument for every environment normalisation in this
    ''' class.
    ''' </summary>
    Private Shared Function NormalizeZatcaEnvironment(value As String) As String
        Return ZatcaEnvironment.Normalize(value, "simulation")
    End Function


    ''' <summary>
    ''' Returns "simulation" when the combo is not built yet. A typed or non-option item is
    ''' normalised from its text instead of being read as PlatformValue.
    ''' </summary>
    Private Function SelectedEnvironmentValue() As String
        If cmbEnvironment Is Nothing OrElse cmbEnvironment.ComboBoxControl Is Nothing Then Return "simulation"

        Dim option_ As EnvironmentOption = TryCast(cmbEnvironment.ComboBoxControl.SelectedItem, EnvironmentOption)
        If option_ IsNot Nothing Then Return option_.PlatformValue

        Return NormalizeZatcaEnvironment(Convert.ToString(cmbEnvironment.ComboBoxControl.SelectedItem))
    End Function

    ''' <summary>
    ''' Treats both the simulation and developerPortal environments as non-production.
    ''' </summary>
    Private Shared Function IsSimulationZatcaEnvironment(value As String) As Boolean
        Dim normalized = NormalizeZatcaEnvironment(value)
        Return normalized = "simulation" OrElse normalized = "developerPortal"
    End Function

    ''' <summary>
    ''' Production confirmation applies only to save_and_register in production. Every other mode or
    ''' environment returns an empty string and skips NormalizeRequiredZatcaVatNumber entirely.
    ''' </summary>
    Private Shared Function ProductionConfirmationForRegistration(environmentValue As String, registrationMode As String, taxRegistrationNo As String) As String
        If Not String.Equals(NormalizeZatcaEnvironment(environmentValue), "production", StringComparison.OrdinalIgnoreCase) Then Return ""
        If Not String.Equals((If(registrationMode, "")).Trim(), "save_and_register", StringComparison.OrdinalIgnoreCase) Then Return ""

        Return NormalizeRequiredZatcaVatNumber(taxRegistrationNo)
    End Function

    ''' <summary>
    ''' Unlike registration, maintenance needs the VAT confirmation for any production request,
    ''' whatever the mode.
    ''' </summary>
    Private Shared Function ProductionConfirmationForMaintenance(environmentValue As String, taxRegistrationNo As String) As String
        If Not String.Equals(NormalizeZatcaEnvironment(environmentValue), "production", StringComparison.OrdinalIgnoreCase) Then Return ""
        Return NormalizeRequiredZatcaVatNumber(taxRegistrationNo)
    End Function

    ''' <summary>
    ''' The user timeout has a floor of 5 seconds, so a setting of 3 becomes 5. Only
    ''' save_and_register raises the floor further, and it uses the larger production constant when
    ''' the environment is production.
    ''' </summary>
    Private Function RegistrationRequestTimeoutSeconds(registrationMode As String, environmentValue As String) As Integer
        Dim timeoutSeconds = Math.Max(5, Convert.ToInt32(nudTimeout.Value))
        If Not String.Equals((If(registrationMode, "")).Trim(), "save_and_register", StringComparison.OrdinalIgnoreCase) Then Return timeoutSeconds

        If String.Equals(NormalizeZatcaEnvironment(environmentValue), "production", StringComparison.OrdinalIgnoreCase) Then
            Return Math.Max(timeoutSeconds, ProductionSaveAndRegisterTimeoutSeconds)
        End If

        Return Math.Max(timeoutSeconds, SaveAndRegisterTimeoutSeconds)
    End Function

    ''' <summary>
    ''' Checks run in order: missing response, then mode, then secret present, then secret distinct
    ''' from identifiers, then onboarding object present, then onboarding confirmed. Modes other
    ''' than save_and_register return after the null check without further validation.
    ''' </summary>
    Private Shared Sub EnsureRegistrationResultCanBeSaved(result As Object, request As DeviceRegistrationRequest)
        If result Is Nothing Then Throw New InvalidOperationException("Device registration did not return a response.")

        Dim registrationMode = If(request Is Nothing, "", (If(request.RegistrationMode, "")).Trim())
        Dim environmentValue = NormalizeZatcaEnvironment(If(request Is Nothing, "", request.ZatcaEnvironment))
        If Not String.Equals(registrationMode, "save_and_register", StringComparison.OrdinalIgnoreCase) Then Return

        Dim clientSecret = GetStringValue(result, "ClientSecret", "client_secret")
        Dim clientId = GetStringValue(result, "ClientId", "client_id")
        Dim deviceIdentityId = GetStringValue(result, "DeviceIdentityId", "device_identity_id")
        If String.IsNullOrWhiteSpace(clientSecret) Then
            Throw New InvalidOperationException("ZATCA registration did not return a client secret. The credentials were not saved.")
        End If

        ' The secret is compared against both the identifiers returned in the response and those
        ' sent in the request. A match rejects the response before any onboarding check runs.
        If ZatcaCredentialGuard.SecretMatchesAnyIdentifier(clientSecret, clientId, deviceIdentityId, If(request Is Nothing, "", request.ClientId), If(request Is Nothing, "", request.DeviceIdentityId)) Then
            Throw New InvalidOperationException("ZATCA registration returned an invalid client secret that matches the Client ID or Device ID. The credentials were not saved. Register again after confirming the platform endpoint maps data.client_secret separately from data.client_id.")
        End If

        Dim onboarding = GetObjectValue(result, "Onboarding", "onboarding")
        If onboarding Is Nothing Then
            Throw New InvalidOperationException("ZATCA registration returned API credentials without platform ZATCA standalone onboarding evidence for environment '" & environmentValue & "'. The credentials were not saved. Please update the platform backend and retry with a fresh FATOORA OTP.")
        End If

        ' The status is resolved before the confirmation test only so the error text can name what
        ' the platform reported.
        Dim onboardingStatus = ResolveOnboardingConfirmationStatus(result, onboarding)
        If Not IsOnboardingConfirmed(result, onboarding) Then
            Throw New InvalidOperationException("ZATCA registration was not confirmed by platform standalone onboarding for environment '" & environmentValue & "'. Onboarding status: " & If(String.IsNullOrWhiteSpace(onboardingStatus), "missing", onboardingStatus) & ". The credentials were not saved.")
        End If
    End Sub

    ''' <summary>
    ''' Confirmed when onboarding.status is "ready". Failing that, it needs both a top-level
    ''' registration_status of "registered" and production_csid.status of "ready". For example, a
    ''' status of "pending" with "registered" and a ready production_csid still counts as confirmed.
    ''' </summary>
    Private Shared Function IsOnboardingConfirmed(result As Object, onboarding As Object) As Boolean
        Dim onboardingStatus = GetStringValue(onboarding, "Status", "status").Trim()
        If String.Equals(onboardingStatus, "ready", StringComparison.OrdinalIgnoreCase) Then Return True

        Dim registrationStatus = GetStringValue(result, "RegistrationStatus", "registration_status").Trim()
        Dim productionStatus = GetNestedStringValue(onboarding, "production_csid", "Status", "status").Trim()
        Return String.Equals(registrationStatus, "registered", StringComparison.OrdinalIgnoreCase) AndAlso
               String.Equals(productionStatus, "ready", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Gives the first non-blank status found, with a prefix showing where it came from. For
    ''' example, if the top status and production_csid are blank and compliance_csid.status is
    ''' "failed", it returns "compliance_csid:failed". If nothing is found it returns "", which the
    ''' caller shows as "missing".
    ''' </summary>
    Private Shared Function ResolveOnboardingConfirmationStatus(result As Object, onboarding As Object) As String
        Dim onboardingStatus = GetStringValue(onboarding, "Status", "status").Trim()
        If Not String.IsNullOrWhiteSpace(onboardingStatus) Then Return onboardingStatus

        Dim productionStatus = GetNestedStringValue(onboarding, "production_csid", "Status", "status").Trim()
        If String.Equals(productionStatus, "ready", StringComparison.OrdinalIgnoreCase) Then Return "ready"
        If Not String.IsNullOrWhiteSpace(productionStatus) Then Return "production_csid:" & productionStatus

        Dim complianceStatus = GetNestedStringValue(onboarding, "compliance_csid", "Status", "status").Trim()
        If Not String.IsNullOrWhiteSpace(complianceStatus) Then Return "compliance_csid:" & complianceStatus

        Dim registrationStatus = GetStringValue(result, "RegistrationStatus", "registration_status").Trim()
        If Not String.IsNullOrWhiteSpace(registrationStatus) Then Return "registration:" & registrationStatus

        Return ""
    End Function

    ''' <summary>
    ''' Only the single childName is looked up for the child object. The names are then tried on
    ''' that child.
    ''' </summary>
    Private Shared Function GetNestedStringValue(source As Object, childName As String, ParamArray names() As String) As String
        Dim child = GetObjectValue(source, childName)
        If child Is Nothing Then Return ""
        Return GetStringValue(child, names)
    End Function

    ''' <summary>
    ''' Never returns Nothing, so callers can call Trim directly on the result.
    ''' </summary>
    Private Shared Function GetStringValue(source As Object, ParamArray names() As String) As String
        Dim value = GetObjectValue(source, names)
        Return If(value Is Nothing, "", Convert.ToString(value))
    End Function

    ''' <summary>
    ''' Names are tried in order, and for each name a dictionary key is checked before a public
    ''' property of that exact name. The first hit is returned even if its value is Nothing, so a
    ''' present but null "ClientId" stops the search before "client_id" is tried.
    ''' </summary>
    Private Shared Function GetObjectValue(source As Object, ParamArray names() As String) As Object
        If source Is Nothing OrElse names Is Nothing Then Return Nothing

        Dim dictionary = TryCast(source, System.Collections.IDictionary)
        For Each name As String In names
            If String.IsNullOrWhiteSpace(name) Then Continue For
            If dictionary IsNot Nothing AndAlso dictionary.Contains(name) Then Return dictionary(name)

            Dim property_ = source.GetType().GetProperty(name)
            If property_ IsNot Nothing Then Return property_.GetValue(source, Nothing)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Public counterpart of BuildCurrentDeviceIdentity that takes the connection and numbers
    ''' directly. Given the same inputs it produces the same hash.
    ''' </summary>
    Public Function BuildCurrentDeviceIdentityForMachine(connection As GreenTechConnection, crNo As String, taxNo As String) As String
        If connection Is Nothing Then Throw New InvalidOperationException("No DB connection")

        Dim identity = BuildCanonicalDeviceIdentityForMachine(connection, crNo, taxNo)
        Return ShortHash(identity, DeviceIdentityHashLength)
    End Function

    ''' <summary>
    ''' Calls connection.Database_Name without a null check, so the public callers check the
    ''' connection first.
    ''' </summary>
    Private Shared Function BuildCanonicalDeviceIdentityForMachine(connection As GreenTechConnection, crNo As String, taxNo As String) As String
        Return ZatcaDeviceIdentityBuilder.Build(
            ResolveDeviceReference(connection),
            If(connection.Database_Name, "").Trim(),
            Environment.MachineName,
            crNo,
            taxNo)
    End Function

    ''' <summary>
    ''' A stored profile value matches when, after trimming, it equals either the short hash or the
    ''' full canonical identity, using case-sensitive ordinal comparison. A null connection throws
    ''' through BuildCurrentDeviceIdentityForMachine.
    ''' </summary>
    Public Function IsCurrentDevice(profileDeviceIdentity As String, connection As GreenTechConnection, crNo As String, taxNo As String) As Boolean
        Dim shortIdentity = BuildCurrentDeviceIdentityForMachine(connection, crNo, taxNo)
        Dim canonicalIdentity = BuildCanonicalDeviceIdentityForMachine(connection, crNo, taxNo)
        Return String.Equals((If(profileDeviceIdentity, "")).Trim(), shortIdentity, StringComparison.Ordinal) _
            OrElse String.Equals((If(profileDeviceIdentity, "")).Trim(), canonicalIdentity, StringComparison.Ordinal)
    End Function


    Private Shared Function BuildCurrentClientId(defaults As DeviceRegistrationDefaults) As String
        Return ZatcaDeviceIdentityBuilder.BuildClientId(
            If(defaults Is Nothing, "", defaults.CommercialRegistrationNo),
            If(defaults Is Nothing, "", defaults.TaxRegistrationNo))
    End Function

    ''' <summary>
    ''' Normalises an API URL for display and editing. Trailing slashes go first, then a trailing
    ''' "/invoices" after the API path, then the "/api/v1/zatca" base. For example, a value ending
    ''' "/app/api/v1/zatca/invoices/" is reduced to the "/app" root, which the list below maps back
    ''' to the default.
    ''' </summary>
    Private Shared Function NormalizeApiBaseUrlForEditor(apiBaseUrl As String) As String
        Dim value = If(apiBaseUrl, "").Trim()
        If String.IsNullOrWhiteSpace(value) Then Return DefaultApiBaseUrl

        Dim normalized = value.TrimEnd("/"c)
        Dim currentSegment = "/api/v1/zatca/invoices"
        Dim currentBase = "/api/v1/zatca"
        If normalized.ToLowerInvariant().EndsWith(currentSegment, StringComparison.OrdinalIgnoreCase) Then
            normalized = normalized.Substring(0, normalized.Length - "/invoices".Length)
        End If
        If normalized.ToLowerInvariant().EndsWith(currentBase, StringComparison.OrdinalIgnoreCase) Then
            normalized = normalized.Substring(0, normalized.Length - currentBase.Length).TrimEnd("/"c)
        End If

        ' The comparison is case-insensitive, but a value outside this list is returned with its
        ' original casing and with the API suffix removed.
        Select Case normalized.ToLowerInvariant()
            Case "https://erp-platform.example",
                 "http://erp-platform.example",
                 "https://erp-platform.example/app",
                 "http://erp-platform.example/app",
                 "https://erp-platform.example/app/index.php",
                 "http://erp-platform.example/app/index.php",
                 "https://erp-platform.example/app/api/v1/zatca",
                 "http://erp-platform.example/app/api/v1/zatca",
                 "https://erp-platform.example/app/index.php/api/v1/zatca",
                 "http://erp-platform.example/app/index.php/api/v1/zatca",
                 DefaultApiBaseUrl,
                 "http://erp-platform.example/app/zatca-runtime.php"
                Return DefaultApiBaseUrl
        End Select

        Return normalized
    End Function

    ''' <summary>
    ''' Clamps the value into the control's Minimum..Maximum range before assigning it. With a range
    ''' of 5..300, an input of 1000 becomes 300 and 0 becomes 5.
    ''' </summary>
    Private Shared Sub SetNumericValue(control As MaxBootstrapWinFormsControls.usrBsNumericField, value As Integer)
        If value < control.Minimum Then value = Convert.ToInt32(control.Minimum)
        If value > control.Maximum Then value = Convert.ToInt32(control.Maximum)
        control.Value = value
    End Sub

    ''' <summary>
    ''' Badge precedence: an unchecked auto box wins over any lease data. After that come a missing
    ''' lease table, no owner or an expired lease, then an owner equal to this PC, and finally
    ''' another owner. The badge follows the checkbox as it is now, not the saved setting.
    ''' </summary>
    Private Sub RefreshAutoProcessingOwnerStatus()
        Try
            If _repository Is Nothing OrElse lblProcessingHint Is Nothing Then Return
            ' A missing checkbox is treated as enabled, so the lease status is read.
            If chkAuto IsNot Nothing AndAlso Not chkAuto.Checked Then
                ApplyAutoProcessingOwnerBadge(
                    "[AUTO OFF]",
                    "This PC will not run automatic ZATCA processing until Auto processing is enabled and saved.",
                    WarningBackColor,
                    WarningTextColor)
                Return
            End If

            Dim status = _repository.LoadAutoProcessingLeaseStatus(Nothing)
            If status Is Nothing OrElse Not status.TableExists Then
                ApplyAutoProcessingOwnerBadge(
                    "[SETUP NEEDED]",
                    "Run database upgrade before automatic processing failover.",
                    WarningBackColor,
                    WarningTextColor)
            ElseIf String.IsNullOrWhiteSpace(status.OwnerMachine) OrElse status.IsExpired Then
                ApplyAutoProcessingOwnerBadge(
                    "[NO OWNER]",
                    "Next enabled ZATCA service can claim processing.",
                    InfoBackColor,
                    InfoTextColor)
            Else
                Dim ownerMachine = FirstNonEmptyText(status.OwnerMachine, "-")
                ' The owner is compared with this PC's name without regard to case.
                If String.Equals(ownerMachine, Environment.MachineName, StringComparison.OrdinalIgnoreCase) Then
                    ApplyAutoProcessingOwnerBadge(
                        "[ACTIVE ON THIS PC]",
                        "PC: " & ownerMachine,
                        SuccessBackColor,
                        SuccessTextColor)
                Else
                    ApplyAutoProcessingOwnerBadge(
                        "[STANDBY]",
                        "Owner: " & ownerMachine,
                        WarningBackColor,
                        WarningTextColor)
                End If
            End If
        Catch
            ' Any repository or UI failure shows the unknown badge instead of propagating.
            ApplyAutoProcessingOwnerBadge(
                "[STATUS UNKNOWN]",
                "Automatic service owner status is unavailable.",
                DangerBackColor,
                DangerTextColor)
        End Try
    End Sub

    ''' <summary>
    ''' Joins status and detail on two lines, or shows the status alone when the detail is blank.
    ''' The accessible description gets the same text with line breaks turned into spaces.
    ''' </summary>
    Private Sub ApplyAutoProcessingOwnerBadge(statusText As String, detailText As String, backColor As Color, foreColor As Color)
        If lblProcessingHint Is Nothing Then Return

        Dim cleanStatus = (If(statusText, "")).Trim()
        Dim cleanDetail = (If(detailText, "")).Trim()
        lblProcessingHint.Text = If(String.IsNullOrWhiteSpace(cleanDetail), cleanStatus, cleanStatus & Environment.NewLine & cleanDetail)
        lblProcessingHint.BackColor = backColor
        lblProcessingHint.ForeColor = foreColor
        lblProcessingHint.Font = New Font("Segoe UI", 8.5!, FontStyle.Bold)
        lblProcessingHint.TextAlign = ContentAlignment.MiddleLeft
        lblProcessingHint.AccessibleName = "Automatic ZATCA service owner status"
        lblProcessingHint.AccessibleDescription = lblProcessingHint.Text.Replace(Environment.NewLine, " ")
    End Sub

    Private Sub SetStatus(message As String, isError As Boolean)
        lblStatus.Text = message
        lblStatus.ForeColor = If(isError, Color.Firebrick, Color.ForestGreen)
    End Sub

    Private Sub SetStatusWarning(message As String)
        lblStatus.Text = message
        lblStatus.ForeColor = WarningTextColor
    End Sub

    ''' <summary>
    ''' Order: the friendly text is shown in the status label, then logged together with the
    ''' exception, then shown in a message box.
    ''' </summary>
    Private Sub ShowSafeError(context As String, ex As Exception)
        Dim friendlyMessage = BuildUserFriendlyErrorMessage(context, ex)
        SetStatus(context & ": " & friendlyMessage, True)
        LogSettingsEvent(context & " | User message: " & friendlyMessage, EventLogEntryType.Error, ex)
        ShowProcessMessage(context, friendlyMessage, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Decision order matters. An empty message gets a generic text. A message that already reads
    ''' as plain text is returned as is, so later branches only ever see technical or over-long
    ''' messages. Next come timeouts, then maintenance contexts, then keyword matches. Any unmatched
    ''' message comes back unchanged, with a support reference appended.
    ''' </summary>
    Private Shared Function BuildUserFriendlyErrorMessage(context As String, ex As Exception) As String
        Dim rawMessage = If(ex Is Nothing, "", ex.Message)
        Dim safeMessage = NormalizeMessageText(ZatcaRedactor.Redact(rawMessage, 4000))
        Dim supportReference = ExtractSupportReference(safeMessage)

        If String.IsNullOrWhiteSpace(safeMessage) Then
            Return WithSupportReference("The operation could not be completed. Please try again. If the problem continues, contact support.", supportReference)
        End If

        Dim lowerMessage = safeMessage.ToLowerInvariant()
        Dim lowerContext = (If(context, "")).ToLowerInvariant()
        ' A context containing delete, reset or maintenance routes to the maintenance wording.
        ' "reset" is chosen over "delete", so the context "Reset and delete device" yields the
        ' action "reset".
        Dim contextRequest As Boolean = ((lowerContext.Contains("delete") OrElse lowerContext.Contains("reset")) OrElse lowerContext.Contains("maintenance"))
        Dim maintenanceAction As String = (If(lowerContext.Contains("reset"), "reset", If(lowerContext.Contains("delete"), "delete", "maintenance")))

        If IsAlreadyUserFriendlyMessage(safeMessage) Then
            Return WithSupportReference(safeMessage, supportReference)
        End If

        ' Even a TaskCanceledException lands here only when its message failed the plain-text test
        ' above.
        If TypeOf ex Is TaskCanceledException OrElse lowerMessage.Contains("task was canceled") OrElse lowerMessage.Contains("timed out") OrElse lowerMessage.Contains("timeout") Then
            Return WithSupportReference("The desktop app stopped waiting before the onboarding service replied. Production onboarding can take several minutes. Check the device status in Max Plus Platform. If the device is ready but this computer still shows no secret saved, reset the device and register again with a fresh FATOORA OTP.", supportReference)
        End If

        ' Maintenance messages that match none of these tests fall through to the general
        ' registration checks below.
        If contextRequest Then
            If lowerMessage.Contains("http 401") OrElse lowerMessage.Contains("unauthorized") Then
                Return WithSupportReference("The device " & maintenanceAction & " request was not authorized by the Max Plus maintenance service. Check the API URL and source access token, then try again.", supportReference)
            End If
            If lowerMessage.Contains("http 404") OrElse lowerMessage.Contains("not found") Then
                Return WithSupportReference("The Max Plus device " & maintenanceAction & " endpoint or device record could not be found. Check the API base URL, deployed platform routes, and device identity, then try again.", supportReference)
            End If
            If lowerMessage.Contains("http 500") OrElse lowerMessage.Contains("onboarding_exception") Then
                Return WithSupportReference("Device " & maintenanceAction & " could not be completed because the Max Plus maintenance service returned a technical error. Check the platform event log and retry after the route/device issue is fixed.", supportReference)
            End If
            If LooksLikeTechnicalApiMessage(safeMessage) Then
                Return WithSupportReference("Device " & maintenanceAction & " could not be completed because the Max Plus maintenance service returned a technical response. Check the device identity, source token ownership, and platform event log.", supportReference)
            End If
        End If

        If lowerMessage.Contains("compliance onboarding sample failed before production csid") OrElse (lowerMessage.Contains("production csid") AndAlso lowerMessage.Contains("compliance")) Then
            Return WithSupportReference("Production registration could not be completed by platform ZATCA standalone onboarding. Check the platform onboarding service, generate a fresh production FATOORA OTP, then send registration again.", supportReference)
        End If

        If lowerMessage.Contains("otp") AndAlso (lowerMessage.Contains("invalid") OrElse lowerMessage.Contains("expired") OrElse lowerMessage.Contains("wrong")) Then
            Return WithSupportReference("The FATOORA OTP is invalid or expired. Generate a new OTP from the selected FATOORA portal and send registration again.", supportReference)
        End If

        ' For example, the message "HTTP 401 {…}" starts with "http ", so it is not plain text. It
        ' contains no OTP wording, so it reaches this authorization branch.
        If lowerMessage.Contains("http 401") OrElse lowerMessage.Contains("unauthorized") Then
            Return WithSupportReference("The registration request was not authorized by the Max Plus onboarding service. Check the API URL and onboarding access token, then try again.", supportReference)
        End If

        If lowerMessage.Contains("http 404") OrElse lowerMessage.Contains("not found") Then
            Return WithSupportReference("The Max Plus onboarding service could not be found at the configured API URL. Check the API base URL and try again.", supportReference)
        End If

        If lowerMessage.Contains("http 500") OrElse lowerMessage.Contains("onboarding_exception") Then
            Return WithSupportReference("The Max Plus onboarding service could not complete the request. Please try again after a moment. If it happens again, contact support with the event log time.", supportReference)
        End If

        If lowerMessage.Contains("missing_required_field") Then
            Return WithSupportReference("Required registration information is missing. Complete all required ZATCA registration fields and send registration again.", supportReference)
        End If

        If lowerMessage.Contains("not_compliant") OrElse lowerMessage.Contains("zatca onboarding was rejected") OrElse lowerMessage.Contains("onboarding endpoint rejected registration") OrElse lowerMessage.Contains("standalone onboarding rejected registration") Then
            Return WithSupportReference("ZATCA rejected the standalone onboarding request. Check the VAT number, CR number, registered address, EGS serial number, invoice support type, and use a fresh FATOORA OTP, then send registration again.", supportReference)
        End If

        If LooksLikeTechnicalApiMessage(safeMessage) Then
            Return WithSupportReference("Device registration could not be completed because the onboarding service returned a technical error. Please check the registration data and try again. If it happens again, contact support with the event log time.", supportReference)
        End If

        Return WithSupportReference(safeMessage, supportReference)
    End Function

    ''' <summary>
    ''' Tries a "Support reference:" label first, then a JSON "request_id" field. The reference must
    ''' be 6 to 120 letters, digits or ". _ : -", so "req_12345" qualifies but "abc" does not.
    ''' </summary>
    Private Shared Function ExtractSupportReference(message As String) As String
        Dim text = If(message, "")
        If String.IsNullOrWhiteSpace(text) Then Return ""

        Dim match = Regex.Match(text, "Support reference:\s*([A-Za-z0-9._:-]{6,120})", RegexOptions.IgnoreCase)
        If Not match.Success Then
            match = Regex.Match(text, """request_id""\s*:\s*""([A-Za-z0-9._:-]{6,120})""", RegexOptions.IgnoreCase)
        End If
        If Not match.Success Then Return ""

        Dim reference = match.Groups(1).Value.Trim()
        If Not Regex.IsMatch(reference, "^[A-Za-z0-9._:-]{6,120}$") Then Return ""
        Return reference
    End Function

    ''' <summary>
    ''' The reference is fed back through ExtractSupportReference, so a blank or malformed value is
    ''' dropped. Nothing is appended when the message already names a support reference. For
    ''' example, "Try again." with "abc123" gives "Try again. Support reference: abc123."
    ''' </summary>
    Private Shared Function WithSupportReference(message As String, supportReference As String) As String
        Dim cleanMessage = (If(message, "")).Trim()
        Dim reference = ExtractSupportReference("Support reference: " & supportReference)
        If String.IsNullOrWhiteSpace(reference) Then Return cleanMessage
        If cleanMessage.IndexOf("Support reference:", StringComparison.OrdinalIgnoreCase) >= 0 Then Return cleanMessage
        Return cleanMessage.TrimEnd("."c, " "c, ChrW(9), ChrW(13), ChrW(10)) & ". Support reference: " & reference & "."
    End Function

    ''' <summary>
    ''' Plain text means: it does not start with "http ", contains no braces, quoted success field,
    ''' requestid or dispositionmessage, and is at most 350 characters after whitespace is
    ''' collapsed.
    ''' </summary>
    Private Shared Function IsAlreadyUserFriendlyMessage(message As String) As Boolean
        Dim cleanMessage = NormalizeMessageText(message)
        If String.IsNullOrWhiteSpace(cleanMessage) Then Return False

        Dim lowerMessage = cleanMessage.ToLowerInvariant()
        If lowerMessage.StartsWith("http ", StringComparison.OrdinalIgnoreCase) Then Return False
        If lowerMessage.Contains("{") OrElse lowerMessage.Contains("}") OrElse lowerMessage.Contains("""success""") Then Return False
        If lowerMessage.Contains("requestid") OrElse lowerMessage.Contains("dispositionmessage") Then Return False
        Return cleanMessage.Length <= 350
    End Function

    ''' <summary>
    ''' Flags the same markers that the plain-text test rejects, plus "csid", but has no length
    ''' limit. A long message with no markers is therefore neither plain nor technical, and it falls
    ''' through unchanged.
    ''' </summary>
    Private Shared Function LooksLikeTechnicalApiMessage(message As String) As Boolean
        Dim cleanMessage = NormalizeMessageText(message)
        If String.IsNullOrWhiteSpace(cleanMessage) Then Return False

        Dim lowerMessage = cleanMessage.ToLowerInvariant()
        Return lowerMessage.StartsWith("http ", StringComparison.OrdinalIgnoreCase) OrElse
               lowerMessage.Contains("{") OrElse
               lowerMessage.Contains("}") OrElse
               lowerMessage.Contains("""success""") OrElse
               lowerMessage.Contains("requestid") OrElse
               lowerMessage.Contains("dispositionmessage") OrElse
               lowerMessage.Contains("csid")
    End Function

    ''' <summary>
    ''' Collapses every whitespace run, including line breaks, into a single space, so length checks
    ''' and keyword matches work on one line.
    ''' </summary>
    Private Shared Function NormalizeMessageText(message As String) As String
        Dim cleanMessage = (If(message, "")).Trim()
        If cleanMessage = "" Then Return ""
        cleanMessage = Regex.Replace(cleanMessage, "\s+", " ")
        Return cleanMessage.Trim()
    End Function

    Private Sub ShowProcessSuccess(title As String, message As String)
        ShowProcessMessage(title, message, MessageBoxIcon.Information)
    End Sub

    Private Sub ShowProcessInfo(title As String, message As String)
        ShowProcessMessage(title, message, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' The text is redacted again here, so even direct callers never show an unredacted message. A
    ''' blank title falls back to the product caption.
    ''' </summary>
    Private Sub ShowProcessMessage(title As String, message As String, icon As MessageBoxIcon)
        MessageBox.Show(ZatcaRedactor.Redact(If(message, ""), 4000), If(String.IsNullOrWhiteSpace(title), "Max Plus ZATCA", title), MessageBoxButtons.OK, icon)
    End Sub

    ''' <summary>
    ''' The event message and the exception message are redacted separately, and the exception's
    ''' type name is appended. The fallback text applies only when both end up blank. The form's
    ''' full type name is used as the event source.
    ''' </summary>
    Private Shared Sub LogSettingsEvent(message As String, Optional entryType As EventLogEntryType = EventLogEntryType.Information, Optional ex As Exception = Nothing)
        Try
            Dim cleanMessage = ZatcaRedactor.Redact(If(message, ""), 4000)
            If ex IsNot Nothing Then
                cleanMessage &= " | " & ex.GetType().Name & ": " & ZatcaRedactor.Redact(ex.Message, 4000)
            End If
            If String.IsNullOrWhiteSpace(cleanMessage) Then cleanMessage = "Max Plus ZATCA settings event."

            Dim fullName = GetType(frm_maxplus_zatca_settings).FullName
            GreenTechEventViewer.GreenTechEvent.Message(
                cleanMessage,
                entryType,
                fullName)
        Catch
            ' Logging must never hide the original onboarding result.
        End Try
    End Sub

End Class
