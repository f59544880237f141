' Finds and runs SQL upgrade packages against a SQL Server database, either the latest baseline
' package or every migration package in order. Each package is a folder whose manifest.json lists
' relative script paths, order values and SHA-256 checksums. Folders are found under a package
' root and sorted by name, and manifests and checksums are validated before any script runs. Each
' script is checked against dbo.upgrade_history, split into GO batches that run in their own
' transactions, and recorded there as succeeded or failed. In continue-after-failure mode, failed
' postchecks and one registered legacy repair script are deferred and settled after all packages,
' and HTML templates can be snapshotted before migrations and written back afterwards.
Imports System.Globalization
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Stateless entry point: every member is Shared, and the private constructor stops instances, so
''' all state for a run travels through the options object, the result objects and the deferral
''' lists passed between methods.
''' </summary>
Public NotInheritable Class UpgradePackageRunner

    ''' <summary>
    ''' Length in characters of upgrade_history.package_version; EnsureUpgradeHistoryTable uses it
    ''' to create the column and to widen an older, narrower column, so package versions up to this
    ''' length can be recorded.
    ''' </summary>
    Private Const UpgradeHistoryPackageVersionLength As Integer = 128
    ''' <summary>
    ''' Command timeout in seconds applied to every SqlCommand this class issues, including each
    ''' script batch; ExecuteSqlScriptFile also quotes it in its timeout message.
    ''' </summary>
    Private Const PackageScriptCommandTimeoutSeconds As Integer = 120
    ''' <summary>
    ''' SQL Server error numbers examined when a batch fails; the duplicate-object number allows a
    ''' CREATE of a programmable object to be retried as ALTER, and the other two together identify
    ''' a default constraint that already exists.
    ''' </summary>
    Private Const SqlErrorObjectAlreadyExists As Integer = 2714
    Private Const SqlErrorDuplicateDefaultConstraint As Integer = 1781
    Private Const SqlErrorConstraintOrIndexCreateFailed As Integer = 1750
    ''' <summary>
    ''' Package versions exposed through IsFreshInstallOnlyMigration and
    ''' GetFreshInstallOnlyMigrationVersions; nothing in this class skips them by itself, so
    ''' skipping one during a run depends on it appearing in ExcludedPackageVersions.
    ''' </summary>
    Private Shared ReadOnly FreshInstallOnlyMigrationVersions As String() = {"2026.05.12.018-default-admin-cashier-role-bootstrap"}

    Private Sub New()
    End Sub

    ''' <summary>
    ''' An embedded package store takes precedence; otherwise three folders near the startup path
    ''' are probed and the first that exists wins, and if none exists the first candidate is still
    ''' returned so later Directory.Exists checks simply find no packages.
    ''' </summary>
    Public Shared Function GetDefaultPackageRoot() As String
        If EmbeddedSetupPackageStore.HasEmbeddedUpgradePackages() Then
            Return EmbeddedSetupPackageStore.GetPackageRoot()
        End If

        ' With a startup path ending in bin\Debug the candidates are bin\Debug\UpgradePackages,
        ' bin\UpgradePackages and the project folder's UpgradePackages, covering a deployed layout
        ' and a build output layout.
        Dim candidateRoots As String() = {
            Path.Combine(Application.StartupPath, "UpgradePackages"),
            Path.GetFullPath(Path.Combine(Application.StartupPath, "..\UpgradePackages")),
            Path.GetFullPath(Path.Combine(Application.StartupPath, "..\..\UpgradePackages"))
        }
        For Each candidateRoot In candidateRoots
            If Directory.Exists(candidateRoot) Then
                Return candidateRoot
            End If
        Next

        ' Returning a missing path rather than Nothing keeps callers' Path.Combine calls valid;
        ' the message builder can still show where packages were expected.
        Return candidateRoots(0)
    End Function

    ''' <summary>
    ''' Returns the full path of the manifest in the lexically last version folder under baseline,
    ''' or an empty string when the folder or any manifest is missing; a blank root falls back to
    ''' GetDefaultPackageRoot.
    ''' </summary>
    Public Shared Function FindLatestBaselinePackage(packageRoot As String) As String
        If String.IsNullOrWhiteSpace(packageRoot) Then
            packageRoot = GetDefaultPackageRoot()
        End If

        Dim baselineRoot = Path.Combine(packageRoot, "baseline")
        If Not Directory.Exists(baselineRoot) Then
            Return String.Empty
        End If

        Dim manifests As New List(Of String)()
        ' Only immediate subfolders are scanned, and a folder without manifest.json is ignored
        ' rather than treated as an error.
        For Each versionFolder In Directory.GetDirectories(baselineRoot)
            If IsHelperPackageFolder(versionFolder) Then
                Continue For
            End If
            Dim manifestPath = Path.Combine(versionFolder, "manifest.json")
            If File.Exists(manifestPath) Then
                manifests.Add(manifestPath)
            End If
        Next

        If manifests.Count = 0 Then
            Return String.Empty
        End If

        ' All paths share the same baseline prefix, so the ordinal case-insensitive sort orders
        ' them by folder name; "latest" therefore relies on folder names sorting in release order,
        ' and a name like "v10" sorts before "v9".
        manifests.Sort(StringComparer.OrdinalIgnoreCase)
        Return manifests(manifests.Count - 1)
    End Function

    ''' <summary>
    ''' True only when FindLatestBaselinePackage finds a manifest, so it scans the file system on
    ''' every call.
    ''' </summary>
    Public Shared Function HasBaselinePackage(packageRoot As String) As Boolean
        Return Not String.IsNullOrWhiteSpace(FindLatestBaselinePackage(packageRoot))
    End Function

    ''' <summary>
    ''' Resolves a blank root the same way as FindLatestBaselinePackage so the message names the
    ''' folder that was actually searched and the baseline\{version}\manifest.json layout expected
    ''' inside it.
    ''' </summary>
    Public Shared Function BuildMissingBaselinePackageMessage(packageRoot As String) As String
        If String.IsNullOrWhiteSpace(packageRoot) Then
            packageRoot = GetDefaultPackageRoot()
        End If

        Return "No baseline package was found under " & packageRoot & ". Rebuild MAX Setup Wizard with MaxDeploymentAutomation so the embedded UpgradePackages archive contains a baseline package. Expected baseline layout: " & Path.Combine(packageRoot, "baseline") & "\{baseline-version}\manifest.json. Legacy aitdata.xml fallback has been removed."
    End Function

    ''' <summary>
    ''' Lists the migration folders on each call; only the count is used.
    ''' </summary>
    Public Shared Function HasMigrationPackages(packageRoot As String) As Boolean
        Return FindMigrationPackages(packageRoot).Count > 0
    End Function

    ''' <summary>
    ''' Returns a new list so callers cannot change the shared array that
    ''' IsFreshInstallOnlyMigration reads.
    ''' </summary>
    Public Shared Function GetFreshInstallOnlyMigrationVersions() As List(Of String)
        Return New List(Of String)(FreshInstallOnlyMigrationVersions)
    End Function

    ''' <summary>
    ''' Exact whole-string match ignoring case; a blank version is never treated as
    ''' fresh-install-only.
    ''' </summary>
    Public Shared Function IsFreshInstallOnlyMigration(packageVersion As String) As Boolean
        If String.IsNullOrWhiteSpace(packageVersion) Then
            Return False
        End If

        For Each freshInstallVersion In FreshInstallOnlyMigrationVersions
            If String.Equals(freshInstallVersion, packageVersion, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns every migration manifest path sorted by version folder name, which is the exact
    ''' order RunPendingMigrations executes them in; a missing migrations folder gives an empty list
    ''' rather than an error.
    ''' </summary>
    Public Shared Function FindMigrationPackages(packageRoot As String) As List(Of String)
        If String.IsNullOrWhiteSpace(packageRoot) Then
            packageRoot = GetDefaultPackageRoot()
        End If

        Dim migrationsRoot = Path.Combine(packageRoot, "migrations")
        Dim manifests As New List(Of String)()
        If Not Directory.Exists(migrationsRoot) Then
            Return manifests
        End If

        ' Each version folder contributes at most one manifest; folders without manifest.json and
        ' helper folders are silently left out.
        For Each versionFolder In Directory.GetDirectories(migrationsRoot)
            If IsHelperPackageFolder(versionFolder) Then
                Continue For
            End If
            Dim manifestPath = Path.Combine(versionFolder, "manifest.json")
            If File.Exists(manifestPath) Then
                manifests.Add(manifestPath)
            End If
        Next

        ' Same ordinal case-insensitive name sort as the baseline lookup, so folder names need a
        ' zero-padded, sortable prefix for packages to run in the intended sequence.
        manifests.Sort(StringComparer.OrdinalIgnoreCase)
        Return manifests
    End Function

    ''' <summary>
    ''' A folder whose name starts with an underscore is treated as a helper and never run as a
    ''' package; the ordinal check means only a literal "_" qualifies.
    ''' </summary>
    Private Shared Function IsHelperPackageFolder(folderPath As String) As Boolean
        Dim folderName = Path.GetFileName(folderPath)
        Return Not String.IsNullOrWhiteSpace(folderName) AndAlso folderName.StartsWith("_", StringComparison.Ordinal)
    End Function

    ''' <summary>
    ''' Runs only the single latest baseline package; unlike RunPendingMigrations a null options
    ''' argument throws to the caller, while a missing baseline is reported as a failed result with
    ''' one error.
    ''' </summary>
    Public Shared Function RunLatestBaseline(options As UpgradePackageExecutionOptions, progressCallback As Action(Of UpgradeProgressInfo)) As UpgradePackageExecutionResult
        If options Is Nothing Then
            Throw New ArgumentNullException(NameOf(options))
        End If

        Dim manifestPath = FindLatestBaselinePackage(options.PackageRoot)
        If String.IsNullOrWhiteSpace(manifestPath) Then
            Return New UpgradePackageExecutionResult() With {.Succeeded = False, .HadFailure = True, .ErrorCount = 1, .ErrorMessage = "No baseline package manifest found."}
        End If

        Return RunManifest(manifestPath, options, progressCallback)
    End Function

    ''' <summary>
    ''' Runs each migration package in sorted order after validating them all, applies exclusion and
    ''' date filters, settles deferred postchecks and recoverable repair failures after the last
    ''' package, and restores preserved HTML templates in Finally. Exceptions are turned into a
    ''' failed result instead of propagating.
    ''' </summary>
    Public Shared Function RunPendingMigrations(options As UpgradePackageExecutionOptions, progressCallback As Action(Of UpgradeProgressInfo)) As UpgradePackageExecutionResult
        Dim result As New UpgradePackageExecutionResult()
        ' Declared outside Try so the Finally block can see whether a snapshot was taken, even
        ' when a later step throws.
        Dim htmlTemplateSnapshots As List(Of HtmlTemplateSnapshot) = Nothing

        Try
            If options Is Nothing Then
                Throw New ArgumentNullException(NameOf(options))
            End If

            Dim manifests = FindMigrationPackages(options.PackageRoot)
            ' Decides Succeeded at the end; it is separate from HadFailure because, in continue
            ' mode, a package whose failures allow continuing leaves it False, so the run can end
            ' with Succeeded and HadFailure both True.
            Dim sqlFailureSeen As Boolean = False
            ' These lists are shared by every RunManifestInternal call in this run, so deferrals
            ' from early packages can be settled after later packages have run repair scripts.
            Dim deferredPostchecks As New List(Of DeferredPostcheckScript)()
            Dim deferredRecoverableScriptFailures As New List(Of DeferredRecoverableScriptFailure)()
            ' Counts every package found, including ones later skipped, so skipped packages also
            ' advance CompletedSteps and the progress bar reaches the total.
            result.TotalSteps = manifests.Count
            If manifests.Count = 0 Then
                result.Succeeded = True
                Return result
            End If

            Report(progressCallback, "Validating migration package manifests", 0, result.TotalSteps)
            ' Every package that will run is loaded and checksum-checked before the first script
            ' executes, so a broken manifest or changed script file aborts the run, through the
            ' outer Catch, before the database is touched.
            ValidateMigrationPackageFiles(manifests, options)

            ' The snapshot is taken on a separate connection before any migration runs, so it
            ' holds the templates as they were before this upgrade.
            If ShouldPreserveExistingHtmlTemplates(options) Then
                htmlTemplateSnapshots = SnapshotExistingHtmlTemplates(options.ConnectionString)
                If htmlTemplateSnapshots.Count > 0 Then
                    Report(progressCallback, "Existing HTML templates will be preserved during upgrade: " & htmlTemplateSnapshots.Count.ToString(), 0, result.TotalSteps)
                End If
            End If

            For Each manifestPath In manifests
                If IsCancellationRequested(options) Then
                    result.WasCanceled = True
                    Exit For
                End If
                ' The version used for filtering is the folder name, while history rows use the
                ' manifest's own packageVersion; the two can differ.
                Dim packageVersion = Path.GetFileName(Path.GetDirectoryName(manifestPath))
                ' Excluded and too-old packages count as completed steps but never open a
                ' connection or write history rows.
                If IsPackageExcluded(options, packageVersion) Then
                    result.CompletedSteps += 1
                    Report(progressCallback, "Skipped migration package: " & packageVersion, result.CompletedSteps, result.TotalSteps)
                    Continue For
                End If

                If IsPackageBeforeMinimumDate(options, manifestPath) Then
                    result.CompletedSteps += 1
                    Report(progressCallback, "Skipped migration package before selected date: " & packageVersion, result.CompletedSteps, result.TotalSteps)
                    Continue For
                End If

                Report(progressCallback, "Migration package: " & packageVersion, result.CompletedSteps, result.TotalSteps)
                ' Runs the package with the shared deferral lists, so its postcheck and legacy
                ' repair failures can be deferred instead of failing it.
                Dim packageResult = RunManifestInternal(manifestPath, options, progressCallback, deferredPostchecks, deferredRecoverableScriptFailures)
                result.CompletedSteps += 1
                ' Overwritten per package, so after the loop it names the last package actually
                ' run.
                result.PackageVersion = packageResult.PackageVersion
                ' Moving on after a failed package needs all three: the package failed, continue
                ' mode is on, and the failure came from script execution (CanContinueAfterFailure)
                ' rather than from loading or validating the package.
                Dim continuePackageWithFailures = packageResult.HadFailure AndAlso ShouldContinueAfterSqlFailure(options) AndAlso packageResult.CanContinueAfterFailure
                If packageResult.HadFailure Then
                    result.HadFailure = True
                    If packageResult.CanContinueAfterFailure Then
                        result.CanContinueAfterFailure = True
                    End If
                    ' A failed package adds at least one error even if it reported zero, so
                    ' ErrorCount never understates the number of failed packages.
                    result.ErrorCount += Math.Max(1, packageResult.ErrorCount)
                    result.ErrorMessage = AppendErrorMessage(result.ErrorMessage, packageResult.ErrorMessage)
                    ' A failure the run cannot continue past marks the run unsuccessful even when
                    ' the loop goes on, since Succeeded is computed from this flag.
                    If Not continuePackageWithFailures Then
                        sqlFailureSeen = True
                    End If
                End If
                If packageResult.WasCanceled Then
                    result.WasCanceled = True
                    Exit For
                End If
                ' Because RunManifestInternal sets Succeeded False whenever HadFailure is True,
                ' this branch either continues in continue mode or stops the whole run at the
                ' first failed package.
                If Not packageResult.Succeeded Then
                    If continuePackageWithFailures Then
                        Report(progressCallback, "Migration package completed with warnings; continuing with next package: " & packageVersion, result.CompletedSteps, result.TotalSteps)
                        Continue For
                    End If

                    sqlFailureSeen = True
                    Exit For
                End If
            Next

            ' Deferred postchecks are retried once, on a fresh connection, after all packages have
            ' had a chance to repair what they checked; this also runs when the loop stopped
            ' early, but not after cancellation.
            If Not result.WasCanceled AndAlso deferredPostchecks.Count > 0 Then
                Dim retryResult = RetryDeferredPostchecks(deferredPostchecks, options, progressCallback)
                If retryResult.ResolvedCount > 0 Then
                    Report(progressCallback, "Resolved deferred postchecks after later repair scripts: " & retryResult.ResolvedCount.ToString(), result.CompletedSteps, result.TotalSteps)
                End If

                ' Postchecks still failing count as ordinary errors; in stop-on-failure mode they
                ' make the run unsuccessful, in continue mode they only flag HadFailure.
                If retryResult.ErrorCount > 0 Then
                    result.HadFailure = True
                    If ShouldContinueAfterSqlFailure(options) Then
                        result.CanContinueAfterFailure = True
                    End If
                    result.ErrorCount += retryResult.ErrorCount
                    result.ErrorMessage = AppendErrorMessage(result.ErrorMessage, retryResult.ErrorMessage)
                    If Not ShouldContinueAfterSqlFailure(options) Then
                        sqlFailureSeen = True
                    End If
                End If
            End If

            ' Deferred legacy repair failures are not re-executed;
            ' ResolveDeferredRecoverableScriptFailures only checks whether the account data ended
            ' up valid after later packages.
            If Not result.WasCanceled AndAlso deferredRecoverableScriptFailures.Count > 0 Then
                Dim recoverableResult = ResolveDeferredRecoverableScriptFailures(deferredRecoverableScriptFailures, options, progressCallback)
                If recoverableResult.ResolvedCount > 0 Then
                    Report(progressCallback, "Resolved recoverable legacy repair failures after validation: " & recoverableResult.ResolvedCount.ToString(), result.CompletedSteps, result.TotalSteps)
                End If

                If recoverableResult.ErrorCount > 0 Then
                    result.HadFailure = True
                    If ShouldContinueAfterSqlFailure(options) Then
                        result.CanContinueAfterFailure = True
                    End If
                    result.ErrorCount += recoverableResult.ErrorCount
                    result.ErrorMessage = AppendErrorMessage(result.ErrorMessage, recoverableResult.ErrorMessage)
                    If Not ShouldContinueAfterSqlFailure(options) Then
                        sqlFailureSeen = True
                    End If
                End If
            End If

            ' A canceled run is never successful, even when every package that ran succeeded.
            result.Succeeded = Not result.WasCanceled AndAlso Not sqlFailureSeen
        Catch ex As Exception
            ' Anything thrown in the Try, including the up-front validation or a null options
            ' argument, ends the run here; ErrorMessage is replaced with this exception's message,
            ' and Succeeded keeps its initial value.
            result.HadFailure = True
            result.ErrorCount += 1
            result.ErrorMessage = ex.Message
            Report(progressCallback, "Migration package failed: " & ex.Message, result.CompletedSteps, result.TotalSteps)
        Finally
            ' Restore runs after success, failure or cancellation, as long as a non-empty snapshot
            ' was taken; a restore failure always forces Succeeded to False.
            If ShouldPreserveExistingHtmlTemplates(options) AndAlso htmlTemplateSnapshots IsNot Nothing AndAlso htmlTemplateSnapshots.Count > 0 Then
                Try
                    Dim restoredCount = RestoreExistingHtmlTemplates(options.ConnectionString, htmlTemplateSnapshots)
                    Report(progressCallback, "Preserved existing HTML templates after migrations: " & restoredCount.ToString(), result.CompletedSteps, result.TotalSteps)
                Catch ex As Exception
                    result.HadFailure = True
                    result.ErrorCount += 1
                    result.ErrorMessage = AppendErrorMessage(result.ErrorMessage, "HTML template preservation failed: " & ex.Message)
                    result.Succeeded = False
                    Report(progressCallback, "HTML template preservation failed: " & ex.Message, result.CompletedSteps, result.TotalSteps)
                End Try
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Runs a single manifest without deferral lists, so postcheck and legacy repair failures here
    ''' are never deferred and count as ordinary script failures.
    ''' </summary>
    Public Shared Function RunManifest(manifestPath As String, options As UpgradePackageExecutionOptions, progressCallback As Action(Of UpgradeProgressInfo)) As UpgradePackageExecutionResult
        Return RunManifestInternal(manifestPath, options, progressCallback, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Validates the manifest and every script checksum, then runs scripts in Order/path order over
    ''' one connection, skipping scripts already recorded as successful and writing a history row
    ''' for each attempt. The deferral lists may be Nothing, which turns deferral off.
    ''' </summary>
    Private Shared Function RunManifestInternal(manifestPath As String, options As UpgradePackageExecutionOptions, progressCallback As Action(Of UpgradeProgressInfo), deferredPostchecks As List(Of DeferredPostcheckScript), deferredRecoverableScriptFailures As List(Of DeferredRecoverableScriptFailure)) As UpgradePackageExecutionResult
        Dim result As New UpgradePackageExecutionResult()

        Try
            If options Is Nothing Then
                Throw New ArgumentNullException(NameOf(options))
            End If

            If String.IsNullOrWhiteSpace(options.ConnectionString) Then
                Throw New ArgumentException("ConnectionString is required.")
            End If

            ' Manifest loading, validation and checksum checks all throw into the outer Catch, so
            ' a bad package fails as a whole with no script executed.
            Dim manifest = UpgradePackageJson.LoadManifest(manifestPath)
            ValidateManifest(manifest)
            result.PackageVersion = manifest.PackageVersion

            Dim manifestFolder = Path.GetDirectoryName(manifestPath)
            ValidateManifestScriptFiles(manifestPath, manifest)
            ' Sorting a copy leaves the manifest's own script list in file order.
            Dim scripts As New List(Of UpgradePackageScript)(manifest.Scripts)
            scripts.Sort(AddressOf CompareScripts)
            result.TotalSteps = scripts.Count

            ' One connection serves the whole package; each batch commits in its own transaction,
            ' so a failing script can leave its earlier batches applied.
            Using cn As New SqlConnection(options.ConnectionString)
                cn.Open()
                ' Creating or upgrading the history table first makes the lookups and inserts
                ' below valid on a database that has never been upgraded.
                EnsureUpgradeHistoryTable(cn)

                For Each script In scripts
                    If IsCancellationRequested(options) Then
                        result.WasCanceled = True
                        Exit For
                    End If
                    Dim scriptPath = ResolvePackageScriptPath(manifestFolder, script.Path)
                    Report(progressCallback, "Package script: " & script.Path, result.CompletedSteps, result.TotalSteps)
                    ' The file is hashed again just before it runs, so a file changed after the
                    ' up-front validation is still refused.
                    ValidateResolvedScriptChecksum(manifest.PackageVersion, script.Path, scriptPath, script.ChecksumSha256)

                    ' A script is skipped only when a success row has the same package version,
                    ' script path and checksum; editing a script changes its checksum and makes it
                    ' run again.
                    If IsScriptAlreadyApplied(cn, manifest, script) Then
                        result.CompletedSteps += 1
                        Report(progressCallback, "Already applied: " & script.Path, result.CompletedSteps, result.TotalSteps)
                        Continue For
                    End If

                    Try
                        ' In continue mode ExecuteSqlScriptFile runs every batch and throws once
                        ' at the end, so a partly failed script still lands in this Catch and is
                        ' recorded as failed.
                        ExecuteSqlScriptFile(cn, scriptPath, ShouldContinueAfterSqlFailure(options))
                        ' History is written only after execution returns normally; if this insert
                        ' itself throws, the script is handled like a failed script.
                        MarkScriptApplied(cn, manifest, script)
                        Report(progressCallback, "Applied: " & script.Path, result.CompletedSteps, result.TotalSteps)
                    Catch ex As Exception
                        ' The legacy repair check comes first, so a script matching both rules is
                        ' deferred as a legacy repair and never as a postcheck.
                        Dim deferRecoverableScriptFailure = ShouldDeferRecoverableLegacyScriptFailure(options, deferredRecoverableScriptFailures, manifest, script)
                        Dim deferPostcheckFailure = False
                        If Not deferRecoverableScriptFailure Then
                            deferPostcheckFailure = ShouldDeferPostcheckFailure(options, deferredPostchecks, script)
                        End If

                        ' Deferred failures do not set HadFailure, so a package whose only
                        ' failures were deferred still reports success; their outcome is decided
                        ' after all packages.
                        If Not deferRecoverableScriptFailure AndAlso Not deferPostcheckFailure Then
                            result.HadFailure = True
                            If ShouldContinueAfterSqlFailure(options) Then
                                result.CanContinueAfterFailure = True
                            End If
                            result.ErrorCount += 1
                            result.ErrorMessage = AppendErrorMessage(result.ErrorMessage, script.Path & ": " & ex.Message)
                        End If
                        ' A failed row is written for every failure, deferred or not; the filtered
                        ' unique index covers only success rows, so repeated failed rows are
                        ' allowed. A logging error is reported and never replaces the script
                        ' error.
                        Try
                            MarkScriptFailed(cn, manifest, script, ex.Message)
                        Catch logEx As Exception
                            Report(progressCallback, "Failed to log package script error: " & script.Path & " - " & logEx.Message, result.CompletedSteps, result.TotalSteps)
                        End Try

                        If deferRecoverableScriptFailure Then
                            ' Stores the resolved file path, the manifest-relative name and the
                            ' checksum so the resolver can find the same script and file again
                            ' after later packages.
                            deferredRecoverableScriptFailures.Add(New DeferredRecoverableScriptFailure() _
                            With {.ManifestPath = manifestPath, .PackageVersion = manifest.PackageVersion, .ScriptPath = scriptPath, .ScriptName = script.Path, .ChecksumSha256 = script.ChecksumSha256, .FailureMessage = ex.Message})
                            Report(progressCallback, "Legacy repair script failed; deferring validation after current repair packages: " & script.Path & " - " & ex.Message, result.CompletedSteps, result.TotalSteps)
                            Continue For
                        ElseIf deferPostcheckFailure Then
                            deferredPostchecks.Add(New DeferredPostcheckScript() _
                            With {.ManifestPath = manifestPath, .PackageVersion = manifest.PackageVersion, .ScriptPath = scriptPath, .ScriptName = script.Path, .ChecksumSha256 = script.ChecksumSha256})
                            Report(progressCallback, "Package postcheck failed; deferring retry after later packages: " & script.Path & " - " & ex.Message, result.CompletedSteps, result.TotalSteps)
                            Continue For
                        ElseIf ShouldContinueAfterSqlFailure(options) Then
                            Report(progressCallback, "Package script failed; continuing with next script: " & script.Path & " - " & ex.Message, result.CompletedSteps, result.TotalSteps)
                            Continue For
                        Else
                            Report(progressCallback, "Package script failed; stopping package: " & script.Path & " - " & ex.Message, result.CompletedSteps, result.TotalSteps)
                            ' Stop-on-failure mode ends this package at the first failing script;
                            ' the Finally below still counts the failed script as a completed
                            ' step.
                            Exit For
                        End If
                    Finally
                        ' Runs for success, deferral, continue and Exit For alike; the
                        ' already-applied path exits before this Try and counts its step itself,
                        ' so no script is counted twice. The Nothing message pushes only the new
                        ' counts.
                        result.CompletedSteps += 1
                        Report(progressCallback, Nothing, result.CompletedSteps, result.TotalSteps)
                    End Try
                Next
            End Using

            ' Without HadFailure, a package whose failures were all deferred counts as succeeded.
            result.Succeeded = Not result.WasCanceled AndAlso Not result.HadFailure
        Catch ex As Exception
            ' Reached for problems outside individual scripts such as a missing connection string,
            ' a bad manifest or an unreachable server; CanContinueAfterFailure stays False, so
            ' RunPendingMigrations stops after this package.
            result.HadFailure = True
            result.ErrorCount += 1
            result.ErrorMessage = ex.Message
            Report(progressCallback, "Package failed: " & ex.Message, result.CompletedSteps, result.TotalSteps)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' For each deferred legacy repair failure, reloads the manifest, confirms the same script and
    ''' checksum are still listed and on disk, checks that it is still registered as recoverable,
    ''' and runs the account hierarchy validation. If the data passes, a success row is written so
    ''' later runs skip the script, without re-executing it.
    ''' </summary>
    Private Shared Function ResolveDeferredRecoverableScriptFailures(deferredScripts As List(Of DeferredRecoverableScriptFailure), options As UpgradePackageExecutionOptions, progressCallback As Action(Of UpgradeProgressInfo)) As DeferredRecoverableScriptResult
        Dim result As New DeferredRecoverableScriptResult()
        If deferredScripts Is Nothing OrElse deferredScripts.Count = 0 Then
            Return result
        End If

        Try
            ' A fresh connection is opened because the package connections were closed when their
            ' packages finished.
            Using cn As New SqlConnection(options.ConnectionString)
                cn.Open()
                EnsureUpgradeHistoryTable(cn)

                For Each deferredScript In deferredScripts
                    If IsCancellationRequested(options) Then
                        Exit For
                    End If

                    ' Steps are reported as 0 of 0 because this phase is not part of the package
                    ' step count.
                    Report(progressCallback, "Validating recoverable legacy repair failure: " & deferredScript.PackageVersion & " / " & deferredScript.ScriptName, 0, 0)
                    Try
                        Dim manifest = UpgradePackageJson.LoadManifest(deferredScript.ManifestPath)
                        Dim script = FindManifestScript(manifest, deferredScript.ScriptName, deferredScript.ChecksumSha256)
                        If script Is Nothing Then
                            Throw New ApplicationException("Recoverable legacy script is no longer present in manifest.")
                        End If

                        ValidateResolvedScriptChecksum(deferredScript.PackageVersion, deferredScript.ScriptName, deferredScript.ScriptPath, deferredScript.ChecksumSha256)
                        If Not IsRecoverableLegacyAccountHierarchyRepairScript(manifest, script) Then
                            Throw New ApplicationException("Script is not registered as a recoverable legacy repair.")
                        End If

                        ' An empty string means the hierarchy passed; any text is the reason it
                        ' still fails, raised as this entry's error.
                        Dim recoveryValidationError = ValidateAccountHierarchyRecovery(cn)
                        If Not String.IsNullOrWhiteSpace(recoveryValidationError) Then
                            Throw New ApplicationException(recoveryValidationError)
                        End If

                        ' Guarded so that a success row already present does not make the insert
                        ' collide with the filtered unique index.
                        If Not IsScriptAlreadyApplied(cn, manifest, script) Then
                            MarkScriptApplied(cn, manifest, script)
                        End If

                        result.ResolvedCount += 1
                        Report(progressCallback, "Resolved recoverable legacy repair failure: " & deferredScript.PackageVersion & " / " & deferredScript.ScriptName, 0, 0)
                    Catch ex As Exception
                        ' Each still-failing entry adds one error and the loop moves on, so one
                        ' bad entry does not hide the result of the others.
                        result.ErrorCount += 1
                        result.ErrorMessage = AppendErrorMessage(result.ErrorMessage, deferredScript.ScriptName & ": " & ex.Message)
                        Report(progressCallback, "Recoverable legacy repair still failing: " & deferredScript.PackageVersion & " / " & deferredScript.ScriptName & " - " & ex.Message, 0, 0)
                    End Try
                Next
            End Using
        Catch ex As Exception
            ' Only failures outside the per-entry Try, such as opening the connection, land here,
            ' adding one error for the whole phase.
            result.ErrorCount += 1
            result.ErrorMessage = AppendErrorMessage(result.ErrorMessage, "Recoverable legacy repair validation failed: " & ex.Message)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Re-executes each deferred postcheck after all packages have run, unless a success row for
    ''' the same version, path and checksum appeared in the meantime, and records success. Each
    ''' entry is counted as resolved or failed on its own.
    ''' </summary>
    Private Shared Function RetryDeferredPostchecks(deferredPostchecks As List(Of DeferredPostcheckScript), options As UpgradePackageExecutionOptions, progressCallback As Action(Of UpgradeProgressInfo)) As DeferredPostcheckRetryResult
        Dim result As New DeferredPostcheckRetryResult()
        If deferredPostchecks Is Nothing OrElse deferredPostchecks.Count = 0 Then
            Return result
        End If

        Try
            Using cn As New SqlConnection(options.ConnectionString)
                cn.Open()
                EnsureUpgradeHistoryTable(cn)

                For Each deferredPostcheck In deferredPostchecks
                    If IsCancellationRequested(options) Then
                        Exit For
                    End If

                    Report(progressCallback, "Retrying deferred postcheck: " & deferredPostcheck.PackageVersion & " / " & deferredPostcheck.ScriptName, 0, 0)
                    Try
                        Dim manifest = UpgradePackageJson.LoadManifest(deferredPostcheck.ManifestPath)
                        Dim script = FindManifestScript(manifest, deferredPostcheck.ScriptName, deferredPostcheck.ChecksumSha256)
                        If script Is Nothing Then
                            Throw New ApplicationException("Deferred postcheck script is no longer present in manifest.")
                        End If

                        ' The file is verified again because it may have changed since the package
                        ' ran.
                        ValidateResolvedScriptChecksum(deferredPostcheck.PackageVersion, deferredPostcheck.ScriptName, deferredPostcheck.ScriptPath, deferredPostcheck.ChecksumSha256)
                        If Not IsScriptAlreadyApplied(cn, manifest, script) Then
                            ' Run in stop-on-failure mode so the first failing batch throws
                            ' straight away and the postcheck is counted as still failing.
                            ExecuteSqlScriptFile(cn, deferredPostcheck.ScriptPath, False)
                            MarkScriptApplied(cn, manifest, script)
                        End If

                        result.ResolvedCount += 1
                        Report(progressCallback, "Resolved deferred postcheck: " & deferredPostcheck.PackageVersion & " / " & deferredPostcheck.ScriptName, 0, 0)
                    Catch ex As Exception
                        result.ErrorCount += 1
                        result.ErrorMessage = AppendErrorMessage(result.ErrorMessage, deferredPostcheck.ScriptName & ": " & ex.Message)
                        Report(progressCallback, "Deferred postcheck still failing: " & deferredPostcheck.PackageVersion & " / " & deferredPostcheck.ScriptName & " - " & ex.Message, 0, 0)
                    End Try
                Next
            End Using
        Catch ex As Exception
            result.ErrorCount += 1
            result.ErrorMessage = AppendErrorMessage(result.ErrorMessage, "Deferred postcheck retry failed: " & ex.Message)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Enforces the manifest rules every run relies on: version, type and at least one script are
    ''' present, every script has a relative path, and each checksum is 64 hexadecimal characters.
    ''' Any breach throws and fails the package before anything runs.
    ''' </summary>
    Private Shared Sub ValidateManifest(manifest As UpgradePackageManifest)
        If manifest Is Nothing Then
            Throw New ApplicationException("Package manifest is empty.")
        End If

        If String.IsNullOrWhiteSpace(manifest.PackageVersion) Then
            Throw New ApplicationException("Package manifest missing packageVersion.")
        End If

        If String.IsNullOrWhiteSpace(manifest.PackageType) Then
            Throw New ApplicationException("Package manifest missing packageType.")
        End If

        If manifest.Scripts Is Nothing OrElse manifest.Scripts.Count = 0 Then
            Throw New ApplicationException("Package manifest has no scripts.")
        End If

        Dim seenPaths As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each script In manifest.Scripts
            If script Is Nothing Then
                Throw New ApplicationException("Package manifest contains an empty script entry.")
            End If

            If String.IsNullOrWhiteSpace(script.Path) Then
                Throw New ApplicationException("Package manifest contains a script with no path.")
            End If

            If Path.IsPathRooted(script.Path) Then
                Throw New ApplicationException("Package script path must be relative: " & script.Path)
            End If

            ' Paths are trimmed and compared ignoring case, so "scripts/a.sql" and " Scripts/A.sql
            ' " count as the same script and are rejected as duplicates.
            If Not seenPaths.Add(script.Path.Trim()) Then
                Throw New ApplicationException("Package manifest contains a duplicate script path: " & script.Path)
            End If

            If String.IsNullOrWhiteSpace(script.ChecksumSha256) Then
                Throw New ApplicationException("Package script checksum is missing: " & script.Path)
            End If

            ' Surrounding spaces are ignored for this format check; the value is used as stored
            ' for the comparison with the file's hash.
            If Not Regex.IsMatch(script.ChecksumSha256.Trim(), "^[0-9a-fA-F]{64}$") Then
                Throw New ApplicationException("Package script checksum is invalid: " & script.Path)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Pre-flight pass over the packages a migration run will execute: loads, validates and
    ''' checksums each one, skipping the same excluded and too-old packages the run skips.
    ''' Cancellation returns quietly, leaving the run loop to record it.
    ''' </summary>
    Private Shared Sub ValidateMigrationPackageFiles(manifests As List(Of String), options As UpgradePackageExecutionOptions)
        If manifests Is Nothing Then
            Return
        End If

        For Each manifestPath In manifests
            If IsCancellationRequested(options) Then
                Return
            End If

            Dim packageVersion = Path.GetFileName(Path.GetDirectoryName(manifestPath))
            If IsPackageExcluded(options, packageVersion) OrElse IsPackageBeforeMinimumDate(options, manifestPath) Then
                Continue For
            End If

            Dim manifest = UpgradePackageJson.LoadManifest(manifestPath)
            ValidateManifest(manifest)
            ValidateManifestScriptFiles(manifestPath, manifest)
        Next
    End Sub

    ''' <summary>
    ''' Resolves each script path inside the package folder and checks that the file exists and
    ''' hashes to the manifest value; the first problem throws.
    ''' </summary>
    Private Shared Sub ValidateManifestScriptFiles(manifestPath As String, manifest As UpgradePackageManifest)
        If manifest Is Nothing Then
            Throw New ApplicationException("Package manifest is empty.")
        End If

        Dim manifestFolder = Path.GetDirectoryName(manifestPath)
        For Each script In manifest.Scripts
            Dim resolvedScriptPath = ResolvePackageScriptPath(manifestFolder, script.Path)
            ValidateResolvedScriptChecksum(manifest.PackageVersion, script.Path, resolvedScriptPath, script.ChecksumSha256)
        Next
    End Sub

    ''' <summary>
    ''' Turns a manifest-relative script path into a full path and refuses any path that ends up
    ''' outside the manifest's folder, so a manifest cannot point at files elsewhere on disk.
    ''' </summary>
    Private Shared Function ResolvePackageScriptPath(manifestFolder As String, scriptRelativePath As String) As String
        If String.IsNullOrWhiteSpace(manifestFolder) Then
            Throw New ApplicationException("Package manifest folder could not be resolved.")
        End If

        If String.IsNullOrWhiteSpace(scriptRelativePath) Then
            Throw New ApplicationException("Package script path is missing.")
        End If

        If Path.IsPathRooted(scriptRelativePath) Then
            Throw New ApplicationException("Package script path must be relative: " & scriptRelativePath)
        End If

        ' A trailing separator is appended before the prefix test so a sibling folder cannot pass:
        ' with folder pkg\v1, a script resolving to pkg\v10\x.sql fails because it does not start
        ' with "pkg\v1\".
        Dim folderRoot = Path.GetFullPath(manifestFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        ' Manifests may use forward slashes; they are converted before combining, and GetFullPath
        ' then collapses any ".." segments so "../v2/x.sql" from pkg\v1 resolves to pkg\v2\x.sql
        ' and is refused.
        Dim normalizedRelativePath = scriptRelativePath.Replace("/"c, Path.DirectorySeparatorChar)
        Dim fullPath = Path.GetFullPath(Path.Combine(manifestFolder, normalizedRelativePath))
        If Not fullPath.StartsWith(folderRoot, StringComparison.OrdinalIgnoreCase) Then
            Throw New ApplicationException("Package script path escapes package folder: " & scriptRelativePath)
        End If

        Return fullPath
    End Function

    ''' <summary>
    ''' Throws FileNotFoundException when the file is missing and an ApplicationException naming
    ''' both hashes when the content changed; the comparison ignores case, so upper- and lower-case
    ''' hex both match.
    ''' </summary>
    Private Shared Sub ValidateResolvedScriptChecksum(packageVersion As String, scriptName As String, scriptPath As String, expectedChecksum As String)
        If Not File.Exists(scriptPath) Then
            Throw New FileNotFoundException("Package script not found.", scriptPath)
        End If

        Dim actualChecksum = UpgradePackageJson.ComputeSha256(scriptPath)
        If Not actualChecksum.Equals(expectedChecksum, StringComparison.OrdinalIgnoreCase) Then
            Throw New ApplicationException("Package script checksum mismatch: " & If(String.IsNullOrWhiteSpace(packageVersion), String.Empty, packageVersion & "/") & scriptName & ". Expected " & expectedChecksum & "; actual " & actualChecksum & ". Regenerate the manifest before building or uploading the Setup Wizard package.")
        End If
    End Sub

    ''' <summary>
    ''' Sort comparer for scripts: null entries first, then ascending Order, then path ignoring
    ''' case. For example Order 1 "b.sql" runs before Order 2 "a.sql", and two scripts with Order 5
    ''' run as "a.sql" then "b.sql".
    ''' </summary>
    Private Shared Function CompareScripts(left As UpgradePackageScript, right As UpgradePackageScript) As Integer
        If ReferenceEquals(left, right) Then
            Return 0
        End If

        If left Is Nothing Then
            Return -1
        End If

        If right Is Nothing Then
            Return 1
        End If

        Dim orderCompare = left.Order.CompareTo(right.Order)
        If orderCompare <> 0 Then
            Return orderCompare
        End If

        Return String.Compare(left.Path, right.Path, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Idempotent setup run on every connection that reads or writes history: creates
    ''' dbo.upgrade_history when missing, widens a package_version column narrower than the
    ''' configured length, and adds a unique index over successful rows only.
    ''' </summary>
    Private Shared Sub EnsureUpgradeHistoryTable(cn As SqlConnection)
        ' sys.columns.max_length is in bytes and nvarchar uses two bytes per character, so the
        ' length is doubled before comparing: with 128 characters, any column shorter than 256
        ' bytes is altered to NVARCHAR(128).
        Dim sql As String =
            "IF OBJECT_ID(N'dbo.upgrade_history', N'U') IS NULL " &
            "BEGIN " &
            "CREATE TABLE dbo.upgrade_history (" &
            "id INT IDENTITY(1,1) NOT NULL CONSTRAINT PK_upgrade_history PRIMARY KEY, " &
            "package_version NVARCHAR(" & UpgradeHistoryPackageVersionLength.ToString() & ") NOT NULL, " &
            "package_type NVARCHAR(30) NOT NULL, " &
            "script_name NVARCHAR(260) NOT NULL, " &
            "checksum_sha256 CHAR(64) NOT NULL, " &
            "applied_at DATETIME NOT NULL CONSTRAINT DF_upgrade_history_applied_at DEFAULT (GETDATE()), " &
            "applied_by NVARCHAR(128) NOT NULL CONSTRAINT DF_upgrade_history_applied_by DEFAULT (SUSER_SNAME()), " &
            "status NVARCHAR(20) NOT NULL, " &
            "error_message NVARCHAR(MAX) NULL" &
            "); " &
            "END; " &
            "IF EXISTS (SELECT 1 FROM sys.columns c INNER JOIN sys.types t ON c.user_type_id = t.user_type_id AND c.system_type_id = t.system_type_id " &
            "WHERE c.object_id = OBJECT_ID(N'dbo.upgrade_history') AND c.name = N'package_version' AND t.name = N'nvarchar' AND c.max_length < " & (UpgradeHistoryPackageVersionLength * 2).ToString() & ") " &
            "BEGIN " &
            "ALTER TABLE dbo.upgrade_history ALTER COLUMN package_version NVARCHAR(" & UpgradeHistoryPackageVersionLength.ToString() & ") NOT NULL; " &
            "END; " &
            "IF NOT EXISTS (SELECT 1 FROM sys.indexes WHERE object_id=OBJECT_ID(N'dbo.upgrade_history') AND name=N'UX_upgrade_history_success') " &
            "BEGIN " &
            "CREATE UNIQUE INDEX UX_upgrade_history_success ON dbo.upgrade_history(package_version, script_name, checksum_sha256) WHERE status = N'success'; " &
            "END"

        Using cmd As New SqlCommand(sql, cn)
            cmd.CommandTimeout = PackageScriptCommandTimeoutSeconds
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' True when a success row exists for this exact package version, script path and checksum;
    ''' failed rows are ignored, so a script that failed before is attempted again.
    ''' </summary>
    Private Shared Function IsScriptAlreadyApplied(cn As SqlConnection, manifest As UpgradePackageManifest, script As UpgradePackageScript) As Boolean
        Using cmd As New SqlCommand("SELECT COUNT(1) FROM dbo.upgrade_history WHERE package_version=@version AND script_name=@script AND checksum_sha256=@checksum AND status=N'success'", cn)
            cmd.Parameters.AddWithValue("@version", manifest.PackageVersion)
            cmd.Parameters.AddWithValue("@script", script.Path)
            cmd.Parameters.AddWithValue("@checksum", script.ChecksumSha256)
            Return CInt(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>
    ''' Records a success row; applied_at and applied_by come from the column defaults. A second
    ''' success row with the same version, path and checksum would break the filtered unique index,
    ''' which is why callers check IsScriptAlreadyApplied first.
    ''' </summary>
    Private Shared Sub MarkScriptApplied(cn As SqlConnection, manifest As UpgradePackageManifest, script As UpgradePackageScript)
        Using cmd As New SqlCommand("INSERT INTO dbo.upgrade_history(package_version, package_type, script_name, checksum_sha256, status) VALUES (@version, @type, @script, @checksum, N'success')", cn)
            cmd.Parameters.AddWithValue("@version", manifest.PackageVersion)
            cmd.Parameters.AddWithValue("@type", manifest.PackageType)
            cmd.Parameters.AddWithValue("@script", script.Path)
            cmd.Parameters.AddWithValue("@checksum", script.ChecksumSha256)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Records a failed attempt with its error text; a blank message is stored as NULL rather than
    ''' an empty string.
    ''' </summary>
    Private Shared Sub MarkScriptFailed(cn As SqlConnection, manifest As UpgradePackageManifest, script As UpgradePackageScript, errorMessage As String)
        Using cmd As New SqlCommand("INSERT INTO dbo.upgrade_history(package_version, package_type, script_name, checksum_sha256, status, error_message) VALUES (@version, @type, @script, @checksum, N'failed', @error)", cn)
            Dim errorValue As Object = DBNull.Value
            If Not String.IsNullOrWhiteSpace(errorMessage) Then
                errorValue = errorMessage
            End If

            cmd.Parameters.AddWithValue("@version", manifest.PackageVersion)
            cmd.Parameters.AddWithValue("@type", manifest.PackageType)
            cmd.Parameters.AddWithValue("@script", script.Path)
            cmd.Parameters.AddWithValue("@checksum", script.ChecksumSha256)
            cmd.Parameters.AddWithValue("@error", errorValue)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Joins error texts on separate lines, ignoring blank additions: "a" plus "b" gives "a" and
    ''' "b" on two lines, while "a" plus an empty string stays "a".
    ''' </summary>
    Private Shared Function AppendErrorMessage(currentMessage As String, newMessage As String) As String
        If String.IsNullOrWhiteSpace(newMessage) Then
            Return currentMessage
        End If

        If String.IsNullOrWhiteSpace(currentMessage) Then
            Return newMessage
        End If

        Return currentMessage & Environment.NewLine & newMessage
    End Function

    ''' <summary>
    ''' Null-tolerant so the Finally block of RunPendingMigrations can call it even when options was
    ''' Nothing.
    ''' </summary>
    Private Shared Function ShouldPreserveExistingHtmlTemplates(options As UpgradePackageExecutionOptions) As Boolean
        Return options IsNot Nothing AndAlso options.PreserveExistingHtmlTemplates
    End Function

    ''' <summary>
    ''' Reads every template together with its blob over a separate connection; when either table is
    ''' missing an empty list is returned and nothing is restored later. The inner join leaves out a
    ''' template whose blob row is missing.
    ''' </summary>
    Private Shared Function SnapshotExistingHtmlTemplates(connectionString As String) As List(Of HtmlTemplateSnapshot)
        Dim snapshots As New List(Of HtmlTemplateSnapshot)()
        Using cn As New SqlConnection(connectionString)
            cn.Open()
            If Not HtmlTemplateTablesExist(cn) Then
                Return snapshots
            End If

            Dim sql As String =
                "SELECT t.TemplateId, t.TemplateName, t.LangCode, t.BlobId, t.IsMain, t.CreatedAt, t.UpdatedAt, " &
                "b.HtmlGzip, b.UncompressedLength, b.ContentSha256 " &
                "FROM dbo.HtmlTemplates t " &
                "INNER JOIN dbo.HtmlTemplateBlobs b ON b.BlobId = t.BlobId;"

            Using cmd As New SqlCommand(sql, cn)
                cmd.CommandTimeout = PackageScriptCommandTimeoutSeconds
                Using reader = cmd.ExecuteReader()
                    While reader.Read()
                        snapshots.Add(New HtmlTemplateSnapshot() With {
                            .TemplateId = CInt(reader("TemplateId")),
                            .TemplateName = Convert.ToString(reader("TemplateName"), CultureInfo.InvariantCulture),
                            .LangCode = Convert.ToString(reader("LangCode"), CultureInfo.InvariantCulture),
                            .BlobId = CInt(reader("BlobId")),
                            .IsMain = CBool(reader("IsMain")),
                            .CreatedAt = CDate(reader("CreatedAt")),
                            .UpdatedAt = CDate(reader("UpdatedAt")),
                            .HtmlGzip = CType(reader("HtmlGzip"), Byte()),
                            .UncompressedLength = CInt(reader("UncompressedLength")),
                            .ContentSha256 = CType(reader("ContentSha256"), Byte())
                        })
                    End While
                End Using
            End Using
        End Using

        Return snapshots
    End Function

    ''' <summary>
    ''' Writes every snapshot back in one transaction, so either all templates get their earlier
    ''' content and metadata or none do. Missing tables after migrations raise an error instead of
    ''' silently restoring nothing.
    ''' </summary>
    Private Shared Function RestoreExistingHtmlTemplates(connectionString As String, snapshots As List(Of HtmlTemplateSnapshot)) As Integer
        If snapshots Is Nothing OrElse snapshots.Count = 0 Then
            Return 0
        End If

        Using cn As New SqlConnection(connectionString)
            cn.Open()
            If Not HtmlTemplateTablesExist(cn) Then
                Throw New ApplicationException("dbo.HtmlTemplates or dbo.HtmlTemplateBlobs is missing after migrations.")
            End If

            Using tx As SqlTransaction = cn.BeginTransaction()
                Try
                    Dim restored As Integer = 0
                    For Each snapshot In snapshots
                        Dim restoredBlobId = EnsureHtmlTemplateBlob(cn, tx, snapshot)
                        RestoreHtmlTemplateRow(cn, tx, snapshot, restoredBlobId)
                        restored += 1
                    Next

                    tx.Commit()
                    Return restored
                Catch
                    Try
                        tx.Rollback()
                    Catch
                    End Try
                    Throw
                End Try
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns True only when both dbo.HtmlTemplates and dbo.HtmlTemplateBlobs exist as user
    ''' tables.
    ''' </summary>
    Private Shared Function HtmlTemplateTablesExist(cn As SqlConnection) As Boolean
        Dim sql As String = "SELECT CASE WHEN OBJECT_ID(N'dbo.HtmlTemplates', N'U') IS NOT NULL AND OBJECT_ID(N'dbo.HtmlTemplateBlobs', N'U') IS NOT NULL THEN 1 ELSE 0 END;"
        Using cmd As New SqlCommand(sql, cn)
            cmd.CommandTimeout = PackageScriptCommandTimeoutSeconds
            Return CInt(cmd.ExecuteScalar()) = 1
        End Using
    End Function

    ''' <summary>
    ''' Finds a blob with the same content hash or inserts one, returning its id; restored templates
    ''' therefore point at matching content even if migrations replaced or renumbered blobs. UPDLOCK
    ''' with HOLDLOCK keeps the lookup range locked until the transaction ends, so a second insert
    ''' of the same hash waits instead of duplicating.
    ''' </summary>
    Private Shared Function EnsureHtmlTemplateBlob(cn As SqlConnection, tx As SqlTransaction, snapshot As HtmlTemplateSnapshot) As Integer
        Dim sql As String = "SELECT TOP (1) BlobId FROM dbo.HtmlTemplateBlobs WITH (UPDLOCK, HOLDLOCK) WHERE ContentSha256 = @ContentSha256;"
        Using cmd As New SqlCommand(sql, cn, tx)
            cmd.CommandTimeout = PackageScriptCommandTimeoutSeconds
            cmd.Parameters.Add("@ContentSha256", SqlDbType.Binary, 32).Value = snapshot.ContentSha256
            Dim existing = cmd.ExecuteScalar()
            If existing IsNot Nothing AndAlso Not Object.ReferenceEquals(existing, DBNull.Value) Then
                Return CInt(existing)
            End If
        End Using

        ' SCOPE_IDENTITY in the same batch returns the id of this insert, not one produced by a
        ' trigger, and CONVERT turns its decimal value into the Integer read back.
        Dim insertSql As String = "INSERT INTO dbo.HtmlTemplateBlobs(HtmlGzip, UncompressedLength, ContentSha256) VALUES (@HtmlGzip, @UncompressedLength, @ContentSha256); SELECT CONVERT(INT, SCOPE_IDENTITY());"
        Using cmd As New SqlCommand(insertSql, cn, tx)
            cmd.CommandTimeout = PackageScriptCommandTimeoutSeconds
            cmd.Parameters.Add("@HtmlGzip", SqlDbType.VarBinary, -1).Value = snapshot.HtmlGzip
            cmd.Parameters.Add("@UncompressedLength", SqlDbType.Int).Value = snapshot.UncompressedLength
            cmd.Parameters.Add("@ContentSha256", SqlDbType.Binary, 32).Value = snapshot.ContentSha256
            Return CInt(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Updates the existing row by TemplateId only; it never inserts, so a template that migrations
    ''' deleted makes the whole restore throw and roll back.
    ''' </summary>
    Private Shared Sub RestoreHtmlTemplateRow(cn As SqlConnection, tx As SqlTransaction, snapshot As HtmlTemplateSnapshot, restoredBlobId As Integer)
        Dim sql As String =
            "UPDATE dbo.HtmlTemplates " &
            "SET TemplateName = @TemplateName, LangCode = @LangCode, BlobId = @BlobId, IsMain = @IsMain, CreatedAt = @CreatedAt, UpdatedAt = @UpdatedAt " &
            "WHERE TemplateId = @TemplateId;"

        Using cmd As New SqlCommand(sql, cn, tx)
            cmd.CommandTimeout = PackageScriptCommandTimeoutSeconds
            cmd.Parameters.Add("@TemplateName", SqlDbType.NVarChar, 200).Value = snapshot.TemplateName
            cmd.Parameters.Add("@LangCode", SqlDbType.NVarChar, 10).Value = snapshot.LangCode
            cmd.Parameters.Add("@BlobId", SqlDbType.Int).Value = restoredBlobId
            cmd.Parameters.Add("@IsMain", SqlDbType.Bit).Value = snapshot.IsMain
            cmd.Parameters.Add("@CreatedAt", SqlDbType.DateTime).Value = snapshot.CreatedAt
            cmd.Parameters.Add("@UpdatedAt", SqlDbType.DateTime).Value = snapshot.UpdatedAt
            cmd.Parameters.Add("@TemplateId", SqlDbType.Int).Value = snapshot.TemplateId
            If cmd.ExecuteNonQuery() = 0 Then
                Throw New ApplicationException("Existing HTML template was not found during preservation restore: " & snapshot.TemplateName)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Finds the manifest entry with the given path and checksum, both compared ignoring case;
    ''' Nothing means the manifest changed since the failure was deferred.
    ''' </summary>
    Private Shared Function FindManifestScript(manifest As UpgradePackageManifest, scriptPath As String, checksumSha256 As String) As UpgradePackageScript
        If manifest Is Nothing OrElse manifest.Scripts Is Nothing Then
            Return Nothing
        End If

        For Each script In manifest.Scripts
            If String.Equals(script.Path, scriptPath, StringComparison.OrdinalIgnoreCase) AndAlso
               String.Equals(script.ChecksumSha256, checksumSha256, StringComparison.OrdinalIgnoreCase) Then
                Return script
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Exact, case-insensitive match against the caller's exclusion list; a missing list or blank
    ''' version never excludes.
    ''' </summary>
    Private Shared Function IsPackageExcluded(options As UpgradePackageExecutionOptions, packageVersion As String) As Boolean
        If options Is Nothing OrElse options.ExcludedPackageVersions Is Nothing OrElse options.ExcludedPackageVersions.Count = 0 Then
            Return False
        End If

        If String.IsNullOrWhiteSpace(packageVersion) Then
            Return False
        End If

        For Each excludedVersion In options.ExcludedPackageVersions
            If String.Equals(excludedVersion, packageVersion, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Compares calendar dates only, so a package dated on the minimum day still runs; a package
    ''' whose date cannot be found is never skipped by this filter.
    ''' </summary>
    Private Shared Function IsPackageBeforeMinimumDate(options As UpgradePackageExecutionOptions, manifestPath As String) As Boolean
        If options Is Nothing OrElse Not options.MinimumPackageDate.HasValue Then
            Return False
        End If

        Dim packageDate = GetMigrationPackageDate(manifestPath)
        If Not packageDate.HasValue Then
            Return False
        End If

        Return packageDate.Value.Date < options.MinimumPackageDate.Value.Date
    End Function

    ''' <summary>
    ''' Loads the manifest itself when the file exists, treating any read or parse error as no
    ''' manifest, so the folder name can still supply the date.
    ''' </summary>
    Public Shared Function GetMigrationPackageDate(manifestPath As String) As Nullable(Of Date)
        Dim parsedManifest As UpgradePackageManifest = Nothing
        Try
            If Not String.IsNullOrWhiteSpace(manifestPath) AndAlso File.Exists(manifestPath) Then
                parsedManifest = UpgradePackageJson.LoadManifest(manifestPath)
            End If
        Catch
            parsedManifest = Nothing
        End Try

        Return GetMigrationPackageDate(manifestPath, parsedManifest)
    End Function

    ''' <summary>
    ''' Date sources in priority order: the manifest's createdAt, then its packageVersion, then the
    ''' version folder name; the first that parses wins, and the time of day is dropped.
    ''' </summary>
    Public Shared Function GetMigrationPackageDate(manifestPath As String, manifest As UpgradePackageManifest) As Nullable(Of Date)
        Dim parsedDate As Date

        If manifest IsNot Nothing Then
            If TryParsePackageDate(manifest.CreatedAt, parsedDate) Then
                Return parsedDate.Date
            End If

            If TryParsePackageDate(manifest.PackageVersion, parsedDate) Then
                Return parsedDate.Date
            End If
        End If

        ' Gives undated manifests a date from a folder named like YYYY.MM.DD.NNN-name.
        If Not String.IsNullOrWhiteSpace(manifestPath) AndAlso TryParsePackageDate(Path.GetFileName(Path.GetDirectoryName(manifestPath)), parsedDate) Then
            Return parsedDate.Date
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Accepts a value that starts with a four-digit year, two-digit month and two-digit day
    ''' separated by dots or dashes, ignoring what follows; otherwise tries a free-form
    ''' invariant-culture parse. On False, parsedDate keeps whatever it held before.
    ''' </summary>
    Private Shared Function TryParsePackageDate(value As String, ByRef parsedDate As Date) As Boolean
        If String.IsNullOrWhiteSpace(value) Then
            Return False
        End If

        Dim match = Regex.Match(value.Trim(), "^(?<year>\d{4})[\.\-](?<month>\d{2})[\.\-](?<day>\d{2})")
        ' A matching prefix with impossible numbers, such as month 13, makes the Date constructor
        ' throw and returns False without trying the free-form parse.
        If match.Success Then
            Try
                parsedDate = New Date(Integer.Parse(match.Groups("year").Value, CultureInfo.InvariantCulture), Integer.Parse(match.Groups("month").Value, CultureInfo.InvariantCulture), Integer.Parse(match.Groups("day").Value, CultureInfo.InvariantCulture))
                Return True
            Catch
                Return False
            End Try
        End If

        Dim freeFormDate As Date
        If Date.TryParse(value, CultureInfo.InvariantCulture, DateTimeStyles.AssumeLocal, freeFormDate) Then
            parsedDate = freeFormDate.Date
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Splits the file into GO batches and runs each non-empty one in its own transaction, so
    ''' committed batches stay applied when a later batch fails. Known duplicate-object cases are
    ''' absorbed; other failures throw at once or, in continue mode, are collected and thrown
    ''' together after the last batch.
    ''' </summary>
    Private Shared Sub ExecuteSqlScriptFile(cn As SqlConnection, scriptPath As String, continueAfterBatchFailure As Boolean)
        Dim sql As String = File.ReadAllText(scriptPath)
        Dim batchIndex As Integer = 0
        Dim failures As New List(Of String)()
        Dim batches = SplitSqlBatches(sql)
        For Each batch In batches
            If Not String.IsNullOrWhiteSpace(batch) Then
                ' Only non-blank batches are numbered, so "Batch 3" in a message is the third
                ' batch that actually contains SQL.
                batchIndex += 1
                ' A batch that only adds a default to a column that already has one is skipped
                ' before execution, leaving the existing default as it is.
                If IsAlreadyBoundDefaultConstraintBatch(cn, batch) Then
                    Continue For
                End If

                Using tx As SqlTransaction = cn.BeginTransaction()
                    Try
                        Using cmd As New SqlCommand(batch, cn, tx)
                            cmd.CommandTimeout = PackageScriptCommandTimeoutSeconds
                            cmd.ExecuteNonQuery()
                        End Using
                        tx.Commit()
                    Catch ex As SqlException When ex.Number = -2
                        Try
                            tx.Rollback()
                        Catch
                        End Try

                        Dim timeoutMessage = "Batch " & batchIndex.ToString() & " timed out after " & PackageScriptCommandTimeoutSeconds.ToString() & " seconds in " & Path.GetFileName(scriptPath)
                        If continueAfterBatchFailure Then
                            failures.Add(timeoutMessage)
                        Else
                            Throw New TimeoutException(timeoutMessage, ex)
                        End If
                    Catch swe As SqlException
                        Try
                            tx.Rollback()
                        Catch
                        End Try

                        ' A duplicate-default error is ignored when the column now has a default;
                        ' otherwise a duplicate-object error is retried as ALTER of the same
                        ' procedure, view, function or trigger. Only when neither absorbs the
                        ' error is it collected or rethrown.
                        If Not IsDuplicateDefaultConstraintException(swe) OrElse Not IsAlreadyBoundDefaultConstraintBatch(cn, batch) Then
                            If Not IsDuplicateObjectException(swe) OrElse Not TryExecuteCreateObjectBatchAsAlter(cn, batch) Then
                                If continueAfterBatchFailure Then
                                    failures.Add("Batch " & batchIndex.ToString() & " failed in " & Path.GetFileName(scriptPath) & ": " & swe.Message)
                                Else
                                    ' Rethrowing keeps the original SqlException with its error
                                    ' numbers for the caller.
                                    Throw
                                End If
                            End If
                        End If
                    Catch subEx As Exception
                        Try
                            tx.Rollback()
                        Catch
                        End Try

                        If continueAfterBatchFailure Then
                            failures.Add("Batch " & batchIndex.ToString() & " failed in " & Path.GetFileName(scriptPath) & ": " & subEx.Message)
                        Else
                            Throw
                        End If
                    End Try
                End Using
            End If
        Next

        ' In continue mode the whole script still fails after every batch has been tried, so the
        ' caller records it as failed and sees each batch's message on its own line.
        If failures.Count > 0 Then
            Throw New ApplicationException("One or more SQL batches failed while continue-after-failure mode was enabled." & Environment.NewLine & String.Join(Environment.NewLine, failures.ToArray()))
        End If
    End Sub

    ''' <summary>
    ''' A separator is a line holding only GO, ignoring case and surrounding spaces, optionally
    ''' followed by a -- comment; the separator lines themselves are removed and empty pieces are
    ''' left for the caller to skip.
    ''' </summary>
    Private Shared Function SplitSqlBatches(sql As String) As String()
        Return Regex.Split(sql, "^\s*GO\s*(?:--.*)?$", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
    End Function

    ''' <summary>
    ''' True only when the batch is a single ADD DEFAULT statement and its target column already has
    ''' some default constraint.
    ''' </summary>
    Private Shared Function IsAlreadyBoundDefaultConstraintBatch(cn As SqlConnection, batch As String) As Boolean
        Dim schemaName As String = String.Empty
        Dim tableName As String = String.Empty
        Dim columnName As String = String.Empty
        If Not TryExtractSingleDefaultConstraintTarget(batch, schemaName, tableName, columnName) Then
            Return False
        End If

        Return ColumnHasDefaultConstraint(cn, schemaName, tableName, columnName)
    End Function

    ''' <summary>
    ''' Extracts schema, table and column from a batch that does nothing but one ALTER TABLE ... ADD
    ''' [CONSTRAINT name] DEFAULT ... FOR column. For example "ALTER TABLE [dbo].[Orders] ADD
    ''' CONSTRAINT DF_x DEFAULT (0) FOR [Status]" gives dbo, Orders and Status; any other shape
    ''' returns False so the batch runs normally.
    ''' </summary>
    Private Shared Function TryExtractSingleDefaultConstraintTarget(batch As String, ByRef schemaName As String, ByRef tableName As String, ByRef columnName As String) As Boolean
        schemaName = String.Empty
        tableName = String.Empty
        columnName = String.Empty

        Dim normalized As String = RemoveSqlComments(If(batch, String.Empty))

        If String.IsNullOrWhiteSpace(normalized) Then
            Return False
        End If

        ' Dynamic SQL could do anything, so a batch containing EXEC, EXECUTE or sp_executesql is
        ' never treated as a plain default addition.
        If Regex.IsMatch(normalized, "\bEXEC(?:UTE)?\b|\bsp_executesql\b", RegexOptions.IgnoreCase) Then
            Return False
        End If

        Const defaultPattern As String =
            "\bALTER\s+TABLE\s+(?<table>(?:\[[^\]]+\]|[A-Za-z_][\w@$#]*)(?:\s*\.\s*(?:\[[^\]]+\]|[A-Za-z_][\w@$#]*)){0,2})\s+ADD\s+" &
            "(?:CONSTRAINT\s+(?:\[[^\]]+\]|[A-Za-z_][\w@$#]*)\s+)?" &
            "DEFAULT\b[\s\S]*?\bFOR\s+(?<column>\[[^\]]+\]|[A-Za-z_][\w@$#]*)"

        Dim matches = Regex.Matches(normalized, defaultPattern, RegexOptions.IgnoreCase)
        ' Zero or several default additions both return False; skipping is limited to a batch with
        ' exactly one.
        If matches.Count <> 1 Then
            Return False
        End If

        ' After the matched statement is removed, any remaining data or schema keyword means the
        ' batch does more than add the default, and skipping it would lose that work; words inside
        ' string literals count too.
        Dim batchWithoutTarget As String = Regex.Replace(normalized, defaultPattern, String.Empty, RegexOptions.IgnoreCase)
        If Regex.IsMatch(batchWithoutTarget, "\b(CREATE|ALTER|INSERT|UPDATE|DELETE|MERGE|DROP|TRUNCATE)\b", RegexOptions.IgnoreCase) Then
            Return False
        End If

        Dim tableParts As List(Of String) = ExtractSqlIdentifierParts(matches(0).Groups("table").Value)
        If tableParts.Count = 0 Then
            Return False
        End If

        ' The last part is the table and the one before it the schema; an unqualified table is
        ' assumed to be in dbo, and a three-part name keeps only its last two parts.
        tableName = tableParts(tableParts.Count - 1)
        schemaName = "dbo"
        If tableParts.Count >= 2 Then
            schemaName = tableParts(tableParts.Count - 2)
        End If
        columnName = NormalizeSqlIdentifier(matches(0).Groups("column").Value)

        Return Not String.IsNullOrWhiteSpace(schemaName) AndAlso Not String.IsNullOrWhiteSpace(tableName) AndAlso Not String.IsNullOrWhiteSpace(columnName)
    End Function

    ''' <summary>
    ''' Counts default constraints on the column regardless of their name or value; a failing query
    ''' returns False so the batch is simply executed.
    ''' </summary>
    Private Shared Function ColumnHasDefaultConstraint(cn As SqlConnection, schemaName As String, tableName As String, columnName As String) As Boolean
        Const sql As String =
            "SELECT COUNT(1) " &
            "FROM sys.default_constraints dc " &
            "INNER JOIN sys.tables t ON t.object_id = dc.parent_object_id " &
            "INNER JOIN sys.schemas s ON s.schema_id = t.schema_id " &
            "INNER JOIN sys.columns c ON c.object_id = t.object_id AND c.column_id = dc.parent_column_id " &
            "WHERE s.name = @schemaName AND t.name = @tableName AND c.name = @columnName;"
        Try
            Using cmd As New SqlCommand(sql, cn)
                cmd.CommandTimeout = PackageScriptCommandTimeoutSeconds
                cmd.Parameters.AddWithValue("@schemaName", schemaName)
                cmd.Parameters.AddWithValue("@tableName", tableName)
                cmd.Parameters.AddWithValue("@columnName", columnName)
                Return CInt(cmd.ExecuteScalar()) > 0
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True only when at least one error is the duplicate-default number and every other error is
    ''' the constraint-or-index-creation number; for example numbers {1781, 1750} give True, while
    ''' {1781, 208} give False.
    ''' </summary>
    Private Shared Function IsDuplicateDefaultConstraintException(ex As SqlException) As Boolean
        If ex Is Nothing OrElse ex.Errors Is Nothing OrElse ex.Errors.Count = 0 Then
            Return False
        End If

        Dim hasDuplicateDefault As Boolean = False
        For Each sqlError As SqlError In ex.Errors
            If sqlError.Number = SqlErrorDuplicateDefaultConstraint Then
                hasDuplicateDefault = True
                Continue For
            End If

            If sqlError.Number = SqlErrorConstraintOrIndexCreateFailed Then
                Continue For
            End If

            Return False
        Next

        Return hasDuplicateDefault
    End Function

    ''' <summary>
    ''' True when any error in the collection is the object-already-exists number, whatever else was
    ''' reported.
    ''' </summary>
    Private Shared Function IsDuplicateObjectException(ex As SqlException) As Boolean
        If ex Is Nothing OrElse ex.Errors Is Nothing OrElse ex.Errors.Count = 0 Then
            Return False
        End If

        For Each sqlError As SqlError In ex.Errors
            If sqlError.Number = SqlErrorObjectAlreadyExists Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Runs the ALTER form of the batch in its own transaction; a batch that cannot be rewritten,
    ''' or whose ALTER fails for any reason, returns False so the original error is handled as
    ''' usual.
    ''' </summary>
    Private Shared Function TryExecuteCreateObjectBatchAsAlter(cn As SqlConnection, batch As String) As Boolean
        Dim alterBatch As String = BuildAlterBatchForExistingProgrammableObject(batch)
        If String.IsNullOrWhiteSpace(alterBatch) Then
            Return False
        End If

        Try
            Using tx As SqlTransaction = cn.BeginTransaction()
                Try
                    Using cmd As New SqlCommand(alterBatch, cn, tx)
                        cmd.CommandTimeout = PackageScriptCommandTimeoutSeconds
                        cmd.ExecuteNonQuery()
                    End Using
                    tx.Commit()
                    Return True
                Catch
                    Try
                        tx.Rollback()
                    Catch
                    End Try

                    Return False
                End Try
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rewrites a batch that starts, after optional leading whitespace and comments, with CREATE
    ''' PROC, PROCEDURE, VIEW, FUNCTION or TRIGGER into the same batch starting with ALTER. For
    ''' example "-- header" then "CREATE VIEW dbo.v AS ..." becomes "-- header" then "ALTER VIEW
    ''' dbo.v AS ..."; a batch starting with anything else returns an empty string.
    ''' </summary>
    Private Shared Function BuildAlterBatchForExistingProgrammableObject(batch As String) As String
        If String.IsNullOrWhiteSpace(batch) Then
            Return String.Empty
        End If

        Const createPattern As String =
            "^(?<prefix>\s*(?:(?:/\*[\s\S]*?\*/\s*)|(?:--[^\r\n]*(?:\r?\n|\r)\s*))*)(?<create>CREATE)(?<tail>\s+(?:PROC(?:EDURE)?|VIEW|FUNCTION|TRIGGER)\b)"
        Dim match As Match = Regex.Match(batch, createPattern, RegexOptions.IgnoreCase)
        If Not match.Success Then
            Return String.Empty
        End If

        Dim createStart As Integer = match.Groups("create").Index
        ' Only the CREATE keyword is replaced; the comments before it and the whole body after it
        ' are kept exactly.
        Return batch.Substring(0, createStart) & "ALTER" & batch.Substring(createStart + match.Groups("create").Length)
    End Function

    Private Shared Function RemoveSqlComments(sqlText As String) As String
        Dim withoutBlockComments As String = Regex.Replace(If(sqlText, String.Empty), "/\*.*?\*/", String.Empty, RegexOptions.Singleline)
        Return Regex.Replace(withoutBlockComments, "^\s*--.*$", String.Empty, RegexOptions.Multiline)
    End Function

    ''' <summary>
    ''' Splits a possibly qualified name into its parts with brackets removed; "[dbo] . [Order
    ''' Items]" gives "dbo" and "Order Items".
    ''' </summary>
    Private Shared Function ExtractSqlIdentifierParts(identifier As String) As List(Of String)
        Dim parts As New List(Of String)()
        If String.IsNullOrWhiteSpace(identifier) Then
            Return parts
        End If

        For Each match As Match In Regex.Matches(identifier, "\[[^\]]+\]|[A-Za-z_][\w@$#]*")
            Dim part As String = NormalizeSqlIdentifier(match.Value)
            If part.Length > 0 Then
                parts.Add(part)
            End If
        Next

        Return parts
    End Function

    ''' <summary>
    ''' Strips one pair of enclosing brackets and turns an escaped "]]" back into "]", so "[a]]b]"
    ''' becomes "a]b"; unbracketed names are only trimmed.
    ''' </summary>
    Private Shared Function NormalizeSqlIdentifier(identifier As String) As String
        Dim trimmed As String = (If(identifier, String.Empty)).Trim()
        If trimmed.Length >= 2 AndAlso trimmed.StartsWith("[", StringComparison.Ordinal) AndAlso trimmed.EndsWith("]", StringComparison.Ordinal) Then
            Return trimmed.Substring(1, trimmed.Length - 2).Replace("]]", "]").Trim()
        End If

        Return trimmed
    End Function

    ''' <summary>
    ''' The delegate is invoked on every check, so a cancel takes effect at the next package, script
    ''' or deferred entry; a running batch is not interrupted.
    ''' </summary>
    Private Shared Function IsCancellationRequested(options As UpgradePackageExecutionOptions) As Boolean
        If options Is Nothing OrElse options.CancellationRequested Is Nothing Then
            Return False
        End If

        Return options.CancellationRequested.Invoke()
    End Function

    ''' <summary>
    ''' Null-tolerant because many helpers can receive a missing options object.
    ''' </summary>
    Private Shared Function ShouldContinueAfterSqlFailure(options As UpgradePackageExecutionOptions) As Boolean
        Return options IsNot Nothing AndAlso options.ContinueAfterSqlFailure
    End Function

    ''' <summary>
    ''' Deferral needs continue mode and a deferral list; only RunPendingMigrations supplies a list,
    ''' so RunManifest never defers.
    ''' </summary>
    Private Shared Function ShouldDeferPostcheckFailure(options As UpgradePackageExecutionOptions, deferredPostchecks As List(Of DeferredPostcheckScript), script As UpgradePackageScript) As Boolean
        Return ShouldContinueAfterSqlFailure(options) AndAlso deferredPostchecks IsNot Nothing AndAlso IsPostcheckScript(script)
    End Function

    Private Shared Function ShouldDeferRecoverableLegacyScriptFailure(options As UpgradePackageExecutionOptions, deferredScripts As List(Of DeferredRecoverableScriptFailure), manifest As UpgradePackageManifest, script As UpgradePackageScript) As Boolean
        Return ShouldContinueAfterSqlFailure(options) AndAlso deferredScripts IsNot Nothing AndAlso IsRecoverableLegacyAccountHierarchyRepairScript(manifest, script)
    End Function

    ''' <summary>
    ''' Matches one hard-coded package version together with one script path, both ignoring case;
    ''' every other script is handled by the normal failure rules.
    ''' </summary>
    Private Shared Function IsRecoverableLegacyAccountHierarchyRepairScript(manifest As UpgradePackageManifest, script As UpgradePackageScript) As Boolean
        If manifest Is Nothing OrElse script Is Nothing Then
            Return False
        End If

        Return String.Equals(manifest.PackageVersion, "2026.05.19.001-new-change", StringComparison.OrdinalIgnoreCase) AndAlso
               String.Equals(script.Path, "scripts/016_account_hierarchy_repair.sql", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Returns an empty string when dbo.acc_master passes, otherwise the first problem found: a
    ''' missing table, an account whose trimmed parent equals its own reference, or a cycle in the
    ''' parent chain.
    ''' </summary>
    Private Shared Function ValidateAccountHierarchyRecovery(cn As SqlConnection) As String
        ' The recursive CTE walks up from every account, keeping visited references in a
        ' "|"-delimited path and stopping before revisiting one; the final query reports a cycle
        ' when a parent is already in the path. For A with parent B and B with parent A, the walk
        ' from A builds "|A|B|", then finds A already present. Depth is capped at 200 to match
        ' MAXRECURSION.
        Const sql As String =
            "DECLARE @failure NVARCHAR(4000); " &
            "IF OBJECT_ID(N'dbo.acc_master', N'U') IS NULL SET @failure = N'dbo.acc_master does not exist.'; " &
            "IF @failure IS NULL AND EXISTS (SELECT 1 FROM dbo.acc_master WHERE ISNULL(LTRIM(RTRIM(CAST(acc_ref AS varchar(50)))), '') <> '' AND ISNULL(LTRIM(RTRIM(CAST(parent_acc_ref AS varchar(50)))), '') COLLATE DATABASE_DEFAULT = ISNULL(LTRIM(RTRIM(CAST(acc_ref AS varchar(50)))), '') COLLATE DATABASE_DEFAULT) SET @failure = N'dbo.acc_master contains a self-parent account.'; " &
            "IF @failure IS NULL " &
            "BEGIN " &
            ";WITH AccountParentPostcheck AS " &
            "( " &
            "SELECT " &
            "CAST(acc_ref AS varchar(50)) COLLATE DATABASE_DEFAULT AS start_acc_ref, " &
            "CAST(acc_ref AS varchar(50)) COLLATE DATABASE_DEFAULT AS acc_ref, " &
            "CAST(parent_acc_ref AS varchar(50)) COLLATE DATABASE_DEFAULT AS parent_acc_ref, " &
            "CAST(N'|' + CAST(acc_ref AS nvarchar(255)) + N'|' AS nvarchar(4000)) COLLATE DATABASE_DEFAULT AS check_path, " &
            "CAST(0 AS int) AS depth " &
            "FROM dbo.acc_master " &
            "WHERE ISNULL(LTRIM(RTRIM(CAST(acc_ref AS varchar(50)))), '') <> '' " &
            "UNION ALL " &
            "SELECT " &
            "c.start_acc_ref, " &
            "CAST(p.acc_ref AS varchar(50)) COLLATE DATABASE_DEFAULT AS acc_ref, " &
            "CAST(p.parent_acc_ref AS varchar(50)) COLLATE DATABASE_DEFAULT AS parent_acc_ref, " &
            "CAST(c.check_path + CAST(p.acc_ref AS nvarchar(255)) + N'|' AS nvarchar(4000)) COLLATE DATABASE_DEFAULT AS check_path, " &
            "c.depth + 1 AS depth " &
            "FROM AccountParentPostcheck c " &
            "INNER JOIN dbo.acc_master p ON CAST(p.acc_ref AS varchar(50)) COLLATE DATABASE_DEFAULT = c.parent_acc_ref COLLATE DATABASE_DEFAULT " &
            "WHERE c.depth < 200 " &
            "AND ISNULL(LTRIM(RTRIM(c.parent_acc_ref)), '') <> '' " &
            "AND CHARINDEX((N'|' + CAST(p.acc_ref AS nvarchar(255)) + N'|') COLLATE DATABASE_DEFAULT, c.check_path COLLATE DATABASE_DEFAULT) = 0 " &
            ") " &
            "SELECT TOP 1 @failure = N'dbo.acc_master contains a cyclic parent chain.' " &
            "FROM AccountParentPostcheck c " &
            "INNER JOIN dbo.acc_master p ON CAST(p.acc_ref AS varchar(50)) COLLATE DATABASE_DEFAULT = c.parent_acc_ref COLLATE DATABASE_DEFAULT " &
            "WHERE c.depth < 200 " &
            "AND ISNULL(LTRIM(RTRIM(c.parent_acc_ref)), '') <> '' " &
            "AND CHARINDEX((N'|' + CAST(p.acc_ref AS nvarchar(255)) + N'|') COLLATE DATABASE_DEFAULT, c.check_path COLLATE DATABASE_DEFAULT) > 0 " &
            "OPTION (MAXRECURSION 200); " &
            "END; " &
            "SELECT @failure;"

        Using cmd As New SqlCommand(sql, cn)
            cmd.CommandTimeout = PackageScriptCommandTimeoutSeconds
            Dim result = cmd.ExecuteScalar()
            ' No result or NULL both mean no failure was found.
            If result Is Nothing OrElse result Is DBNull.Value Then
                Return String.Empty
            End If
            Return Convert.ToString(result)
        End Using
    End Function

    ''' <summary>
    ''' A script counts as a postcheck when its scriptType is "postcheck", or its name or path
    ''' contains "postcheck", all ignoring case; for example path
    ''' "scripts/090_postcheck_accounts.sql" qualifies without any scriptType.
    ''' </summary>
    Private Shared Function IsPostcheckScript(script As UpgradePackageScript) As Boolean
        If script Is Nothing Then
            Return False
        End If

        If Not String.IsNullOrWhiteSpace(script.ScriptType) AndAlso String.Equals(script.ScriptType.Trim(), "postcheck", StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If

        If Not String.IsNullOrWhiteSpace(script.Name) AndAlso script.Name.IndexOf("postcheck", StringComparison.OrdinalIgnoreCase) >= 0 Then
            Return True
        End If

        Return Not String.IsNullOrWhiteSpace(script.Path) AndAlso script.Path.IndexOf("postcheck", StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ''' <summary>
    ''' Does nothing without a callback; a Nothing message is used to push updated step counts
    ''' without new text.
    ''' </summary>
    Private Shared Sub Report(progressCallback As Action(Of UpgradeProgressInfo), message As String, currentStep As Integer, totalSteps As Integer)
        If progressCallback Is Nothing Then
            Return
        End If

        Dim progress As New UpgradeProgressInfo()
        progress.Message = message
        progress.CurrentStep = currentStep
        progress.TotalSteps = totalSteps
        progressCallback.Invoke(progress)
    End Sub

    ''' <summary>
    ''' What RetryDeferredPostchecks needs to find and re-run a postcheck: the manifest to reload,
    ''' the resolved file path to execute, and the manifest-relative name with checksum to match the
    ''' entry and history row.
    ''' </summary>
    Private NotInheritable Class DeferredPostcheckScript
        Public Property ManifestPath As String
        Public Property PackageVersion As String
        Public Property ScriptPath As String
        Public Property ScriptName As String
        Public Property ChecksumSha256 As String
    End Class

    ''' <summary>
    ''' Same locating data as a deferred postcheck plus the error text from the failed run.
    ''' </summary>
    Private NotInheritable Class DeferredRecoverableScriptFailure
        Public Property ManifestPath As String
        Public Property PackageVersion As String
        Public Property ScriptPath As String
        Public Property ScriptName As String
        Public Property ChecksumSha256 As String
        Public Property FailureMessage As String
    End Class

    ''' <summary>
    ''' One template row with its blob's compressed content and hash as read before migrations;
    ''' restore finds or recreates the blob by ContentSha256 rather than reusing BlobId.
    ''' </summary>
    Private NotInheritable Class HtmlTemplateSnapshot
        Public Property TemplateId As Integer
        Public Property TemplateName As String
        Public Property LangCode As String
        Public Property BlobId As Integer
        Public Property IsMain As Boolean
        Public Property CreatedAt As Date
        Public Property UpdatedAt As Date
        Public Property HtmlGzip As Byte()
        Public Property UncompressedLength As Integer
        Public Property ContentSha256 As Byte()
    End Class

    ''' <summary>
    ''' Tallies from the postcheck retry pass, merged into the migration result by
    ''' RunPendingMigrations.
    ''' </summary>
    Private NotInheritable Class DeferredPostcheckRetryResult
        Public Property ResolvedCount As Integer
        Public Property ErrorCount As Integer
        Public Property ErrorMessage As String
    End Class

    ''' <summary>
    ''' Tallies from the legacy repair validation pass, merged into the migration result the same
    ''' way.
    ''' </summary>
    Private NotInheritable Class DeferredRecoverableScriptResult
        Public Property ResolvedCount As Integer
        Public Property ErrorCount As Integer
        Public Property ErrorMessage As String
    End Class

End Class
