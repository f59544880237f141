Imports System.IO

Namespace MaxPlusZatca.Core

    ''' <summary>The platform's environment names: developerPortal, simulation and production.</summary>
    Public NotInheritable Class ZatcaEnvironment
        Public Const DeveloperPortal As String = "developerPortal"
        Public Const Simulation As String = "simulation"
        Public Const Production As String = "production"

        Private Sub New()
        End Sub

        ''' <summary>Accepts the platform and the standalone spellings (developer-portal, core); anything else gives fallback.</summary>
        Public Shared Function Normalize(value As String, fallback As String) As String
            Select Case If(value, "").Trim().ToLowerInvariant().Replace("-", "").Replace("_", "").Replace(" ", "")
                Case "developerportal", "developer", "sandbox" : Return DeveloperPortal
                Case "simulation" : Return Simulation
                Case "production", "core" : Return Production
                Case Else : Return fallback
            End Select
        End Function
    End Class

    ''' <summary>The canonical text a device identity and a client id are derived from.</summary>
    Public NotInheritable Class ZatcaDeviceIdentityBuilder
        Private Sub New()
        End Sub

        ''' <summary>Device reference, database, PC, CR and VAT number, trimmed, upper-cased and joined by "|".</summary>
        Public Shared Function Build(deviceReference As String, databaseName As String, pcName As String, commercialRegistrationNo As String, taxRegistrationNo As String) As String
            Dim parts = {deviceReference, databaseName, pcName, commercialRegistrationNo, taxRegistrationNo}
            Return String.Join("|", parts.Select(Function(p) If(p, "").Trim().ToUpperInvariant()))
        End Function

        ''' <summary>"MPZ-" with the VAT number and the CR number; "" when both are blank.</summary>
        Public Shared Function BuildClientId(commercialRegistrationNo As String, taxRegistrationNo As String) As String
            Dim cr = Digits(commercialRegistrationNo)
            Dim tax = Digits(taxRegistrationNo)
            If cr.Length = 0 AndAlso tax.Length = 0 Then Return ""
            Return "MPZ-" & String.Join("-", {tax, cr}.Where(Function(p) p.Length > 0))
        End Function

        Private Shared Function Digits(value As String) As String
            Return New String(If(value, "").Where(Function(c) Char.IsLetterOrDigit(c)).ToArray())
        End Function
    End Class

    Public NotInheritable Class ZatcaCredentialGuard
        Private Sub New()
        End Sub

        ''' <summary>True when the secret is the same text as one of the non-blank identifiers (case ignored).</summary>
        Public Shared Function SecretMatchesAnyIdentifier(secret As String, ParamArray identifiers() As String) As Boolean
            Dim s = If(secret, "").Trim()
            If s.Length = 0 OrElse identifiers Is Nothing Then Return False
            Return identifiers.Any(Function(i) Not String.IsNullOrWhiteSpace(i) AndAlso String.Equals(i.Trim(), s, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    ''' <summary>
    ''' The folder signed XML and attempt payloads are moved to, out of the database. The moving
    ''' itself is MaxPlusZatcaRepository.ArchiveExistingArtifacts.
    ''' </summary>
    Public NotInheritable Class ZatcaArtifactArchiveService
        Private Sub New()
        End Sub

        Public Shared Function DefaultArtifactPath() As String
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SolviLor", "ObroVex", "artifacts")
        End Function

        ''' <summary>Blank gives the default; environment variables are expanded; a relative path throws.</summary>
        Public Shared Function ResolveArtifactRoot(value As String) As String
            Dim text = Environment.ExpandEnvironmentVariables(If(value, "").Trim())
            If text.Length = 0 Then Return DefaultArtifactPath()
            If Not Path.IsPathRooted(text) Then Throw New ArgumentException("The artifact folder must be a full path.")
            Return Path.GetFullPath(text).TrimEnd(Path.DirectorySeparatorChar)
        End Function

        ''' <summary>Resolves the folder, creates it and writes a probe file into it.</summary>
        Public Shared Function ValidateArtifactRoot(value As String, ByRef normalizedPath As String, ByRef errorMessage As String) As Boolean
            normalizedPath = ""
            errorMessage = ""
            Try
                Dim root = ResolveArtifactRoot(value)
                Directory.CreateDirectory(root)
                Dim probe = Path.Combine(root, ".write-test-" & Guid.NewGuid().ToString("N"))
                File.WriteAllText(probe, "")
                File.Delete(probe)
                normalizedPath = root
                Return True
            Catch ex As Exception
                errorMessage = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>Writes one artifact under root\yyyy\MM\ and returns its full path.</summary>
        Public Shared Function WriteArtifact(root As String, kind As String, rowId As Long, createdAt As Date, content As String) As String
            Dim folder = Path.Combine(ResolveArtifactRoot(root), createdAt.ToString("yyyy"), createdAt.ToString("MM"))
            Directory.CreateDirectory(folder)
            Dim file = Path.Combine(folder, kind & "-" & rowId.ToString(Globalization.CultureInfo.InvariantCulture) & If(kind = "signed", ".xml", ".json"))
            IO.File.WriteAllText(file, If(content, ""), Text.Encoding.UTF8)
            Return file
        End Function
    End Class

End Namespace
