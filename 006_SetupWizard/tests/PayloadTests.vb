Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports Xunit

''' <summary>
''' The deployment payload (MaxRetailPayload.zip with payload.manifest.json) in the Payload folder
''' beside the program, where a build without an embedded payload reads it.
''' </summary>
Public Class PayloadTests
    Implements IDisposable

    Private ReadOnly payloadFolder As String = EmbeddedSetupPackageStore.GetPayloadFolder()
    Private ReadOnly installPath As String = Path.Combine(TempFolder(), "Max ERP")

    Private Class Entry
        Public Source As String
        Public Target As String
        Public Content As Byte()
        Public Type As String = "file"
        Public Required As Boolean = True
        Public ManifestSize As Long = -1
        Public ManifestSha As String
    End Class

    Private Shared Function Sha256Of(data As Byte()) As String
        Using sha = Security.Cryptography.SHA256.Create()
            Return String.Concat(sha.ComputeHash(data).Select(Function(b) b.ToString("x2")))
        End Using
    End Function

    Private Sub WritePayload(schemaVersion As Integer, ParamArray entries As Entry())
        Directory.CreateDirectory(payloadFolder)
        Dim zipPath = Path.Combine(payloadFolder, "MaxRetailPayload.zip")
        If File.Exists(zipPath) Then File.Delete(zipPath)
        Dim files As New List(Of String)()
        Using archive = ZipFile.Open(zipPath, ZipArchiveMode.Create)
            For Each e In entries
                Using stream = archive.CreateEntry(e.Source).Open()
                    stream.Write(e.Content, 0, e.Content.Length)
                End Using
                files.Add(String.Format("{{""source"":""{0}"",""target"":""{1}"",""type"":""{2}"",""required"":{3},""size"":{4},""sha256"":""{5}"",""installTarget"":""""}}",
                    e.Source, e.Target, e.Type, e.Required.ToString().ToLowerInvariant(), If(e.ManifestSize < 0, e.Content.Length, e.ManifestSize), If(e.ManifestSha, Sha256Of(e.Content))))
            Next
        End Using
        File.WriteAllText(Path.Combine(payloadFolder, "payload.manifest.json"),
            "{""schemaVersion"":" & schemaVersion & ",""packageVersion"":""1.0.0.0"",""createdAtUtc"":""2026-01-01T00:00:00Z"",""files"":[" & String.Join(",", files) & "]}")
    End Sub

    Private Shared Function Text(value As String) As Byte()
        Return Encoding.UTF8.GetBytes(value)
    End Function

    Private Shared Function CprArchive() As Byte()
        Using memory As New MemoryStream()
            Using archive As New ZipArchive(memory, ZipArchiveMode.Create, True)
                Using stream = archive.CreateEntry("Cpr/reader.dll").Open()
                    stream.Write(Text("cpr reader"), 0, 10)
                End Using
            End Using
            Return memory.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub CreateFiles_DeploysThePayloadAndPointsTheZatcaServiceAtTheDatabase()
        WritePayload(1,
            New Entry With {.Source = "PrisaVex.exe", .Target = "PrisaVex.exe", .Content = Text("main program")},
            New Entry With {.Source = "ObroVex.exe.config", .Target = "ObroVex.exe.config", .Content = Text("<configuration></configuration>")},
            New Entry With {.Source = "CprFiles.zip", .Target = "CprFiles.zip", .Content = CprArchive(), .Type = "cprArchive", .Required = False})

        Dim result = CreateFilesProcessor.Run(New CreateFilesProcessOptions() With {
            .InstallPath = installPath, .ServerName = ".\SQLEXPRESS", .DatabaseName = "ait_erp", .UserId = "sa", .Password = "pw"}, Nothing)

        Assert.True(result.Succeeded, result.ErrorMessage)
        Assert.Equal(Path.Combine(installPath, "PrisaVex.exe"), result.ApplicationPath)
        Assert.Equal("main program", File.ReadAllText(result.ApplicationPath))
        Assert.Equal("cpr reader", File.ReadAllText(Path.Combine(installPath, "Cpr", "reader.dll")))
        Assert.False(File.Exists(Path.Combine(installPath, "CprFiles.zip")))
        Assert.Contains("key=""MaxPlusZatca.ConnectionString"" value=""Data Source=.\SQLEXPRESS;Initial Catalog=ait_erp;User ID=sa;Password=pw""",
                        File.ReadAllText(Path.Combine(installPath, "ObroVex.exe.config")))
    End Sub

    <Fact>
    Public Sub TheZatcaServiceConfig_KeepsConfigSectionsFirstWhenAppSettingsIsAdded()
        Directory.CreateDirectory(installPath)
        Dim configPath = Path.Combine(installPath, "ObroVex.exe.config")
        File.WriteAllText(configPath, "<configuration><configSections><section name=""x"" type=""System.Configuration.NameValueSectionHandler"" /></configSections><startup /></configuration>")

        CallPrivate(GetType(CreateFilesProcessor), "UpdateMaxPlusZatcaServiceConfig", New CreateFilesProcessOptions() With {
            .InstallPath = installPath, .ServerName = ".\SQLEXPRESS", .DatabaseName = "ait_erp", .UserId = "sa", .Password = "pw"}, installPath, Nothing)

        Dim names = Xml.Linq.XDocument.Load(configPath).Root.Elements().Select(Function(e) e.Name.LocalName).ToArray()
        Assert.Equal({"configSections", "appSettings", "startup"}, names)
    End Sub

    <Fact>
    Public Sub ARequiredFileWithAnotherChecksum_IsRefusedBeforeAnythingIsWritten()
        WritePayload(1,
            New Entry With {.Source = "PrisaVex.exe", .Target = "PrisaVex.exe", .Content = Text("main program")},
            New Entry With {.Source = "SolveRel.exe", .Target = "SolveRel.exe", .Content = Text("tampered"), .ManifestSha = Sha256Of(Text("original"))})

        Dim ex = Assert.Throws(Of ApplicationException)(Sub() PayloadPackageExtractor.Extract(installPath, Nothing))

        Assert.Contains("checksum mismatch: SolveRel.exe", ex.Message)
        Assert.False(File.Exists(Path.Combine(installPath, "PrisaVex.exe")))
    End Sub

    <Fact>
    Public Sub AnOptionalFileOfAnotherSize_IsLeftOutWithAWarning()
        WritePayload(1,
            New Entry With {.Source = "PrisaVex.exe", .Target = "bin/PrisaVex.exe", .Content = Text("main program")},
            New Entry With {.Source = "Readme.txt", .Target = "Readme.txt", .Content = Text("notes"), .Required = False, .ManifestSize = 99})

        Dim result = PayloadPackageExtractor.Extract(installPath, Nothing)

        Assert.Equal(1, result.ExtractedCount)
        Assert.True(File.Exists(Path.Combine(installPath, "bin", "PrisaVex.exe")))
        Assert.False(File.Exists(Path.Combine(installPath, "Readme.txt")))
        Assert.Contains("Payload entry size mismatch: Readme.txt", result.Warnings)
    End Sub

    <Theory>
    <InlineData(1, "../outside.txt", "cannot contain parent traversal")>
    <InlineData(2, "PrisaVex.exe", "Unsupported deployment payload manifest schema version: 2")>
    Public Sub PayloadsLeavingTheInstallFolderOrOfAnotherSchema_AreRefused(schemaVersion As Integer, target As String, expected As String)
        WritePayload(schemaVersion, New Entry With {.Source = "PrisaVex.exe", .Target = target, .Content = Text("main program")})

        Dim ex = Assert.Throws(Of ApplicationException)(Sub() PayloadPackageExtractor.Extract(installPath, Nothing))

        Assert.Contains(expected, ex.Message)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(payloadFolder) Then Directory.Delete(payloadFolder, True)
        If Directory.Exists(Path.GetDirectoryName(installPath)) Then Directory.Delete(Path.GetDirectoryName(installPath), True)
    End Sub
End Class
