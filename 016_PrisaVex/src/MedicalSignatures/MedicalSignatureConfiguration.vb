' Loads medical-signature API credentials from a per-user JSON file whose client secret is
' encrypted with Windows DPAPI (CurrentUser scope plus fixed entropy), and merges them with a
' company profile read from SQL Server. ImportProvisioningFile turns a plain provisioning JSON
' into that protected file, writing it through a temporary file. Load reverses the process: it
' decrypts the secret, reads COMPANY_MASTER and company_logo, then validates the assembled object.
' Validate rewrites fields in place, so Load returns a canonical base URL, register number and
' display names. GetInstallationStatus and IsConfigured run a full Load and map its exception
' types to status values.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace MedicalSignatures
    ''' <summary>
    ''' Loads installation-scoped medical signature configuration while keeping credentials outside the Visual Studio and release folders.
    ''' </summary>
    Public NotInheritable Class MedicalSignatureConfiguration
        ''' <summary>
        ''' ResolveBaseUrl looks this code up in the system parameters, and a non-blank database
        ''' value there overrides the baseUrl stored in the client file.
        ''' </summary>
        Public Const BaseUrlParameterCode As String = "medical_signature_base_url"
        Public Const BaseUrlParameterModule As String = "DC"

        ''' <summary>
        ''' 65536 bytes is the 64 KB limit quoted in ReadConfigurationJson's error message; it
        ''' applies to both the installed file and provisioning files.
        ''' </summary>
        Private Const MaxProvisioningFileBytes As Long = 65536
        ''' <summary>
        ''' Display names longer than this are truncated rather than rejected.
        ''' </summary>
        Private Const MaxCompanyProfileTextLength As Integer = 160
        ''' <summary>
        ''' 512 * 1024 = 524,288 bytes, checked against the encoded PNG before base64 expansion.
        ''' </summary>
        Private Const MaxCompanyLogoBytes As Integer = 512 * 1024
        ''' <summary>
        ''' Longest allowed side in pixels; larger logos are scaled down, smaller ones are never
        ''' enlarged.
        ''' </summary>
        Private Const MaxCompanyLogoDimension As Integer = 512
        ''' <summary>
        ''' Every Protect and Unprotect call here passes this entropy. Changing it makes existing
        ''' client files and outstanding transient values impossible to unprotect.
        ''' </summary>
        Private Shared ReadOnly EntropyBytes As Byte() = Encoding.UTF8.GetBytes("GreenTechMedicalSignature-v1")

        ''' <summary>
        ''' After Validate this holds only scheme, host and any non-default port, with no trailing
        ''' slash.
        ''' </summary>
        Public Property BaseUrl As String
        Public Property SitePublicKey As String
        Public Property ClientId As String
        Public Property KeyId As String
        Public Property ClientSecret As String
        Public Property CompanyRegisterNo As String
        Public Property CompanyDisplayName As String
        Public Property CompanyDisplayNameAr As String
        Public Property CompanyLogoDataUri As String

        ''' <summary>
        ''' Throws InvalidOperationException for a missing file or invalid settings,
        ''' CryptographicException when DPAPI cannot decrypt, and InvalidDataException or
        ''' FormatException for a malformed file; GetInstallationStatus relies on these
        ''' distinctions.
        ''' </summary>
        Public Shared Function Load() As MedicalSignatureConfiguration
            Dim configPath = ConfigurationPath()
            If Not File.Exists(configPath) Then Throw New InvalidOperationException("Medical signature ERP API credentials are not installed for this Windows user.")

            Dim root = ReadConfigurationJson(configPath)
            ' A missing key gives Nothing, which Convert.ToString turns into an empty string, so
            ' it fails the blank check below instead of raising a null error.
            Dim protectedSecret = Convert.ToString(root("protectedSecret"))
            If String.IsNullOrWhiteSpace(protectedSecret) Then Throw New InvalidDataException("ERP client configuration does not contain a protected secret.")

            Dim protectedBytes = Convert.FromBase64String(protectedSecret)
            ' Fails with CryptographicException when the file was protected by another Windows
            ' user or with different entropy.
            Dim secretBytes = ProtectedData.Unprotect(protectedBytes, EntropyBytes, DataProtectionScope.CurrentUser)
            ' The Finally block wipes the decrypted bytes even when the database read or
            ' validation throws.
            Try
                ' Every Load queries the database, so installation-status checks depend on
                ' database availability too.
                Dim companyProfile = ReadCompanyMasterProfile()
                Dim configuration As New MedicalSignatureConfiguration With {
                .BaseUrl = ResolveBaseUrl(root),
                .SitePublicKey = Convert.ToString(root("sitePublicKey")).Trim(),
                .ClientId = Convert.ToString(root("clientId")).Trim(),
                .KeyId = Convert.ToString(root("keyId")).Trim(),
                .ClientSecret = Encoding.UTF8.GetString(secretBytes),
                .CompanyRegisterNo = companyProfile.RegisterNo,
                .CompanyDisplayName = companyProfile.DisplayName,
                .CompanyDisplayNameAr = companyProfile.DisplayNameAr,
                .CompanyLogoDataUri = companyProfile.LogoDataUri
            }
                ' Unlike import, loading requires a company register number; Validate also
                ' replaces BaseUrl and the company fields with normalized values.
                configuration.Validate(requireCompanyRegisterNo:=True)
                Return configuration
            Finally
                Array.Clear(secretBytes, 0, secretBytes.Length)
            End Try
        End Function

        ''' <summary>
        ''' Expects baseUrl, sitePublicKey, clientId, keyId and clientSecret keys. Only the
        ''' encrypted form of the secret is written, and no database access is needed.
        ''' </summary>
        Public Shared Sub ImportProvisioningFile(filePath As String)
            If String.IsNullOrWhiteSpace(filePath) OrElse Not File.Exists(filePath) Then Throw New InvalidOperationException("Select a valid ERP client provisioning JSON file.")

            Dim root = ReadConfigurationJson(filePath)
            Dim configuration As New MedicalSignatureConfiguration With {
            .BaseUrl = Convert.ToString(root("baseUrl")).Trim(),
            .SitePublicKey = Convert.ToString(root("sitePublicKey")).Trim(),
            .ClientId = Convert.ToString(root("clientId")).Trim(),
            .KeyId = Convert.ToString(root("keyId")).Trim(),
            .ClientSecret = Convert.ToString(root("clientSecret")).Trim()
        }

            Dim secretBytes As Byte() = Nothing
            Dim protectedBytes As Byte() = Nothing
            Dim temporaryPath As String = String.Empty
            Try
                ' Validation sits inside the Try so the Finally still blanks the secret when the
                ' input is rejected. CompanyRegisterNo is Nothing here and normalizes to an empty
                ' string, which is allowed when requireCompanyRegisterNo is False.
                configuration.Validate(requireCompanyRegisterNo:=False)
                secretBytes = Encoding.UTF8.GetBytes(configuration.ClientSecret)
                protectedBytes = ProtectedData.Protect(secretBytes, EntropyBytes, DataProtectionScope.CurrentUser)

                ' The stored baseUrl is the normalized value produced by Validate; Load does not
                ' read the version property.
                Dim protectedConfig = New JObject(
                New JProperty("version", 1),
                New JProperty("baseUrl", configuration.BaseUrl),
                New JProperty("sitePublicKey", configuration.SitePublicKey),
                New JProperty("clientId", configuration.ClientId),
                New JProperty("keyId", configuration.KeyId),
                New JProperty("protectedSecret", Convert.ToBase64String(protectedBytes))
            )

                Dim configPath = ConfigurationPath()
                Dim configurationDirectory = Path.GetDirectoryName(configPath)
                Directory.CreateDirectory(configurationDirectory)
                ' The temporary file is placed in the target directory so that the later replace
                ' or move stays on one volume. A failed write therefore never leaves a partial
                ' client.json.
                temporaryPath = Path.Combine(configurationDirectory, "client." & Guid.NewGuid().ToString("N") & ".tmp")
                ' Written as UTF-8 without a byte-order mark.
                File.WriteAllText(temporaryPath, protectedConfig.ToString(Newtonsoft.Json.Formatting.Indented), New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False))
                If File.Exists(configPath) Then
                    ' Passing Nothing as the backup path keeps no backup copy.
                    ' ignoreMetadataErrors lets the swap proceed when attributes or ACLs cannot be
                    ' merged.
                    File.Replace(temporaryPath, configPath, Nothing, ignoreMetadataErrors:=True)
                Else
                    File.Move(temporaryPath, configPath)
                End If
                ' Clearing the path marks success, so the Finally block does not try to delete the
                ' file that has just been renamed into place.
                temporaryPath = String.Empty
            Finally
                configuration.ClientSecret = String.Empty
                ' Also blanks the plaintext secret held in the parsed provisioning JSON.
                root("clientSecret") = String.Empty
                If secretBytes IsNot Nothing Then Array.Clear(secretBytes, 0, secretBytes.Length)
                If protectedBytes IsNot Nothing Then Array.Clear(protectedBytes, 0, protectedBytes.Length)
                ' Reached with a non-empty path only when a step after the temporary file was
                ' created failed.
                If Not String.IsNullOrWhiteSpace(temporaryPath) AndAlso File.Exists(temporaryPath) Then
                    File.Delete(temporaryPath)
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Reports problems as a user-facing message and a False result instead of throwing;
        ''' Validate converts a False result into an InvalidOperationException. Example: an https
        ''' input with a mixed-case host, port 8443 and a trailing slash becomes scheme, lowercase
        ''' host and :8443 with no slash.
        ''' </summary>
        Public Shared Function TryNormalizeBaseUrl(value As String, ByRef normalized As String, ByRef validationMessage As String) As Boolean
            normalized = String.Empty
            validationMessage = String.Empty

            ' Convert.ToString maps a Nothing argument to an empty string, so null input gets the
            ' "enter a URL" message.
            Dim candidate = Convert.ToString(value).Trim()
            If String.IsNullOrWhiteSpace(candidate) Then
                validationMessage = "Enter the HTTPS base URL for the medical signature service."
                Return False
            End If

            Dim candidateUri As Uri = Nothing
            ' Rejects relative URIs, any scheme other than https, and URIs without a host.
            If Not Uri.TryCreate(candidate, UriKind.Absolute, candidateUri) _
            OrElse Not String.Equals(candidateUri.Scheme, Uri.UriSchemeHttps, StringComparison.OrdinalIgnoreCase) _
            OrElse String.IsNullOrWhiteSpace(candidateUri.Host) Then
                validationMessage = "Enter a valid absolute HTTPS URL, for example https://signatures.example.com."
                Return False
            End If

            If Not String.IsNullOrEmpty(candidateUri.UserInfo) Then
                validationMessage = "The medical signature URL must not contain a user name or password."
                Return False
            End If

            If Not String.IsNullOrEmpty(candidateUri.Query) OrElse Not String.IsNullOrEmpty(candidateUri.Fragment) Then
                validationMessage = "The medical signature URL must not contain a query string or fragment."
                Return False
            End If

            Dim servicePath = candidateUri.AbsolutePath
            ' A bare origin parses with AbsolutePath "/", so any longer path such as "/api" is
            ' rejected.
            If Not String.IsNullOrEmpty(servicePath) AndAlso servicePath <> "/" Then
                validationMessage = "Enter the service origin only, without an API path, for example https://signatures.example.com."
                Return False
            End If

            ' GetLeftPart(Authority) keeps scheme, host and a non-default port and drops the rest.
            normalized = candidateUri.GetLeftPart(UriPartial.Authority).TrimEnd("/"c)
            Return True
        End Function

        ''' <summary>
        ''' The missing-file check runs first so that case gets its own status. Otherwise Load would
        ''' throw an InvalidOperationException for it and be reported as InvalidSettings. Catch
        ''' order matters: CryptographicException and InvalidOperationException must precede the
        ''' general handler, which covers malformed JSON, bad base64 and file errors.
        ''' </summary>
        Public Shared Function GetInstallationStatus(ByRef statusMessage As String) As MedicalSignatureConfigurationStatus
            If Not File.Exists(ConfigurationPath()) Then
                statusMessage = "ERP client credentials are not installed for this Windows user."
                Return MedicalSignatureConfigurationStatus.MissingClientFile
            End If

            Try
                Load()
                statusMessage = "ERP client credentials are installed for this Windows user."
                Return MedicalSignatureConfigurationStatus.Ready
            Catch ex As CryptographicException
                statusMessage = "ERP client credentials cannot be read by this Windows user. Reinstall the ERP API credentials."
                Return MedicalSignatureConfigurationStatus.ProtectedSecretUnavailable
            Catch ex As InvalidOperationException
                ' InvalidOperationException messages come from Validate or the company-profile
                ' read and are written for the user, so they are passed through unchanged.
                statusMessage = ex.Message
                Return MedicalSignatureConfigurationStatus.InvalidSettings
            Catch ex As Exception
                statusMessage = "ERP client configuration is invalid or unreadable. Reinstall the ERP API credentials."
                Return MedicalSignatureConfigurationStatus.InvalidClientFile
            End Try
        End Function

        ''' <summary>
        ''' Reports whether the installation has a readable ERP client credential and complete ERP API settings.
        ''' </summary>
        Public Shared Function IsConfigured() As Boolean
            ' Only the status value matters here; the message is discarded.
            Dim ignoredStatus As String = String.Empty
            Return GetInstallationStatus(ignoredStatus) = MedicalSignatureConfigurationStatus.Ready
        End Function

        ''' <summary>
        ''' Protects a transient string in process memory for the lifetime of an asynchronous operation.
        ''' </summary>
        Public Shared Function ProtectTransientValue(value As String) As Byte()
            ' Null or empty input returns Nothing, and UnprotectTransientValue maps Nothing back
            ' to an empty string, so empty values round-trip.
            If String.IsNullOrEmpty(value) Then Return Nothing
            Dim valueBytes = Encoding.UTF8.GetBytes(value)
            Try
                ' With CurrentUser scope, only the same Windows user can unprotect the result.
                Return ProtectedData.Protect(valueBytes, EntropyBytes, DataProtectionScope.CurrentUser)
            Finally
                Array.Clear(valueBytes, 0, valueBytes.Length)
            End Try
        End Function

        ''' <summary>
        ''' Restores a transient string protected with <see cref="ProtectTransientValue"/>.
        ''' </summary>
        Public Shared Function UnprotectTransientValue(value As Byte()) As String
            If value Is Nothing OrElse value.Length = 0 Then Return String.Empty
            Dim valueBytes = ProtectedData.Unprotect(value, EntropyBytes, DataProtectionScope.CurrentUser)
            Try
                Return Encoding.UTF8.GetString(valueBytes)
            Finally
                Array.Clear(valueBytes, 0, valueBytes.Length)
            End Try
        End Function

        ''' <summary>
        ''' Changes BaseUrl, CompanyRegisterNo and the company text fields in place, and throws
        ''' InvalidOperationException with a user-facing message at the first rule that fails.
        ''' </summary>
        Private Sub Validate(requireCompanyRegisterNo As Boolean)
            Dim normalizedBaseUrl = String.Empty
            Dim baseUrlValidationMessage = String.Empty
            If Not TryNormalizeBaseUrl(BaseUrl, normalizedBaseUrl, baseUrlValidationMessage) Then
                Throw New InvalidOperationException(baseUrlValidationMessage)
            End If
            BaseUrl = normalizedBaseUrl

            ' SitePublicKey is optional. When present it must be exactly 43 characters from the
            ' unpadded base64url alphabet, the length that 32 bytes encode to.
            If Not String.IsNullOrWhiteSpace(SitePublicKey) AndAlso Not Regex.IsMatch(SitePublicKey, "^[A-Za-z0-9_-]{43}$") Then
                Throw New InvalidOperationException("Legacy medical signature branch configuration is invalid.")
            End If

            Dim clientGuid As Guid
            ' ClientId may use any format Guid.TryParse accepts, KeyId is 1 to 100 characters, and
            ' ClientSecret must be 43 base64url characters.
            If Not Guid.TryParse(ClientId, clientGuid) _
            OrElse Not Regex.IsMatch(KeyId, "^[A-Za-z0-9._-]{1,100}$") _
            OrElse Not Regex.IsMatch(ClientSecret, "^[A-Za-z0-9_-]{43}$") Then
                Throw New InvalidOperationException("Medical signature API credentials are invalid.")
            End If

            ' Normalization runs even when the number is not required, so unsupported characters
            ' throw on import as well.
            CompanyRegisterNo = NormalizeCompanyRegisterNumber(CompanyRegisterNo)
            If requireCompanyRegisterNo AndAlso String.IsNullOrWhiteSpace(CompanyRegisterNo) Then
                Throw New InvalidOperationException("Company Master CR No. is missing. Update COMPANY_MASTER.LIC_NO before using medical signature.")
            End If

            ' Company delivery text may preserve normal searchable spacing, but never retains control characters.
            CompanyDisplayName = NormalizeCompanyProfileText(CompanyDisplayName)
            CompanyDisplayNameAr = NormalizeCompanyProfileText(CompanyDisplayNameAr)

            ' The image remains an optional SQL Server asset and is normalized separately in ReadCompanyMasterProfile.
            CompanyLogoDataUri = Convert.ToString(CompanyLogoDataUri).Trim()
        End Sub

        ''' <summary>
        ''' Uppercases, removes all whitespace, then requires at most 50 characters beginning with a
        ''' letter or digit, followed by letters, digits, '.', '_', '/' or '-'. Example: " cr
        ''' 12-34/a " becomes "CR12-34/A". Blank input returns an empty string instead of throwing.
        ''' </summary>
        Public Shared Function NormalizeCompanyRegisterNumber(value As String) As String
            Dim normalized = Convert.ToString(value).Trim().ToUpperInvariant()
            normalized = Regex.Replace(normalized, "\s+", String.Empty)
            If String.IsNullOrWhiteSpace(normalized) Then Return String.Empty
            If normalized.Length > 50 OrElse Not Regex.IsMatch(normalized, "^[A-Z0-9][A-Z0-9._/-]*$") Then
                Throw New InvalidOperationException("Company Master CR No. contains unsupported characters.")
            End If
            Return normalized
        End Function

        Public Shared Function NormalizeCompanyProfileText(value As String) As String
            Dim normalized = Convert.ToString(value).Trim()
            If String.IsNullOrWhiteSpace(normalized) Then Return String.Empty
            ' Control characters, including tab, CR and LF, become spaces; for example
            ' "North\tClinic\r\nWest" ends up as "North Clinic West" after the next step collapses
            ' whitespace.
            normalized = Regex.Replace(normalized, "[\x00-\x1F\x7F]+", " ")
            normalized = Regex.Replace(normalized, "\s+", " ")
            normalized = normalized.Trim()
            ' The cut can fall inside a word; trimming again removes a space left at the end of
            ' the cut.
            If normalized.Length > MaxCompanyProfileTextLength Then normalized = normalized.Substring(0, MaxCompanyProfileTextLength).Trim()
            Return normalized
        End Function

        ''' <summary>
        ''' Selects the lowest CODE among non-deleted companies with a non-blank LIC_NO. When no row
        ''' matches it returns an empty profile, and Load's validation then reports the missing CR
        ''' No.
        ''' </summary>
        Private Shared Function ReadCompanyMasterProfile() As CompanyMasterProfile
            Try
                Using connection = Code.GetConnection(60)
                    ' A missing connection is reported as InvalidOperationException, which the
                    ' handler below rethrows unchanged.
                    If connection Is Nothing Then Throw New InvalidOperationException("Database connection is not available.")

                    ' LIC_NO is converted to NVARCHAR before trimming so the blank test works
                    ' whatever its column type. A null DELFLAG counts as not deleted.
                    Using command As New Data.SqlClient.SqlCommand("SELECT TOP 1 CODE, LIC_NO, NAME, ARNAME, Hdrimg FROM dbo.COMPANY_MASTER WHERE LIC_NO IS NOT NULL AND LTRIM(RTRIM(CONVERT(NVARCHAR(80), LIC_NO))) <> '' AND ISNULL([DELFLAG], '') <> 'Y' ORDER BY CODE;", connection)
                        command.CommandType = Data.CommandType.Text
                        Using reader = command.ExecuteReader(Data.CommandBehavior.SingleRow)
                            If Not reader.Read() Then Return New CompanyMasterProfile()

                            Dim companyCode = Convert.ToString(reader("CODE")).Trim()
                            Dim registerNumber = Convert.ToString(reader("LIC_NO"))
                            Dim displayName = Convert.ToString(reader("NAME"))
                            Dim arabicDisplayName = Convert.ToString(reader("ARNAME"))
                            Dim legacyLogoBytes As Byte() = Nothing
                            ' TryCast leaves the legacy logo as Nothing when the column does not
                            ' hold a byte array.
                            If Not reader.IsDBNull(reader.GetOrdinal("Hdrimg")) Then legacyLogoBytes = TryCast(reader("Hdrimg"), Byte())
                            ' The reader is closed before the logo query, because a SqlConnection
                            ' without multiple active result sets cannot run another command while
                            ' a reader is open.
                            reader.Close()

                            Dim modernLogoBytes = ReadCompanyLogoBytes(connection, companyCode)
                            ' A non-empty logo from company_logo takes precedence; otherwise the
                            ' legacy Hdrimg bytes are used, which may also be Nothing.
                            Dim logoBytes = If(modernLogoBytes IsNot Nothing AndAlso modernLogoBytes.Length > 0, modernLogoBytes, legacyLogoBytes)
                            Return New CompanyMasterProfile() With {
                                .RegisterNo = NormalizeCompanyRegisterNumber(registerNumber),
                                .DisplayName = NormalizeCompanyProfileText(displayName),
                                .DisplayNameAr = NormalizeCompanyProfileText(arabicDisplayName),
                                .LogoDataUri = BuildCompanyLogoDataUri(logoBytes)
                            }
                        End Using
                    End Using
                End Using
            Catch ex As InvalidOperationException
                ' InvalidOperationException, including one from NormalizeCompanyRegisterNumber,
                ' keeps its user-facing message; other errors such as SQL failures are wrapped in
                ' a generic one.
                Throw
            Catch ex As Exception
                Throw New InvalidOperationException("Company Master profile could not be read from COMPANY_MASTER.", ex)
            End Try
        End Function

        ''' <summary>
        ''' Any failure is logged and returns Nothing, so logo problems never stop Load; callers
        ''' fall back to Hdrimg.
        ''' </summary>
        Private Shared Function ReadCompanyLogoBytes(connection As Data.SqlClient.SqlConnection, companyCode As String) As Byte()
            If connection Is Nothing OrElse String.IsNullOrWhiteSpace(companyCode) Then Return Nothing
            Try
                Using command As New Data.SqlClient.SqlCommand("SELECT TOP (1) logo FROM dbo.company_logo WHERE company_code = @code AND logotype = @logotype;", connection)
                    Dim codeParameter = command.Parameters.Add("@code", Data.SqlDbType.NVarChar, 50)
                    codeParameter.Value = companyCode
                    Dim logoTypeParameter = command.Parameters.Add("@logotype", Data.SqlDbType.NVarChar, 20)
                    logoTypeParameter.Value = "logo"
                    Dim result = command.ExecuteScalar()
                    If result Is Nothing OrElse result Is DBNull.Value Then Return Nothing
                    ' A non-binary result yields Nothing through TryCast.
                    Return TryCast(result, Byte())
                End Using
            Catch ex As Exception
                AppErrorLogger.LogException("MedicalSignatureConfiguration.ReadCompanyLogoBytes", ex, "Company logo was not read from dbo.company_logo; legacy COMPANY_MASTER.Hdrimg fallback will be used.")
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Decodes any format GDI+ can read, scales it down, and re-encodes it as PNG. Every
        ''' failure returns an empty string after logging, so a bad logo only removes the logo.
        ''' </summary>
        Private Shared Function BuildCompanyLogoDataUri(bytes As Byte()) As String
            If bytes Is Nothing OrElse bytes.Length = 0 Then Return String.Empty
            Try
                ' The source stream stays open inside the image's Using block, as Image.FromStream
                ' requires for the image's lifetime.
                Using sourceStream As New MemoryStream(bytes, writable:=False)
                    Using source = Drawing.Image.FromStream(sourceStream)
                        If source.Width <= 0 OrElse source.Height <= 0 Then Return String.Empty
                        Using normalizedBitmap = NormalizeLogoBitmap(source)
                            Using outputStream As New MemoryStream()
                                normalizedBitmap.Save(outputStream, Drawing.Imaging.ImageFormat.Png)
                                ' The limit applies to the re-encoded PNG, not to the stored
                                ' bytes.
                                If outputStream.Length <= 0 OrElse outputStream.Length > MaxCompanyLogoBytes Then
                                    AppErrorLogger.LogWarning("MedicalSignatureConfiguration.BuildCompanyLogoDataUri", "Company Master logo was omitted because the normalized PNG exceeds the profile logo limit.")
                                    Return String.Empty
                                End If
                                Return "data:image/png;base64," & Convert.ToBase64String(outputStream.ToArray())
                            End Using
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                AppErrorLogger.LogException("MedicalSignatureConfiguration.BuildCompanyLogoDataUri", ex, "Company Master logo was omitted because it could not be normalized.")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' scale = min(512/width, 512/height), capped at 1. Example: 2000x1000 gives 0.256 and a
        ''' 512x256 result. For 5000x1 the height rounds to 0 and is raised to 1 by Math.Max. The
        ''' caller disposes the returned bitmap.
        ''' </summary>
        Private Shared Function NormalizeLogoBitmap(source As Drawing.Image) As Drawing.Bitmap
            Dim scale = Math.Min(CDbl(MaxCompanyLogoDimension) / source.Width, CDbl(MaxCompanyLogoDimension) / source.Height)
            scale = Math.Min(1.0R, scale)
            Dim width = Math.Max(1, CInt(source.Width * scale))
            Dim height = Math.Max(1, CInt(source.Height * scale))
            ' A 32-bit ARGB target keeps any transparency from the source.
            Dim bitmap As New Drawing.Bitmap(width, height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            Using graphics = Drawing.Graphics.FromImage(bitmap)
                graphics.CompositingQuality = Drawing.Drawing2D.CompositingQuality.HighQuality
                graphics.InterpolationMode = Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                graphics.SmoothingMode = Drawing.Drawing2D.SmoothingMode.HighQuality
                graphics.DrawImage(source, 0, 0, width, height)
            End Using
            Return bitmap
        End Function

        ''' <summary>
        ''' A non-blank database parameter wins. Any exception from the parameter lookup is
        ''' swallowed, so database trouble falls back to the baseUrl stored in the file.
        ''' </summary>
        Private Shared Function ResolveBaseUrl(root As JObject) As String
            Dim databaseBaseUrl = String.Empty
            Try
                databaseBaseUrl = Convert.ToString(Code.get_system_parameter_value(BaseUrlParameterCode)).Trim()
            Catch
            End Try
            If Not String.IsNullOrWhiteSpace(databaseBaseUrl) Then Return databaseBaseUrl
            Return Convert.ToString(root("baseUrl")).Trim()
        End Function

        Private Shared Function ReadConfigurationJson(configurationFilePath As String) As JObject
            Dim configurationFile As New FileInfo(configurationFilePath)
            ' Size is checked before reading the content; a missing file makes FileInfo.Length
            ' throw FileNotFoundException.
            If configurationFile.Length <= 0 OrElse configurationFile.Length > MaxProvisioningFileBytes Then
                Throw New InvalidDataException("ERP client configuration must be a non-empty JSON file up to 64 KB.")
            End If

            Try
                ' JObject.Parse also raises a JsonException when the root is not a JSON object, so
                ' arrays and scalars get the invalid-JSON message.
                Return JObject.Parse(File.ReadAllText(configurationFilePath, Encoding.UTF8))
            Catch ex As JsonException
                Throw New InvalidDataException("ERP client configuration contains invalid JSON.", ex)
            End Try
        End Function

        Private Shared Function ConfigurationPath() As String
            ' Under the per-user local application data folder, so each Windows user has a
            ' separate file, matching the CurrentUser DPAPI scope.
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GreenTech", "MedicalSignature", "client.json")
        End Function

        ''' <summary>
        ''' Empty-string defaults mean a profile with no matching company row carries blanks rather
        ''' than Nothing.
        ''' </summary>
        Private NotInheritable Class CompanyMasterProfile
            Public Property RegisterNo As String = String.Empty
            Public Property DisplayName As String = String.Empty
            Public Property DisplayNameAr As String = String.Empty
            Public Property LogoDataUri As String = String.Empty
        End Class
    End Class
End Namespace
