''' <summary>
''' Finds or creates the registration key the agent service needs, then stores it encrypted for the
''' local machine. PrepareBootstrapKey drives the flow: ResolveRegistrationKey tries an explicit
''' setup value, then environment variables, then key files beside the setup program or in the
''' install folder. When nothing is found and creation is allowed, a random key is generated,
''' written to a plain key file and read back before use. Only a key that gets through these steps
''' reaches SaveProtectedBootstrapKey, which writes a DPAPI blob under CommonApplicationData.
''' </summary>
Public NotInheritable Class MaxReportsV2RegistrationBootstrap

    Public Const AgentServiceName As String = "SolviLorService"

    Private Const BootstrapSecretFileName As String = "bootstrap-registration-key.secret"
    Private Const PrimaryKeyFileName As String = "MaxReportsV2AgentRegistration.key"
    Private Const AlternateKeyFileName As String = "maxreports_v2_registration.key"
    ''' <summary>
    ''' Read through ReadEnvironmentVariable, so it is looked up in the same Process, User and
    ''' Machine order as the key variables.
    ''' </summary>
    Private Const CreateIfMissingEnvironmentVariable As String = "MAXREPORTS_V2_CREATE_REGISTRATION_KEY_IF_MISSING"

    ''' <summary>
    ''' Tried in this order, and also accepted by IsRegistrationKeyName as names inside key files.
    ''' </summary>
    Private Shared ReadOnly RegistrationEnvironmentVariables As String() = {
        "MAXREPORTS_V2_AGENT_REGISTRATION_KEY",
        "GT_V2_AGENT_REGISTRATION_KEY"
    }

    ''' <summary>
    ''' A private constructor keeps the class from being instantiated, so it is used only through
    ''' its shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Ordinal and case-insensitive, so "solvilorservice" also matches.
    ''' </summary>
    Public Shared Function IsAgentService(serviceName As String) As Boolean
        Return String.Equals(serviceName, AgentServiceName, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' There are three outcomes. If a generated key could not be verified on disk, nothing is saved
    ''' and KeyCreated is reset. If no key was found and creation was off, nothing is saved.
    ''' Otherwise KeySaved is True and Source is set. Exceptions from writing the protected secret
    ''' are not caught here and reach the caller.
    ''' </summary>
    Public Shared Function PrepareBootstrapKey(installPath As String,
                                               explicitRegistrationKey As String,
                                               createIfMissing As Boolean) As MaxReportsV2BootstrapResult
        Dim result As New MaxReportsV2BootstrapResult()
        Dim source As String = String.Empty
        Dim registrationKey As String = ResolveRegistrationKey(installPath, explicitRegistrationKey, source)

        ' OrElse short-circuits, so the environment flag is consulted only when the
        ' createIfMissing argument is False.
        If String.IsNullOrWhiteSpace(registrationKey) AndAlso (createIfMissing OrElse ShouldCreateIfMissingFromEnvironment()) Then
            registrationKey = GenerateRegistrationKey()
            source = "generated"
            result.KeyCreated = True
            WriteGeneratedKeyFile(installPath, registrationKey)
            ' WriteGeneratedKeyFile swallows its own errors, so reading the file back is the only
            ' evidence the write worked. Without this check, the key could end up only in
            ' protected storage with no readable copy.
            If Not GeneratedKeyFileHoldsKey(installPath, registrationKey) Then
                result.KeyCreated = False
                result.Message = "MaxReports v2 registration key could not be written to a readable key file; no key was saved."
                Return result
            End If
        End If

        ' This is reached with a blank key only when creation was not allowed. Source stays unset
        ' in that case.
        If String.IsNullOrWhiteSpace(registrationKey) Then
            result.Message = "MaxReports v2 registration key not configured; SolviLorService will use an existing protected device secret if present."
            Return result
        End If

        SaveProtectedBootstrapKey(registrationKey)
        result.KeySaved = True
        result.Source = source
        If result.KeyCreated Then
            result.Message = "MaxReports v2 registration key generated and saved in protected Windows storage. Configure the same key on the VPS before first connection."
        Else
            result.Message = "MaxReports v2 registration key saved in protected Windows storage."
        End If
        Return result
    End Function

    Public Shared Function GenerateRegistrationKey() As String
        ' 48 random bytes encode to exactly 64 Base64 characters with no padding, because 48 is a
        ' multiple of 3. Replacing + and / leaves only letters, digits, - and _.
        Dim bytes(47) As Byte
        Using rng As System.Security.Cryptography.RandomNumberGenerator = System.Security.Cryptography.RandomNumberGenerator.Create()
            rng.GetBytes(bytes)
        End Using

        Return Convert.ToBase64String(bytes).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
    End Function

    ''' <summary>
    ''' The first non-blank source wins and its value is trimmed. The source argument receives a
    ''' label or the file path, and is reset to empty when nothing is found.
    ''' </summary>
    Private Shared Function ResolveRegistrationKey(installPath As String,
                                                   explicitRegistrationKey As String,
                                                   ByRef source As String) As String
        If Not String.IsNullOrWhiteSpace(explicitRegistrationKey) Then
            source = "setup option"
            Return explicitRegistrationKey.Trim()
        End If

        For Each envName As String In RegistrationEnvironmentVariables
            Dim envValue As String = ReadEnvironmentVariable(envName)
            If Not String.IsNullOrWhiteSpace(envValue) Then
                source = "environment variable " & envName
                Return envValue.Trim()
            End If
        Next

        Dim candidates As List(Of String) = BuildKeyFileCandidates(installPath)
        For Each path As String In candidates
            Dim value As String = ReadRegistrationKeyFile(path)
            If Not String.IsNullOrWhiteSpace(value) Then
                source = path
                Return value.Trim()
            End If
        Next

        source = String.Empty
        Return String.Empty
    End Function

    Private Shared Function ReadEnvironmentVariable(name As String) As String
        ' Process scope is checked before User and Machine, so a value set only for this process
        ' overrides persisted ones. The value is returned untrimmed.
        For Each target As EnvironmentVariableTarget In {
            EnvironmentVariableTarget.Process,
            EnvironmentVariableTarget.User,
            EnvironmentVariableTarget.Machine
        }
            Dim value As String = Environment.GetEnvironmentVariable(name, target)
            If Not String.IsNullOrWhiteSpace(value) Then
                Return value
            End If
        Next

        Return String.Empty
    End Function

    Private Shared Function BuildKeyFileCandidates(installPath As String) As List(Of String)
        Dim candidates As New List(Of String)

        ' Candidates come in this order: the setup program folder, its Resources subfolder, then
        ' installPath. Each folder gives the primary name before the alternate, for at most six
        ' paths. If installPath equals the startup folder, the same files are just read twice.
        AddKeyFileCandidates(candidates, Application.StartupPath)
        AddKeyFileCandidates(candidates, IO.Path.Combine(Application.StartupPath, "Resources"))
        AddKeyFileCandidates(candidates, installPath)

        Return candidates
    End Function

    Private Shared Sub AddKeyFileCandidates(candidates As List(Of String), root As String)
        If String.IsNullOrWhiteSpace(root) Then Return
        candidates.Add(IO.Path.Combine(root, PrimaryKeyFileName))
        candidates.Add(IO.Path.Combine(root, AlternateKeyFileName))
    End Sub

    ''' <summary>
    ''' Any I/O or permission error becomes an empty string, so an unreadable file is treated as
    ''' absent and the search moves on.
    ''' </summary>
    Private Shared Function ReadRegistrationKeyFile(path As String) As String
        Try
            If String.IsNullOrWhiteSpace(path) OrElse Not IO.File.Exists(path) Then
                Return String.Empty
            End If

            Return ExtractRegistrationKey(IO.File.ReadAllText(path, System.Text.Encoding.UTF8))
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the first usable line. That is either a NAME=value line with a recognized name, or a
    ''' line with no = (or starting with =) taken whole as a bare key, with surrounding double
    ''' quotes stripped. Example: registration_key = "ab-12" yields ab-12, while OTHER=x is skipped.
    ''' A recognized name with an empty value ends the scan with an empty result.
    ''' </summary>
    Private Shared Function ExtractRegistrationKey(text As String) As String
        If String.IsNullOrWhiteSpace(text) Then
            Return String.Empty
        End If

        ' Splitting on CRLF before LF handles both line endings. RemoveEmptyEntries drops empty
        ' lines, and the trim below catches whitespace-only ones.
        Dim lines() As String = text.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        For Each rawLine As String In lines
            Dim line As String = rawLine.Trim()
            If line.Length = 0 OrElse line.StartsWith("#", StringComparison.Ordinal) Then
                Continue For
            End If

            Dim idx As Integer = line.IndexOf("="c)
            If idx > 0 Then
                Dim key As String = line.Substring(0, idx).Trim()
                Dim value As String = line.Substring(idx + 1).Trim().Trim(""""c)
                If IsRegistrationKeyName(key) Then
                    Return value
                End If
                Continue For
            End If

            Return line.Trim(""""c)
        Next

        Return String.Empty
    End Function

    Private Shared Function IsRegistrationKeyName(key As String) As Boolean
        If String.IsNullOrWhiteSpace(key) Then
            Return False
        End If

        If key.Equals("registration_key", StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If

        For Each envName As String In RegistrationEnvironmentVariables
            If key.Equals(envName, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Boolean.TryParse accepts true or false in any letter case. Otherwise only the exact string 1
    ''' counts as true, so values such as yes or on give False.
    ''' </summary>
    Private Shared Function ShouldCreateIfMissingFromEnvironment() As Boolean
        Dim rawValue As String = ReadEnvironmentVariable(CreateIfMissingEnvironmentVariable)
        If String.IsNullOrWhiteSpace(rawValue) Then
            Return False
        End If

        Dim parsed As Boolean
        If Boolean.TryParse(rawValue, parsed) Then
            Return parsed
        End If

        Return rawValue = "1"
    End Function

    ''' <summary>
    ''' Writes under installPath, or the setup program folder when installPath is blank. It uses the
    ''' NAME=value form that ExtractRegistrationKey reads back. All errors are swallowed, and
    ''' PrepareBootstrapKey checks the outcome with GeneratedKeyFileHoldsKey.
    ''' </summary>
    Private Shared Sub WriteGeneratedKeyFile(installPath As String, registrationKey As String)
        Try
            Dim root As String = If(String.IsNullOrWhiteSpace(installPath), Application.StartupPath, installPath)
            IO.Directory.CreateDirectory(root)
            Dim path As String = IO.Path.Combine(root, PrimaryKeyFileName)
            ' Never overwrites an existing key file; when the primary file exists without a usable
            ' key, the alternate name is used.
            If IO.File.Exists(path) Then
                path = IO.Path.Combine(root, AlternateKeyFileName)
            End If
            ' When both names are taken, nothing is written, and the read-back check fails unless
            ' one of those files already holds this exact key.
            If IO.File.Exists(path) Then
                Return
            End If

            IO.File.WriteAllText(path, "MAXREPORTS_V2_AGENT_REGISTRATION_KEY=" & registrationKey, System.Text.Encoding.UTF8)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same root fallback as WriteGeneratedKeyFile, so both look in one folder. The
    ''' comparison is ordinal, so the file must hold exactly this key after trimming.
    ''' </summary>
    Private Shared Function GeneratedKeyFileHoldsKey(installPath As String, registrationKey As String) As Boolean
        Dim root As String = If(String.IsNullOrWhiteSpace(installPath), Application.StartupPath, installPath)
        For Each fileName As String In {PrimaryKeyFileName, AlternateKeyFileName}
            If String.Equals(ReadRegistrationKeyFile(IO.Path.Combine(root, fileName)).Trim(), registrationKey, StringComparison.Ordinal) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Overwrites any earlier secret. The key is trimmed before encryption, and the bytes from
    ''' Entropy must be supplied again to decrypt it.
    ''' </summary>
    Private Shared Sub SaveProtectedBootstrapKey(registrationKey As String)
        Dim path As String = GetSecretPath()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        Dim protectedBytes As Byte() = ProtectForLocalMachine(System.Text.Encoding.UTF8.GetBytes(registrationKey.Trim()), Entropy())
        IO.File.WriteAllBytes(path, protectedBytes)
    End Sub

    Private Shared Function ProtectForLocalMachine(plain As Byte(), entropyBytes As Byte()) As Byte()
        ' ProtectedData is resolved by name at run time, and throwOnError True turns a missing
        ' assembly or type into an exception here. LocalMachine scope lets any account on this
        ' computer decrypt the blob, not only the current user.
        Dim protectedDataType As Type = Type.GetType("System.Security.Cryptography.ProtectedData, System.Security", True)
        Dim scopeType As Type = Type.GetType("System.Security.Cryptography.DataProtectionScope, System.Security", True)
        Dim scope As Object = [Enum].Parse(scopeType, "LocalMachine")
        Dim protectMethod As Reflection.MethodInfo = protectedDataType.GetMethod("Protect", New Type() {GetType(Byte()), GetType(Byte()), scopeType})

        If protectMethod Is Nothing Then
            Throw New MissingMethodException("System.Security.Cryptography.ProtectedData", "Protect")
        End If

        Return DirectCast(protectMethod.Invoke(Nothing, New Object() {plain, entropyBytes, scope}), Byte())
    End Function

    Private Shared Function GetSecretPath() As String
        ' CommonApplicationData is shared by all users, which matches the machine-wide protection
        ' scope.
        Dim root As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        Return IO.Path.Combine(IO.Path.Combine(root, "SolviLor", "MaxReports", "WebSocketV2"), BootstrapSecretFileName)
    End Function

    ''' <summary>
    ''' This is fixed secondary entropy; changing it makes secrets saved earlier undecryptable.
    ''' </summary>
    Private Shared Function Entropy() As Byte()
        Return System.Text.Encoding.UTF8.GetBytes("MaxReports.WebSocketV2.BootstrapRegistrationKey")
    End Function

End Class
