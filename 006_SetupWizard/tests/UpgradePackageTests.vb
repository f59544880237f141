Imports System.IO
Imports System.Text
Imports Xunit

''' <summary>
''' Package folders as UpgradePackageRunner finds, reads and checks them before any SQL runs.
''' </summary>
Public Class UpgradePackageTests

    ' Never reached: every case here stops before the runner opens a connection.
    Private Const UnusedConnectionString As String = "Data Source=setup-wizard-tests.invalid;Connect Timeout=1"

    Private Shared Function WritePackage(root As String, kind As String, version As String, manifestJson As String, ParamArray scripts As String()) As String
        Dim folder = Path.Combine(root, kind, version)
        Directory.CreateDirectory(folder)
        For i = 0 To scripts.Length - 1 Step 2
            File.WriteAllText(Path.Combine(folder, scripts(i)), scripts(i + 1))
        Next
        File.WriteAllText(Path.Combine(folder, "manifest.json"), manifestJson, New UTF8Encoding(True))
        Return folder
    End Function

    Private Shared Function ScriptManifest(version As String, scriptPath As String, checksum As String) As String
        Return "{""packageVersion"":""" & version & """,""packageType"":""migration"",""createdAt"":""2026-01-01"",""sourceDatabase"":""ait_erp"",""executionOrder"":[""schema""],""scripts"":[" &
               "{""order"":1,""type"":""schema"",""name"":""one"",""path"":""" & scriptPath & """,""checksumSha256"":""" & checksum & """}]}"
    End Function

    Private Shared Function Sha256Of(text As String) As String
        Using sha = Security.Cryptography.SHA256.Create()
            Return String.Concat(sha.ComputeHash(Encoding.UTF8.GetBytes(text)).Select(Function(b) b.ToString("x2")))
        End Using
    End Function

    Private Shared Function Run(root As String) As UpgradePackageExecutionResult
        Return UpgradePackageRunner.RunPendingMigrations(New UpgradePackageExecutionOptions() With {.ConnectionString = UnusedConnectionString, .PackageRoot = root}, Nothing)
    End Function

    <Fact>
    Public Sub Manifest_IsReadWithItsScriptsThroughAByteOrderMark()
        Dim root = TempFolder()
        Dim folder = WritePackage(root, "migrations", "2026.01.15-a", ScriptManifest("2026.01.15-a", "sql/one.sql", Sha256Of("SELECT 1")), "one.sql", "SELECT 1")

        Dim manifest = UpgradePackageJson.LoadManifest(Path.Combine(folder, "manifest.json"))

        Assert.Equal("2026.01.15-a", manifest.PackageVersion)
        Assert.Equal("migration", manifest.PackageType)
        Assert.Equal("sql/one.sql", manifest.Scripts.Single().Path)
        Assert.Equal(Sha256Of("SELECT 1"), manifest.Scripts.Single().ChecksumSha256)
    End Sub

    <Fact>
    Public Sub Packages_AreFoundInFolderNameOrderWithoutHelperFolders()
        Dim root = TempFolder()
        For Each version In {"2026.02.01-b", "2026.01.15-a", "_drafts"}
            WritePackage(root, "migrations", version, ScriptManifest(version, "one.sql", Sha256Of("SELECT 1")), "one.sql", "SELECT 1")
        Next
        Directory.CreateDirectory(Path.Combine(root, "migrations", "2026.03.01-no-manifest"))
        WritePackage(root, "baseline", "2026.01.01-baseline", ScriptManifest("2026.01.01-baseline", "one.sql", Sha256Of("SELECT 1")), "one.sql", "SELECT 1")
        WritePackage(root, "baseline", "2026.05.12-baseline", ScriptManifest("2026.05.12-baseline", "one.sql", Sha256Of("SELECT 1")), "one.sql", "SELECT 1")

        Dim found = UpgradePackageRunner.FindMigrationPackages(root).Select(Function(p) Path.GetFileName(Path.GetDirectoryName(p))).ToList()

        Assert.Equal({"2026.01.15-a", "2026.02.01-b"}, found)
        Assert.Equal("2026.05.12-baseline", Path.GetFileName(Path.GetDirectoryName(UpgradePackageRunner.FindLatestBaselinePackage(root))))
    End Sub

    <Fact>
    Public Sub AScriptChangedAfterItsManifest_IsRefusedBeforeAnyPackageRuns()
        Dim root = TempFolder()
        WritePackage(root, "migrations", "2026.01.15-a", ScriptManifest("2026.01.15-a", "one.sql", Sha256Of("SELECT 1")), "one.sql", "SELECT 1")
        WritePackage(root, "migrations", "2026.02.01-b", ScriptManifest("2026.02.01-b", "one.sql", Sha256Of("SELECT 2")), "one.sql", "SELECT 2 -- edited")

        Dim result = Run(root)

        Assert.False(result.Succeeded)
        Assert.Contains("checksum mismatch: 2026.02.01-b/one.sql", result.ErrorMessage)
        Assert.Equal(0, result.CompletedSteps)
    End Sub

    <Theory>
    <InlineData("missing packageVersion", "", "one.sql", "valid")>
    <InlineData("checksum is invalid", "v1", "one.sql", "not-a-sha")>
    <InlineData("escapes package folder", "v1", "../outside.sql", "valid")>
    <InlineData("script not found", "v1", "missing.sql", "valid")>
    Public Sub ManifestRuleBreaks_AreRefused(expected As String, version As String, scriptPath As String, checksum As String)
        Dim root = TempFolder()
        File.WriteAllText(Path.Combine(root, "outside.sql"), "SELECT 1")
        WritePackage(root, "migrations", "2026.01.15-a", ScriptManifest(version, scriptPath, If(checksum = "valid", Sha256Of("SELECT 1"), checksum)), "one.sql", "SELECT 1")

        Dim result = Run(Path.Combine(root))

        Assert.False(result.Succeeded)
        Assert.Contains(expected, result.ErrorMessage, StringComparison.OrdinalIgnoreCase)
    End Sub

    <Fact>
    Public Sub Scripts_SplitIntoBatchesOnlyAtLinesHoldingGo()
        Dim script = "CREATE TABLE a (x int)" & vbCrLf & "GO" & vbCrLf &
                     "SELECT 'GO' AS go_text" & vbCrLf & "  go -- next batch" & vbCrLf &
                     "PRINT 1" & vbLf & "GOTO done" & vbLf & "GO" & vbLf

        Dim batches = CType(CallPrivate(GetType(UpgradePackageRunner), "SplitSqlBatches", script), String()).
            Where(Function(b) Not String.IsNullOrWhiteSpace(b)).Select(Function(b) b.Trim()).ToArray()

        Assert.Equal({"CREATE TABLE a (x int)", "SELECT 'GO' AS go_text", "PRINT 1" & vbLf & "GOTO done"}, batches)
    End Sub

    <Fact>
    Public Sub ABatchThatAlsoAltersATable_IsNotTakenForADefaultAlone()
        ' A batch holding only a DEFAULT may be skipped when its column already has one; a batch
        ' that also adds a column must run.
        Dim args As Object() = {"ALTER TABLE [dbo].[Items] ADD DEFAULT ((0)) FOR [Qty]", "", "", ""}
        Assert.True(CBool(CallPrivate(GetType(UpgradePackageRunner), "TryExtractSingleDefaultConstraintTarget", args)))
        Assert.Equal({"dbo", "Items", "Qty"}, {args(1), args(2), args(3)})

        args(0) = "ALTER TABLE [dbo].[Items] ADD [Barcode2] nvarchar(50) NULL" & vbCrLf & args(0)
        Assert.False(CBool(CallPrivate(GetType(UpgradePackageRunner), "TryExtractSingleDefaultConstraintTarget", args)))
    End Sub
End Class
