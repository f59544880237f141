' Validates Company Master seller data and the form's onboarding fields, then builds the request
' that registers this device with the ZATCA platform. BuildRegistrationRequest calls the
' normalizers in a fixed order and writes each normalized value back into its editor control. Any
' invalid value throws InvalidOperationException, so a failed attempt can leave the earlier fields
' already rewritten. The national-address helpers produce both short field names and detailed
' instructions for warnings, and the EGS serial helpers turn three editor parts into a
' "1-…|2-…|3-…" string and back. The client-id helpers keep a platform-issued "zc_" identifier and
' otherwise recompute the onboarding id.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports MaxPlusZatca.Core

Partial Public Class frm_maxplus_zatca_settings
    Inherits MyFrmStyle

    ''' <summary>
    ''' Describes the incomplete company-master national address values problem and exactly where to fix it.
    ''' </summary>
    Private Shared Function BuildNationalAddressWarningDetails(defaults As DeviceRegistrationDefaults) As String
        ' An empty detail list means every required address field passed, so callers get an empty
        ' string and can treat it as "no warning".
        Dim missingFields = BuildNationalAddressMissingFieldDetails(defaults)
        If missingFields.Count = 0 Then
            Return ""
        End If

        ' The message is a heading, a blank line, one "- " bullet per problem, and a closing
        ' instruction.
        Dim sb As New StringBuilder()
        sb.AppendLine("Company Master national address is incomplete.")
        sb.AppendLine()
        sb.AppendLine("Missing or invalid required ZATCA seller address fields:")

        For Each item In missingFields
            sb.AppendLine("- " & item)
        Next

        sb.AppendLine()
        sb.AppendLine("Fix these values in Company Master, refresh this screen, then register again.")
        ' Trim drops the trailing newline added by the last AppendLine, so the text ends on the
        ' instruction sentence.
        Return sb.ToString().Trim()
    End Function

    ''' <summary>
    ''' Provides the compact field list shared by warning dialogs and error prevention.
    ''' </summary>
    Private Shared Function BuildNationalAddressMissingFieldSummary(defaults As DeviceRegistrationDefaults) As String
        ' Reuses the same checks as the detailed list, but joins only the short names. For
        ' example, a missing street and district give "street name, district".
        Dim fields = BuildNationalAddressMissingFieldNames(defaults)
        If fields.Count = 0 Then
            Return ""
        End If

        ' Returns an empty string when nothing is missing, so callers can test the summary with
        ' IsNullOrWhiteSpace.
        Return String.Join(", ", fields.ToArray())
    End Function

    ''' <summary>
    ''' Builds short field names for compact checks and messages.
    ''' </summary>
    Private Shared Function BuildNationalAddressMissingFieldNames(defaults As DeviceRegistrationDefaults) As List(Of String)
        ' The checks and their order must match BuildNationalAddressMissingFieldDetails, so the
        ' compact and detailed messages always name the same fields.
        Dim result As New List(Of String)()

        ' When no defaults are loaded, that single entry replaces all field checks.
        If defaults Is Nothing Then
            result.Add("seller defaults")
            Return result
        End If

        ' Either the English or the Arabic value satisfies street, city and district, because
        ' FirstNonEmptyText takes the first non-blank one.
        If String.IsNullOrWhiteSpace(FirstNonEmptyText(defaults.StreetNameEn, defaults.StreetNameAr)) Then
            result.Add("street name")
        End If
        ' The building number must be exactly four digits after trimming. " 1234 " passes, while
        ' "123" and "12A4" are listed as missing.
        If Not IsFixedDigitText(defaults.BuildingNumber, 4) Then
            result.Add("building number")
        End If
        ' Postal code is checked only for presence; its format is not tested here.
        If String.IsNullOrWhiteSpace(FirstNonEmptyText(defaults.PostalCode)) Then
            result.Add("postal code")
        End If
        If String.IsNullOrWhiteSpace(FirstNonEmptyText(defaults.City, defaults.CityAr)) Then
            result.Add("city")
        End If
        If String.IsNullOrWhiteSpace(FirstNonEmptyText(defaults.District, defaults.DistrictAr)) Then
            result.Add("district")
        End If
        If String.IsNullOrWhiteSpace(FirstNonEmptyText(defaults.CountryCode, "SA")) Then
            result.Add("country code")
        End If

        Return result
    End Function

    ''' <summary>
    ''' Verifies the missing national address fields and includes the target master field for each problem.
    ''' </summary>
    Private Shared Function BuildNationalAddressMissingFieldDetails(defaults As DeviceRegistrationDefaults) As List(Of String)
        ' Each entry names the ZATCA field code and the Company Master columns to fill in, in the
        ' same order as the short-name list.
        Dim result As New List(Of String)()
        If defaults Is Nothing Then
            result.Add("Seller defaults: Company Master values could not be loaded.")
            Return result
        End If

        If String.IsNullOrWhiteSpace(FirstNonEmptyText(defaults.StreetNameEn, defaults.StreetNameAr)) Then
            result.Add("Street name (BT-35): fill Company Master en_address or ar_address.")
        End If
        If Not IsFixedDigitText(defaults.BuildingNumber, 4) Then
            result.Add("Building number (KSA-17): fill a 4-digit value in building_number / BUILDING_NUMBER / BUILDING_NO / BLDG_NO.")
        End If
        If String.IsNullOrWhiteSpace(FirstNonEmptyText(defaults.PostalCode)) Then
            result.Add("Postal code (BT-38): fill postal_code / POSTAL_CODE / ZIP_CODE / ZIP.")
        End If
        If String.IsNullOrWhiteSpace(FirstNonEmptyText(defaults.City, defaults.CityAr)) Then
            result.Add("City (BT-37): fill Company Master CITY or matching sysCityMaster city name.")
        End If
        If String.IsNullOrWhiteSpace(FirstNonEmptyText(defaults.District, defaults.DistrictAr)) Then
            result.Add("District (KSA-3): fill district / DISTRICT / DISTRICT_NAME or district_ar / DISTRICT_AR / AR_DISTRICT.")
        End If
        If String.IsNullOrWhiteSpace(FirstNonEmptyText(defaults.CountryCode, "SA")) Then
            result.Add("Country code (BT-40): fill Company Master COUNTRY with SA.")
        End If

        Return result
    End Function

    ''' <summary>
    ''' Confirms that a text value contains exactly the number of digits required by the ZATCA address fields.
    ''' </summary>
    Private Shared Function IsFixedDigitText(value As String, requiredLength As Integer) As Boolean
        ' A null value becomes "", so it fails any positive requiredLength instead of throwing.
        Dim normalized As String = If(value, "").Trim()

        ' Char.IsDigit accepts any Unicode decimal digit, so Arabic-Indic digits also pass this
        ' check.
        Return normalized.Length = requiredLength AndAlso normalized.All(AddressOf Char.IsDigit)
    End Function

    ''' <summary>
    ''' Reads a public seller default by property name so optional defaults do not break service builds.
    ''' </summary>
    Private Shared Function ReadDefaultProperty(defaults As DeviceRegistrationDefaults, propertyName As String) As String
        ' Returns "" for a missing object or blank name, so callers can treat an absent default
        ' the same as an empty one.
        If defaults Is Nothing OrElse String.IsNullOrWhiteSpace(propertyName) Then
            Return ""
        End If

        Try
            ' Reflection finds the property only by its exact public name. If the defaults type
            ' lacks that property, the result is "" instead of a compile-time dependency.
            Dim prop = defaults.GetType().GetProperty(propertyName)
            If prop Is Nothing Then
                Return ""
            End If

            ' A present property holding Nothing also yields "".
            Dim value = prop.GetValue(defaults, Nothing)
            If value Is Nothing Then
                Return ""
            End If

            Return Convert.ToString(value).Trim()
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Adds one normalized seller field to a summary.
    ''' </summary>
    Private Shared Sub AddSummaryPart(parts As List(Of String), caption As String, value As String)
        ' Blank values are skipped entirely, so a summary never shows a caption without data.
        Dim normalized As String = If(value, "").Trim()
        If String.IsNullOrWhiteSpace(normalized) Then
            Return
        End If

        ' The result has the form "caption value", joined by one space.
        parts.Add(caption & " " & normalized)
    End Sub

    ''' <summary>
    ''' Chooses the current company legal name so branch subsidiaries still use the latest Company Master value.
    ''' </summary>
    Private Shared Function ResolveCompanyProfileName(defaults As DeviceRegistrationDefaults, fallback As String) As String
        ' The legal name takes priority over the caller's fallback. The English name is preferred,
        ' then the Arabic name.
        Dim legalName As String = ""
        If defaults IsNot Nothing Then
            legalName = FirstNonEmptyText(defaults.LegalNameEn, defaults.LegalNameAr)
        End If

        ' The priority is legal name, then the fallback text, then DefaultProfileName. The winner
        ' is then cleaned and capped by NormalizeProfileName.
        Return NormalizeProfileName(FirstNonEmptyText(legalName, fallback, DefaultProfileName))
    End Function

    ''' <summary>
    ''' Collapses repeated spaces and cleans characters that create confusing ZATCA configuration names.
    ''' </summary>
    Private Shared Function NormalizeProfileName(value As String) As String
        Dim result As String = If(value, "").Trim()
        ' Line breaks and semicolons become spaces before the space-collapsing loop, so "A;;B"
        ' ends as "A B".
        result = Regex.Replace(result, "[\r\n;]", " ")
        ' The loop repeats until no double space remains, because a single Replace pass can leave
        ' pairs behind in longer runs.
        While result.Contains("  ")
            result = result.Replace("  ", " ")
        End While

        ' The name is capped at 100 characters after cleaning.
        If result.Length > 100 Then
            result = result.Substring(0, 100)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Returns a short display label without hiding whether the value is present.
    ''' </summary>
    Private Shared Function ShortLabel(value As String, maxLength As Integer) As String
        ' Blank or null input shows "-", so an empty value stays visibly distinct from a shortened
        ' one.
        Dim text As String = If(value, "").Trim()
        If String.IsNullOrWhiteSpace(text) Then
            Return "-"
        End If

        ' A maxLength below 4 cannot fit any text plus "...", so the full text is returned
        ' unshortened.
        If maxLength < 4 OrElse text.Length <= maxLength Then
            Return text
        End If

        ' For maxLength 10, "Registration" (12 characters) becomes "Registr" plus "...", which is
        ' exactly 10 characters.
        Return text.Substring(0, maxLength - 3) & "..."
    End Function

    ''' <summary>
    ''' Returns the first non-empty string from a small priority list.
    ''' </summary>
    Private Shared Function FirstNonEmptyText(ParamArray values() As String) As String
        ' Values are tried in argument order, so callers list their preferred source first. The
        ' returned value is trimmed.
        For Each item In values
            If Not String.IsNullOrWhiteSpace(item) Then
                Return item.Trim()
            End If
        Next

        ' When every value is null or whitespace, the result is "" and never Nothing.
        Return ""
    End Function

    ''' <summary>
    ''' Runs whenever the registration mode, active/auto/HTTP flags, base URL or secret mask change,
    ''' so the OTP field and status badges always reflect the current settings.
    ''' </summary>
    Private Sub SettingsStateChanged(sender As Object, e As EventArgs) Handles _
        cmbRegistrationMode.SelectedIndexChanged,
        chkActive.CheckedChanged,
        chkAuto.CheckedChanged,
        chkAllowHttp.CheckedChanged,
        txtBaseUrl.TextChanged,
        lblSecretMask.TextChanged

        ' OTP is only needed at the moment of real registration with the ZATCA platform.
        ' In the other modes the field stays disabled so accidental 000000/expired OTPs cannot block saving a profile.
        Dim otpNeeded As Boolean = String.Equals(Convert.ToString(cmbRegistrationMode.ComboBoxControl.SelectedItem), "save_and_register", StringComparison.OrdinalIgnoreCase)
        ' Only the "save_and_register" mode, compared case-insensitively, enables the OTP box;
        ' every other mode or an empty selection disables it.
        txtOtp.Enabled = otpNeeded
        ' The darker text colour marks the OTP as required; the muted colour matches the disabled
        ' state.
        txtOtp.TextBoxControl.ForeColor = If(otpNeeded, Color.FromArgb(36, 59, 83), MutedTextColor)
        UpdateStatusBadges()
    End Sub

    Private Function BuildRegistrationRequest(defaults As DeviceRegistrationDefaults, deviceParts As DeviceIdentityParts, apiBaseUrl As String, deviceIdentity As String, clientId As String) As DeviceRegistrationRequest
        ' An empty mode selection falls back to "save_and_register", which makes the OTP checks
        ' below mandatory.
        Dim registrationMode As String = Convert.ToString(cmbRegistrationMode.ComboBoxControl.SelectedItem)
        If String.IsNullOrWhiteSpace(registrationMode) Then
            registrationMode = "save_and_register"
        End If

        ' The environment is normalized first because the OTP placeholder rule and the
        ' serial-number rules depend on it.
        Dim selectedEnvironment As String = NormalizeZatcaEnvironment(SelectedEnvironmentValue())
        Dim otpValue As String = txtOtp.Text.Trim()
        ' This check uses the raw text box, so an OTP of only spaces is rejected here with the
        ' "required" message.
        If String.Equals(registrationMode, "save_and_register", StringComparison.OrdinalIgnoreCase) AndAlso String.IsNullOrWhiteSpace(txtOtp.Text) Then
            Throw New InvalidOperationException("Fatoora OTP is required for save_and_register.")
        End If

        ' Save and register requires a six-digit OTP generated from the selected environment's FATOORA portal.
        If String.Equals(registrationMode, "save_and_register", StringComparison.OrdinalIgnoreCase) AndAlso
           (otpValue.Length <> 6 OrElse
            Not otpValue.All(AddressOf Char.IsDigit)) Then
            ' The OTP must be exactly six ASCII-or-Unicode decimal digits. "12345" and "12a456"
            ' both fail here.
            Throw New InvalidOperationException("Save and register requires the current numeric OTP from the selected FATOORA portal.")
        End If

        ' An OTP made of one repeated digit is a placeholder; only 000000 on the developer portal is let through.
        If String.Equals(registrationMode, "save_and_register", StringComparison.OrdinalIgnoreCase) AndAlso
           otpValue.All(Function(ch) ch = otpValue(0)) AndAlso
           (Not String.Equals(selectedEnvironment, "developerPortal", StringComparison.OrdinalIgnoreCase) OrElse
            Not String.Equals(otpValue, "000000", StringComparison.Ordinal)) Then
            Throw New InvalidOperationException("FATOORA OTP cannot be a placeholder value such as 000000. Generate a fresh OTP from the selected FATOORA portal.")
        End If

        ' The resolved profile name is written back to the text box so the form shows exactly what
        ' is sent.
        Dim profileName As String = ResolveCompanyProfileName(defaults, txtProfileName.Text)
        txtProfileName.Text = profileName

        ' A configured UUID wins; otherwise a stable UUID is derived from the device and company
        ' identity. The result is shown on the form.
        Dim egsUnitUuid As String = ResolveEgsUnitUuidForRegistration(defaults, deviceIdentity)
        SetEgsUnitUuidDisplay(egsUnitUuid)

        ' A blank device name, or one still equal to DefaultProfileName, is replaced by the
        ' profile name.
        Dim deviceName As String = If(String.IsNullOrWhiteSpace(txtDeviceName.Text), profileName, txtDeviceName.Text.Trim())
        If String.Equals(deviceName, DefaultProfileName, StringComparison.OrdinalIgnoreCase) Then
            deviceName = profileName
        End If
        txtDeviceName.Text = deviceName

        ' The common name comes from Company Master, then the text box, then the device name. It
        ' is sanitized, limited to 120 characters, and throws if empty.
        Dim onboardingCommonName As String = NormalizeRequiredCsrText(FirstNonEmptyText(If(defaults Is Nothing, "", defaults.CommonName), txtCommonName.Text, deviceName), "Common name", 120)
        SetReadOnlyCompanyValue(txtCommonName, lblCommonNameDisplay, "Common name *", onboardingCommonName)

        ' Blank email input is replaced by a default address and validated; the normalized value
        ' is written back to the form.
        Dim onboardingEmail As String = NormalizeOnboardingEmail(txtOnboardingEmail.Text)
        txtOnboardingEmail.Text = onboardingEmail

        ' The editor's serial parts must be filled before the serial is built. Otherwise blank
        ' parts would fall back to the ANY default.
        EnsureEgsSerialDefaultsForEditor(clientId)
        ' Building the serial can throw for unsupported characters, for a partly filled set of
        ' parts, or for the ANY serial in production.
        Dim egsSerialNumber As String = BuildEgsSerialNumberForRegistration(selectedEnvironment)
        ' Splitting the built serial back into the editor shows normalizations such as whitespace
        ' turned into hyphens or parts truncated to 48 characters.
        SetEgsSerialPartsForEditor(egsSerialNumber)

        ' Re-selecting the normalized code keeps the dropdown consistent with the value sent,
        ' falling back to the first item if no match exists.
        Dim onboardingInvoiceType As String = SelectedOnboardingInvoiceTypeCode()
        SetOnboardingInvoiceTypeSelection(onboardingInvoiceType)

        ' The registered address is validated and shown, but it is not submitted with the request.
        Dim registeredAddress As String = NormalizeRequiredCsrText(FirstNonEmptyText(If(defaults Is Nothing, "", defaults.RegisteredAddress), txtRegisteredAddress.Text), "Registered address", 220)
        SetReadOnlyCompanyValue(txtRegisteredAddress, lblRegisteredAddressDisplay, "Registered address *", registeredAddress)

        ' Business category is required and is capped at 120 characters after CSR sanitizing.
        Dim businessCategory As String = NormalizeRequiredCsrText(txtBusinessCategory.Text, "Business category", 120)
        ' The VAT number comes only from Company Master, not from a form field, and must pass the
        ' 15-digit rule before the request is built.
        Dim sellerVatNumber As String = NormalizeRequiredZatcaVatNumber(If(defaults Is Nothing, "", defaults.TaxRegistrationNo))
        Dim productionConfirmation As String = ProductionConfirmationForRegistration(selectedEnvironment, registrationMode, sellerVatNumber)

        ' The organization unit is always "Main Branch"; the form only displays it.
        Dim organizationUnitName As String = "Main Branch"
        SetReadOnlyCompanyValue(txtOrganizationUnitName, lblOrganizationUnitNameDisplay, "Organization unit", organizationUnitName)

        ' An empty device-type selection defaults to "pos".
        Dim deviceType As String = Convert.ToString(cmbDeviceType.ComboBoxControl.SelectedItem)
        If String.IsNullOrWhiteSpace(deviceType) Then
            deviceType = "pos"
        End If

        ' The address fields are copied raw from the defaults; only the country code falls back to
        ' "SA". The account type is always "standalone", and the client name reuses the profile
        ' name.
        Return New DeviceRegistrationRequest With {
            .ApiBaseUrl = apiBaseUrl,
            .SourceToken = txtSourceToken.Text.Trim(),
            .AllowDeveloperHttp = chkAllowHttp.Checked,
            .RequestTimeoutSeconds = RegistrationRequestTimeoutSeconds(registrationMode, selectedEnvironment),
            .ProfileName = profileName,
            .LegalNameEn = If(String.IsNullOrWhiteSpace(defaults.LegalNameEn), profileName, defaults.LegalNameEn),
            .LegalNameAr = defaults.LegalNameAr,
            .TaxRegistrationNo = sellerVatNumber,
            .CommercialRegistrationNo = defaults.CommercialRegistrationNo,
            .CountryCode = FirstNonEmptyText(If(defaults Is Nothing, "", defaults.CountryCode), "SA"),
            .StreetNameEn = If(defaults Is Nothing, "", defaults.StreetNameEn),
            .StreetNameAr = If(defaults Is Nothing, "", defaults.StreetNameAr),
            .City = If(defaults Is Nothing, "", defaults.City),
            .CityAr = If(defaults Is Nothing, "", defaults.CityAr),
            .BuildingNumber = If(defaults Is Nothing, "", defaults.BuildingNumber),
            .AdditionalNumber = If(defaults Is Nothing, "", defaults.AdditionalNumber),
            .PostalCode = If(defaults Is Nothing, "", defaults.PostalCode),
            .District = If(defaults Is Nothing, "", defaults.District),
            .DistrictAr = If(defaults Is Nothing, "", defaults.DistrictAr),
            .AdditionalStreetName = If(defaults Is Nothing, "", defaults.AdditionalStreetName),
            .AccountType = "standalone",
            .DeviceReference = deviceParts.DeviceReference,
            .DatabaseName = deviceParts.DatabaseName,
            .PcName = deviceParts.PcName,
            .DeviceIdentityId = deviceIdentity,
            .ClientId = clientId,
            .DeviceName = deviceName,
            .DeviceType = deviceType,
            .ZatcaEnvironment = selectedEnvironment,
            .ClientName = profileName,
            .RegistrationMode = registrationMode,
            .ConfirmProduction = productionConfirmation,
            .Otp = otpValue,
            .EgsUnitUuid = egsUnitUuid,
            .EgsSerialNumber = egsSerialNumber,
            .OnboardingCommonName = onboardingCommonName,
            .OnboardingEmail = onboardingEmail,
            .OnboardingInvoiceType = onboardingInvoiceType,
            .RegisteredAddress = "",
            .BusinessCategory = businessCategory,
            .OrganizationUnitName = organizationUnitName,
            .IpAllowlist = txtIpAllowlist.Text.Trim()
        }
    End Function

    ''' <summary>
    ''' Returns the Company Master EGS UUID when one is set, reading it by reflection so defaults
    ''' without that property still work.
    ''' </summary>
    Private Shared Function ResolveEgsUnitUuidForRegistration(defaults As DeviceRegistrationDefaults, deviceIdentity As String) As String
        ' A configured but malformed UUID throws here instead of silently falling back to a
        ' generated one.
        Dim configuredUuid As String = NormalizeEgsUnitUuidForRegistration(If(defaults Is Nothing, "", ReadDefaultProperty(defaults, "EgsUnitUuid")))
        If Not String.IsNullOrWhiteSpace(configuredUuid) Then
            Return configuredUuid
        End If

        ' The seed is the first non-blank value among device identity, VAT number, commercial
        ' registration, machine name and DefaultProfileName.
        Dim seed As String = FirstNonEmptyText(
            deviceIdentity,
            If(defaults Is Nothing, "", defaults.TaxRegistrationNo),
            If(defaults Is Nothing, "", defaults.CommercialRegistrationNo),
            Environment.MachineName,
            DefaultProfileName)

        ' The fixed prefix separates this hash space from other uses of the same seed text. The
        ' same seed always yields the same UUID.
        Return DeterministicGuidFromText("MaxPlusZatca.EgsUnit|" & seed)
    End Function

    ''' <summary>
    ''' Hashes the text with SHA-256 and shapes the first 16 bytes into a UUID, so equal input
    ''' always gives an equal UUID.
    ''' </summary>
    Private Shared Function DeterministicGuidFromText(value As String) As String
        Dim seed As String = If(value, "").Trim()
        If String.IsNullOrWhiteSpace(seed) Then
            seed = DefaultProfileName
        End If

        ' The Using block disposes the hash object after the single ComputeHash call.
        Using sha As SHA256 = SHA256.Create()
            Dim hash As Byte() = sha.ComputeHash(Encoding.UTF8.GetBytes(seed))
            Dim guidBytes As Byte() = New Byte(15) {}
            ' Only the first 16 of the 32 hash bytes are used.
            Array.Copy(hash, guidBytes, guidBytes.Length)

            ' RFC 4122 version-5 style bits. The value is deterministic, so it remains stable
            ' when the same company/device identity is re-registered.
            guidBytes(7) = CByte((guidBytes(7) And &HF) Or &H50)
            ' .NET's Guid(Byte()) constructor stores the third group little-endian, so byte 7 is
            ' that group's high byte and the version nibble 5 appears as its first hex digit. Byte
            ' 8 starts the fourth group, so it begins with 8, 9, a or b.
            guidBytes(8) = CByte((guidBytes(8) And &H3F) Or &H80)
            ' The "D" format gives the hyphenated 8-4-4-4-12 form, lower-cased to match the
            ' configured-value normalizer.
            Return New Guid(guidBytes).ToString("D").ToLowerInvariant()
        End Using
    End Function

    ''' <summary>
    ''' Blank input means "not configured" and returns "", which lets the caller generate a
    ''' deterministic UUID instead.
    ''' </summary>
    Private Shared Function NormalizeEgsUnitUuidForRegistration(value As String) As String
        Dim normalized As String = If(value, "").Trim().ToLowerInvariant()
        If String.IsNullOrWhiteSpace(normalized) Then
            Return ""
        End If

        Dim parsed As Guid
        ' TryParseExact with "D" accepts only the hyphenated form without braces. "{…}" or a
        ' 32-digit run without hyphens is rejected.
        If Not Guid.TryParseExact(normalized, "D", parsed) Then
            Throw New InvalidOperationException("EGS Unit UUID must use the official UUID format: 8-4-4-4-12 hexadecimal characters, for example 550e8400-e29b-41d4-a716-446655440000.")
        End If

        ' The value is re-emitted from the parsed Guid so the stored text is canonical lower-case.
        Return parsed.ToString("D").ToLowerInvariant()
    End Function

    ''' <summary>
    ''' Validates the complete serial string; blank input uses the default serial before validation.
    ''' </summary>
    Private Shared Function NormalizeEgsSerialNumberForRegistration(value As String, environment As String) As String
        Dim serial As String = If(value, "").Trim()
        If String.IsNullOrWhiteSpace(serial) Then
            serial = DefaultEgsSerialNumberForEnvironment(environment)
        End If
        ' Only the canonical OpenSSL-safe pipe structure is accepted here.
        If Not Regex.IsMatch(serial, "^1-[A-Za-z0-9._:/-]{1,48}\|2-[A-Za-z0-9._:/-]{1,48}\|3-[A-Za-z0-9._:/-]{1,48}$") Then
            ' The pattern requires exactly three parts prefixed "1-", "2-" and "3-" and separated
            ' by "|". Each part holds 1 to 48 of the allowed characters, so "1-A|2-B" or a part
            ' with a space fails.
            Throw New InvalidOperationException("EGS Serial Number must use OpenSSL-safe values for Manufacturer, Model/Version, and Serial Number. Allowed characters are letters, numbers, dot, underscore, colon, slash, and hyphen.")
        End If

        ' The comparison is case-insensitive, so "1-any|2-any|3-any" is also rejected in
        ' production.
        If String.Equals(environment, "production", StringComparison.OrdinalIgnoreCase) AndAlso
           String.Equals(serial, "1-ANY|2-ANY|3-ANY", StringComparison.OrdinalIgnoreCase) Then
            Throw New InvalidOperationException("Production EGS Serial Number cannot use 1-ANY|2-ANY|3-ANY. Use the real solution unit serial, for example 1-MaxPlus|2-POS2026|3-POS001.")
        End If

        Return serial
    End Function

    ''' <summary>
    ''' Returns the same fixed serial whatever environment is passed.
    ''' </summary>
    Private Shared Function DefaultEgsSerialNumberForEnvironment(environment As String) As String
        Return "1-ANY|2-ANY|3-ANY"
    End Function


    ''' <summary>
    ''' Any failure while computing the client id leaves it empty, and EgsSerialPartFromClientId
    ''' then substitutes DefaultEgsManufacturer for the third part.
    ''' </summary>
    Private Shared Function DefaultEgsSerialNumberForEditor(defaults As DeviceRegistrationDefaults) As String
        Dim clientId As String = ""
        Try
            clientId = BuildCurrentClientId(defaults)
        Catch
            clientId = ""
        End Try

        ' The editor default uses fixed manufacturer and model parts and derives the serial part
        ' from the client id.
        Return "1-MaxPlus|2-POS2026|3-" & EgsSerialPartFromClientId(clientId)
    End Function


    ''' <summary>
    ''' Same as the defaults-based overload, but it takes an already-known client id and so cannot
    ''' fail on lookup.
    ''' </summary>
    Private Shared Function DefaultEgsSerialNumberForEditor(clientId As String) As String
        Return "1-MaxPlus|2-POS2026|3-" & EgsSerialPartFromClientId(clientId)
    End Function

    ''' <summary>
    ''' Fills only parts that are blank or "ANY", so values the user typed are never overwritten.
    ''' </summary>
    Private Sub EnsureEgsSerialDefaultsForEditor(clientId As String)
        ' Empty parts are common for newly-created profiles. Auto-fill only the serial segments
        ' so the generated EGS Serial Number is immediately useful and OpenSSL-safe.
        ' Do not overwrite meaningful user values.
        If IsEmptyOrAnyEgsSerialPart(txtEgsSerialManufacturer.Text) Then txtEgsSerialManufacturer.Text = DefaultEgsManufacturer
        If IsEmptyOrAnyEgsSerialPart(txtEgsSerialModel.Text) Then txtEgsSerialModel.Text = DefaultEgsModelVersion
        ' The device-serial part is derived from the client id, which differs per registration,
        ' while the first two parts use fixed defaults.
        If IsEmptyOrAnyEgsSerialPart(txtEgsSerialDeviceSerial.Text) Then txtEgsSerialDeviceSerial.Text = EgsSerialPartFromClientId(clientId)
    End Sub

    Private Shared Function IsEmptyOrAnyEgsSerialPart(value As String) As Boolean
        ' Legacy records may contain ANY from earlier builds. Treat it the same as blank so the
        ' editor converges new registrations to the stable OpenSSL-safe serial format.
        Dim normalized As String = If(value, "").Trim()
        ' The comparison ignores case and surrounding spaces, so " any " counts as empty too.
        Return String.IsNullOrWhiteSpace(normalized) OrElse String.Equals(normalized, "ANY", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Turns an arbitrary client id into one serial part made only of the allowed characters, at
    ''' most 48 long.
    ''' </summary>
    Private Shared Function EgsSerialPartFromClientId(clientId As String) As String
        Dim value As String = If(clientId, "").Trim()
        If String.IsNullOrWhiteSpace(value) Then
            value = DefaultEgsManufacturer
        End If

        ' Each run of whitespace becomes one hyphen before other characters are mapped.
        value = Regex.Replace(value, "\s+", "-")
        ' Every other unsupported character becomes a hyphen. For example, "ab c@1" becomes
        ' "ab-c-1".
        value = Regex.Replace(value, "[^A-Za-z0-9._:/-]", "-")
        ' Hyphen runs collapse to one, and leading or trailing hyphens are removed, so "--x--"
        ' becomes "x".
        value = Regex.Replace(value, "-{2,}", "-").Trim("-"c)

        ' An id made only of unsupported characters cleans down to empty, so the default
        ' manufacturer text is used instead.
        If String.IsNullOrWhiteSpace(value) Then
            value = DefaultEgsManufacturer
        End If

        ' Truncating to 48 keeps the part within the {1,48} limit enforced by the full-serial
        ' pattern.
        If value.Length > 48 Then value = value.Substring(0, 48)
        Return value
    End Function

    ''' <summary>
    ''' Each part is normalized first, so unsupported characters throw with the specific field name
    ''' before the combined serial is checked.
    ''' </summary>
    Private Function BuildEgsSerialNumberForRegistration(environment As String) As String
        Dim manufacturer As String = NormalizeEgsSerialPart(txtEgsSerialManufacturer.Text, "EGS serial manufacturer")
        Dim model As String = NormalizeEgsSerialPart(txtEgsSerialModel.Text, "EGS serial model/version")
        Dim deviceSerial As String = NormalizeEgsSerialPart(txtEgsSerialDeviceSerial.Text, "EGS device serial number")

        ' All three parts blank means "use the default serial", which production still rejects.
        If String.IsNullOrWhiteSpace(manufacturer) AndAlso String.IsNullOrWhiteSpace(model) AndAlso String.IsNullOrWhiteSpace(deviceSerial) Then
            Return NormalizeEgsSerialNumberForRegistration(DefaultEgsSerialNumberForEnvironment(environment), environment)
        End If

        ' A partly filled serial is an error rather than being mixed with defaults.
        If String.IsNullOrWhiteSpace(manufacturer) OrElse String.IsNullOrWhiteSpace(model) OrElse String.IsNullOrWhiteSpace(deviceSerial) Then
            Throw New InvalidOperationException("EGS Serial Number requires Manufacturer, Model/Version, and Serial Number.")
        End If

        ' For example, parts "Acme", "POS 1" and "A1" build "1-Acme|2-POS-1|3-A1" before the
        ' full-pattern check.
        Return NormalizeEgsSerialNumberForRegistration("1-" & manufacturer & "|2-" & model & "|3-" & deviceSerial, environment)
    End Function

    Private Shared Function NormalizeEgsSerialPart(value As String, fieldName As String) As String
        Dim result As String = If(value, "").Trim()
        If String.IsNullOrWhiteSpace(result) Then Return ""
        result = Regex.Replace(result, "\s+", "-")
        ' Truncation happens before validation, so an overlong part is shortened rather than
        ' rejected.
        If result.Length > 48 Then result = result.Substring(0, 48)
        ' Characters outside letters, digits and . _ : / - throw; "|" is rejected here, so a part
        ' cannot break the three-part structure.
        If Not Regex.IsMatch(result, "^[A-Za-z0-9._:/-]+$") Then
            Throw New InvalidOperationException(fieldName & " contains unsupported characters. Use only letters, numbers, dot, underscore, colon, slash, and hyphen.")
        End If
        Return result
    End Function

    ''' <summary>
    ''' Writes the three parsed parts back to the editor boxes, overwriting their current text.
    ''' </summary>
    Private Sub SetEgsSerialPartsForEditor(serial As String)
        Dim parts = SplitEgsSerialNumberForEditor(serial)
        txtEgsSerialManufacturer.Text = parts.Item1
        txtEgsSerialModel.Text = parts.Item2
        txtEgsSerialDeviceSerial.Text = parts.Item3
    End Sub

    Private Shared Function SplitEgsSerialNumberForEditor(serial As String) As Tuple(Of String, String, String)
        Dim value As String = If(serial, "").Trim()
        ' A blank serial is shown as the default ANY serial.
        If String.IsNullOrWhiteSpace(value) Then
            value = DefaultEgsSerialNumberForEnvironment("")
        End If

        ' 1-ANY|2-ANY|3-ANY stays the default, but the ZATCA officer can replace it in production.
        Dim match = Regex.Match(value, "^1-(?<manufacturer>[^|]+)\|2-(?<model>[^|]+)\|3-(?<serial>[^|]+)$")
        ' A serial that does not match the three-part shape is shown as ANY in every box.
        ' EnsureEgsSerialDefaultsForEditor later treats those as blank.
        If match.Success Then
            Return Tuple.Create(
                match.Groups("manufacturer").Value.Trim(),
                match.Groups("model").Value.Trim(),
                match.Groups("serial").Value.Trim())
        End If

        Return Tuple.Create("ANY", "ANY", "ANY")
    End Function

    ''' <summary>
    ''' Reduces dropdown text or a raw code to one of the three supported capability codes.
    ''' </summary>
    Private Shared Function NormalizeOnboardingInvoiceType(value As String) As String
        Dim result As String = If(value, "").Trim()

        ' Accept the full dropdown text as well as compact codes. The dropdown is now the
        ' controlled source of truth; legacy/future combined values can still be converted
        ' safely because ZATCA invoiceType is a capability flag string.
        Dim match = Regex.Match(result, "(^|\D)(1100|1000|0100)(\D|$)")
        ' Boundaries on both sides stop the pattern from matching inside longer digit runs. "1100
        ' - Standard and simplified" yields "1100".
        If match.Success Then
            result = match.Groups(2).Value
        End If

        ' An empty value defaults to "1100".
        If result = "" Then
            result = "1100"
        End If

        ' Non-empty text that contains none of the codes stays unchanged and therefore throws
        ' here.
        If result <> "1000" AndAlso result <> "0100" AndAlso result <> "1100" Then
            Throw New InvalidOperationException("ZATCA invoice type support must be 1000, 0100, or 1100.")
        End If

        Return result
    End Function

    ''' <summary>
    ''' Normalizing first means unsupported input throws before the dropdown changes.
    ''' </summary>
    Private Sub SetOnboardingInvoiceTypeSelection(value As String)
        Dim normalized As String = NormalizeOnboardingInvoiceType(value)

        ' Items are matched by their InvoiceSupportOption code, ignoring case; other item types
        ' are skipped.
        For Each item As Object In cmbOnboardingInvoiceType.ComboBoxControl.Items
            Dim supportOption As InvoiceSupportOption = TryCast(item, InvoiceSupportOption)
            If supportOption IsNot Nothing AndAlso String.Equals(supportOption.Code, normalized, StringComparison.OrdinalIgnoreCase) Then
                cmbOnboardingInvoiceType.ComboBoxControl.SelectedItem = item
                Return
            End If
        Next

        ' With no matching option, the first dropdown item is selected; an empty list leaves the
        ' selection unchanged.
        If cmbOnboardingInvoiceType.ComboBoxControl.Items.Count > 0 Then
            cmbOnboardingInvoiceType.ComboBoxControl.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' A typed option returns its code directly. Any other selection is parsed from its text, which
    ''' can throw for unsupported values.
    ''' </summary>
    Private Function SelectedOnboardingInvoiceTypeCode() As String
        Dim supportOption As InvoiceSupportOption = TryCast(cmbOnboardingInvoiceType.ComboBoxControl.SelectedItem, InvoiceSupportOption)
        If supportOption IsNot Nothing Then
            Return supportOption.Code
        End If

        Return NormalizeOnboardingInvoiceType(Convert.ToString(cmbOnboardingInvoiceType.ComboBoxControl.SelectedItem))
    End Function

    ''' <summary>
    ''' Runs the optional sanitizer, then treats an empty result as missing and names the field in
    ''' the exception.
    ''' </summary>
    Private Shared Function NormalizeRequiredCsrText(value As String, fieldName As String, maxLength As Integer) As String
        Dim normalized As String = NormalizeOptionalCsrText(value, maxLength)
        If String.IsNullOrWhiteSpace(normalized) Then
            Throw New InvalidOperationException(fieldName & " is required for ZATCA CSR onboarding.")
        End If

        Return normalized
    End Function

    ''' <summary>
    ''' Trims, replaces each line break and each "=", "#" or ";" with a space, then truncates. For
    ''' example, "A=B" becomes "A B".
    ''' </summary>
    Private Shared Function NormalizeOptionalCsrText(value As String, maxLength As Integer) As String
        Dim result As String = If(value, "").Trim()

        ' Defensive sanitizer only. Stray line breaks and DN separators are replaced with spaces.
        result = Regex.Replace(result, "[\r\n=#;]", " ")
        ' Truncation happens after replacement, so the length limit counts the substituted spaces.
        If result.Length > maxLength Then
            result = result.Substring(0, maxLength)
        End If

        Return result
    End Function

    Private Shared Function NormalizeRequiredZatcaVatNumber(value As String) As String
        ' All non-digits are dropped first, so "300-123-456-700-003" becomes "300123456700003".
        Dim digits As String = Regex.Replace(If(value, ""), "\D", "")
        ' The cleaned value must have exactly 15 digits, with a first and last digit of 3. The
        ' digits-only form is what the request sends.
        If Not (digits.Length = 15 AndAlso digits(0) = "3"c AndAlso digits(digits.Length - 1) = "3"c) Then
            Throw New InvalidOperationException("Company Master VAT/TIN must be a valid 15-digit Saudi ZATCA organization identifier. It must start with 3 and end with 3. Update Company Master VAT/TIN, reload this screen, then register again with a fresh OTP.")
        End If

        Return digits
    End Function

    Private Shared Function NormalizeOnboardingEmail(value As String) As String
        Dim normalized As String = If(value, "").Trim()
        ' Forbidden characters are removed here rather than replaced by spaces, unlike the CSR
        ' text sanitizer.
        normalized = Regex.Replace(normalized, "[\r\n=#;]", "")

        ' Blank input is replaced by a fixed default address instead of being rejected.
        If String.IsNullOrWhiteSpace(normalized) Then
            normalized = "zatca@vendor.example"
        End If

        ' The 190-character cap is applied before the format check, so the truncated value must
        ' still look like an email.
        If normalized.Length > 190 Then
            normalized = normalized.Substring(0, 190)
        End If

        If Not Regex.IsMatch(normalized, "^[^@\s]+@[^@\s]+\.[^@\s]+$") Then
            Throw New InvalidOperationException("Onboarding email must be a valid email address for the ZATCA CSR.")
        End If

        Return normalized
    End Function

    ''' <summary>
    ''' Reports the outcomes of the platform delete and the local delete on separate lines, adding
    ''' error details only for a failed step that has an exception.
    ''' </summary>
    Private Function BuildDeviceDeleteResultMessage(platformSucceeded As Boolean, platformError As Exception, localSucceeded As Boolean, localError As Exception) As String
        Dim parts As New List(Of String)()
        parts.Add("Platform delete: " & If(platformSucceeded, "completed.", "not completed."))
        If Not platformSucceeded AndAlso platformError IsNot Nothing Then
            parts.Add("Platform detail: " & BuildUserFriendlyErrorMessage("Device delete failed", platformError))
        End If

        parts.Add("Local profile delete: " & If(localSucceeded, "completed.", "not completed."))
        If Not localSucceeded AndAlso localError IsNot Nothing Then
            parts.Add("Local detail: " & BuildUserFriendlyErrorMessage("Local profile delete failed", localError))
        End If

        ' The closing advice depends only on the local result, because the local profile decides
        ' whether a new registration can start.
        If localSucceeded Then
            parts.Add("The local profile was removed from this database. Save and register again with a fresh FATOORA OTP before processing invoices.")
        Else
            parts.Add("The local profile is still present. Fix the local database issue, then delete again before registering a new profile.")
        End If

        ' The parts are joined with the platform newline for display in a message box or label.
        Return String.Join(Environment.NewLine, parts.ToArray())
    End Function

    ''' <summary>
    ''' Any failure computing the identity falls back to the caller's value, or to the machine name
    ''' when that is blank. The identity parts are discarded.
    ''' </summary>
    Private Function ResolveDeviceIdentityForEditor(fallback As String, defaults As DeviceRegistrationDefaults) As String
        Dim registrationDeviceIdentity As String
        Try
            Dim deviceParts As DeviceIdentityParts = Nothing
            registrationDeviceIdentity = BuildCurrentDeviceIdentity(defaults, deviceParts)
        Catch
            If Not String.IsNullOrWhiteSpace(fallback) Then
                registrationDeviceIdentity = fallback
            Else
                registrationDeviceIdentity = Environment.MachineName
            End If
        End Try

        Return registrationDeviceIdentity
    End Function

    ''' <summary>
    ''' Same preservation rule as ResolveClientIdForSave, used when filling the editor.
    ''' </summary>
    Private Function ResolveClientIdForEditor(fallback As String, defaults As DeviceRegistrationDefaults) As String
        Dim currentClientId As String = (fallback & "").Trim()

        ' A platform-issued "zc_" id is returned unchanged and never recomputed.
        If IsPlatformRuntimeClientId(currentClientId) Then
            Return currentClientId
        End If

        Dim registrationClientId As String
        Try
            ' If computing the current client id fails, the existing value is kept, even when it
            ' is empty.
            registrationClientId = BuildCurrentClientId(defaults)
        Catch
            registrationClientId = currentClientId
        End Try

        Return registrationClientId
    End Function

    ''' <summary>
    ''' Keeps an already-enrolled platform client_id stable while still preparing fresh onboarding fields.
    ''' </summary>
    Private Shared Function ResolveClientIdForSave(currentValue As String, defaults As DeviceRegistrationDefaults) As String
        Dim currentClientId As String = (currentValue & "").Trim()

        ' Always preserve the raw runtime identifier returned by the ZATCA platform.
        ' This prevents accidental overwrites during refresh/save.
        If IsPlatformRuntimeClientId(currentClientId) Then
            Return currentClientId
        End If

        Dim registrationClientId As String
        Try
            ' A failure to compute the id keeps the current value instead of blanking the stored
            ' client id.
            registrationClientId = BuildCurrentClientId(defaults)
        Catch
            registrationClientId = currentClientId
        End Try

        Return registrationClientId
    End Function

    ''' <summary>
    ''' Detects ZATCA runtime client identifiers such as zc_xxxxx.
    ''' These values must not be replaced by a computed onboarding client id.
    ''' </summary>
    Private Shared Function IsPlatformRuntimeClientId(value As String) As Boolean
        ' The text is concatenated with "" first, so Nothing becomes empty and returns False
        ' instead of throwing.
        Dim text As String = (value & "").Trim()

        ' The only runtime identifier format treated as immutable is
        ' the raw platform value beginning with "zc_".
        Return text.StartsWith("zc_", StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function IsLegacyRegistrationReference(value As String, defaults As DeviceRegistrationDefaults) As Boolean
        Dim current As String = (value & "").Trim()

        ' A reference counts as legacy only if it contains "|" and is neither a "zc_" platform id
        ' nor equal to the currently computed onboarding id.
        Return current.Contains("|") AndAlso
               Not IsPlatformRuntimeClientId(current) AndAlso
               Not IsComputedOnboardingClientId(current, defaults)
    End Function

    ''' <summary>
    ''' Blank values are never computed ids. An exception while computing the current id also
    ''' returns False.
    ''' </summary>
    Private Shared Function IsComputedOnboardingClientId(value As String, defaults As DeviceRegistrationDefaults) As Boolean
        Dim current As String = (value & "").Trim()
        If String.IsNullOrWhiteSpace(current) Then
            Return False
        End If

        Try
            ' The comparison ignores case, so a stored id differing only in letter case still
            ' counts as computed.
            Return String.Equals(current, BuildCurrentClientId(defaults), StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

End Class
