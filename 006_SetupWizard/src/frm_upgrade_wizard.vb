' Shows a preview of pending database migration packages and then applies them, as a wizard step
' that can also run unattended from a command line. When the form is shown, LoadPreviewAsync runs
' the shared BuildPreview on a worker thread, which reads package manifests and filters them by
' the fresh-install-only rule and the optional upgrade date; the resulting text decides whether
' Execute is enabled. Run hands the same filters to UpgradePackageRunner on a worker thread and
' feeds progress back to the UI through HandleUpgradeProgress. The executionStarted and
' executionCompleted flags split the form into preview, running and finished phases, and the
' close, cancel and next handlers act differently in each. In auto-close or CLI mode,
' CompleteCliAndClose turns the outcome into an exit code and closes the form.
Imports System.IO.Compression
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Text

Public Class frm_upgrade_wizard
    ''' <summary>
    ''' Cancel flag: Run's options read it live through a lambda, so setting it while the runner is
    ''' working asks the runner to stop. Run clears it again at the start of each run.
    ''' </summary>
    Private stop_install As Boolean = False
    ''' <summary>
    ''' Mirrors the last run's outcome. CompleteCliAndClose reads these flags only when it has no
    ''' result object, as after an exception in Run.
    ''' </summary>
    Private hadFailure As Boolean = False
    Private errorCount As Integer = 0
    Private migrationManifestPaths As List(Of String)
    Private packageRoot As String = String.Empty
    ''' <summary>
    ''' Together with executionCompleted this gives three phases: preview (False, False), running
    ''' (True, False) and finished (True, True). The close, cancel and next handlers branch on that
    ''' pair.
    ''' </summary>
    Private executionStarted As Boolean = False
    Private executionCompleted As Boolean = False
    Private cancellationNoticeShown As Boolean = False
    ''' <summary>
    ''' Nothing means no date filter. With a value, packages dated before that day are skipped, both
    ''' in the preview and in the run.
    ''' </summary>
    Public Property upgradeDate As Date?
    ''' <summary>
    ''' Used only as text in the preview header, where blank shows as "(unknown)".
    ''' </summary>
    Public Old_Version As String
    ''' <summary>
    ''' Either this or code.CliUpgradeMode switches the form to unattended behaviour: run straight
    ''' after the preview, then close with an exit code.
    ''' </summary>
    Public Property AutoCloseOnComplete As Boolean = False

    Private Sub frm_upgrade_wizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetupWizardBranding.Apply(Me)
    End Sub

    Private Sub frm_welcome_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' An OK result means the wizard is moving forward, so only other closes are handled here.
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
            ' During a run the close is refused and becomes a cancel request; the form stays open
            ' until the runner returns. Closes in other phases are recorded as a cancel.
            If executionStarted AndAlso Not executionCompleted Then
                RequestCancellation()
                e.Cancel = True
            Else
                stop_install = True
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        End If
    End Sub

    Private Sub HandleUpgradeProgress(info As UpgradeProgressInfo)
        ' Progress reports can still arrive after the form is closed or before its handle exists.
        ' Touching the controls then would throw, so such reports are dropped.
        If IsDisposed OrElse Not IsHandleCreated OrElse info Is Nothing Then
            Return
        End If

        ' A report without a step total keeps the last Maximum, and Maximum is forced to at least
        ' 1. Example: with TotalSteps 4 and CurrentStep 7, Maximum becomes 4 and the bar is set to
        ' 4, not 7.
        If info.TotalSteps > 0 Then
            ProgressBar1.Maximum = info.TotalSteps
        ElseIf ProgressBar1.Maximum <= 0 Then
            ProgressBar1.Maximum = 1
        End If

        If info.CurrentStep >= 0 Then
            Dim value As Integer = info.CurrentStep
            If value < 0 Then
                value = 0
            End If
            If value > ProgressBar1.Maximum Then
                value = ProgressBar1.Maximum
            End If
            ProgressBar1.Value = value
        End If

        If Not String.IsNullOrWhiteSpace(info.Message) Then
            AppendLog(info.Message)
        End If
    End Sub

    Private Sub AppendLog(message As String)
        ' A null message still adds an empty line. Moving the caret to the end and scrolling keeps
        ' the newest entry visible.
        RichTextBox1.AppendText((If(message, String.Empty)) & Environment.NewLine)
        RichTextBox1.SelectionStart = RichTextBox1.TextLength
        RichTextBox1.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' Carries what the worker-thread preview produced back to the UI thread, which copies it into
    ''' the form's fields and controls.
    ''' </summary>
    Private NotInheritable Class UpgradePreviewLoadResult
        Public Property PackageRoot As String
        Public Property ManifestPaths As List(Of String)
        Public Property LogText As String
        Public Property CanExecute As Boolean
    End Class

    ''' <summary>
    ''' Runs on a worker thread, so it takes the date, version and database name as arguments and
    ''' never touches controls. CanExecute is False when no manifests exist or none pass the
    ''' filters; otherwise the full summary and package list are appended.
    ''' </summary>
    Private Shared Function BuildPreview(selectedUpgradeDate As Date?, oldVersionText As String, targetDatabase As String) As UpgradePreviewLoadResult
        Dim result = New UpgradePreviewLoadResult()
        result.PackageRoot = UpgradePackageRunner.GetDefaultPackageRoot()
        result.ManifestPaths = UpgradePackageRunner.FindMigrationPackages(result.PackageRoot)
        ' The three counts are disjoint: fresh-install-only packages are never counted as
        ' date-skipped, and neither kind is selected.
        Dim packageCount As Integer = CountUpgradeMigrationPackages(result.ManifestPaths, selectedUpgradeDate)
        Dim skippedFreshInstallCount As Integer = CountFreshInstallOnlyPackages(result.ManifestPaths)
        Dim skippedDateCount As Integer = CountDateSkippedPackages(result.ManifestPaths, selectedUpgradeDate)

        Dim log As New StringBuilder()
        AppendLogLine(log, "Upgrade Date: " & If(selectedUpgradeDate.HasValue, selectedUpgradeDate.Value.ToString("yyyy-MM-dd"), "(all dates)"))
        If selectedUpgradeDate.HasValue Then
            AppendLogLine(log, "Date Filter: package date on or after " & selectedUpgradeDate.Value.ToString("yyyy-MM-dd"))
        End If
        AppendLogLine(log, "Selection Mode: Pending migration packages")
        AppendLogLine(log, "Installed Version: " & If(String.IsNullOrWhiteSpace(oldVersionText), "(unknown)", oldVersionText))
        AppendLogLine(log, "Target Database: " & targetDatabase)
        AppendLogLine(log, "Package Root: " & result.PackageRoot)
        AppendLogLine(log, "Migration Packages Selected: " & packageCount.ToString())
        If skippedFreshInstallCount > 0 Then
            AppendLogLine(log, "Fresh-install-only packages skipped in upgrade: " & skippedFreshInstallCount.ToString())
        End If
        If skippedDateCount > 0 Then
            AppendLogLine(log, "Packages skipped before selected date: " & skippedDateCount.ToString())
        End If
        AppendLogLine(log, "")

        If result.ManifestPaths.Count = 0 Then
            ' A preview with no manifests ends here with CanExecute False, so Execute stays
            ' disabled.
            AppendLogLine(log, "No migration packages were found. Legacy aitdata.xml fallback has been removed.")
            result.LogText = log.ToString()
            result.CanExecute = False
            Return result
        End If

        If packageCount = 0 Then
            AppendLogLine(log, "No migration packages matched the selected upgrade date.")
            result.LogText = log.ToString()
            result.CanExecute = False
            Return result
        End If

        AppendSummaryByType(log, result.ManifestPaths, selectedUpgradeDate)

        AppendSelectedRecords(log, result.ManifestPaths, selectedUpgradeDate)
        result.LogText = log.ToString()
        result.CanExecute = True
        Return result
    End Function

    Private Shared Sub AppendLogLine(builder As StringBuilder, message As String)
        ' A null message becomes an empty line rather than failing.
        builder.AppendLine(If(message, String.Empty))
    End Sub

    ''' <summary>
    ''' Counts scripts per ScriptType over the selected packages only, with a blank type counted as
    ''' "(unknown)". Example: scripts of type Table, Procedure and Procedure print as "Procedure: 2"
    ''' and then "Table: 1".
    ''' </summary>
    Private Shared Sub AppendSummaryByType(builder As StringBuilder, manifestPaths As List(Of String), selectedUpgradeDate As Date?)
        AppendLogLine(builder, "Summary By Type")
        AppendLogLine(builder, New String("-"c, 60))

        Dim scriptTypeCounts As New Dictionary(Of String, Integer)()
        For Each manifestPath As String In manifestPaths
            Dim manifest As UpgradePackageManifest = UpgradePackageJson.LoadManifest(manifestPath)
            If Not ShouldIncludePackageForPreview(manifestPath, manifest, selectedUpgradeDate) Then
                Continue For
            End If

            ' A selected package may have no script list; it adds nothing to the counts.
            If manifest.Scripts Is Nothing Then
                Continue For
            End If

            For Each script As UpgradePackageScript In manifest.Scripts
                Dim scriptType As String = If(String.IsNullOrWhiteSpace(script.ScriptType), "(unknown)", script.ScriptType)
                If scriptTypeCounts.ContainsKey(scriptType) Then
                    scriptTypeCounts(scriptType) += 1
                Else
                    scriptTypeCounts.Add(scriptType, 1)
                End If
            Next
        Next

        If scriptTypeCounts.Count = 0 Then
            AppendLogLine(builder, "(no scripts)")
        Else
            Dim orderedTypes As List(Of String) = New List(Of String)(scriptTypeCounts.Keys)
            ' Sorting the keys gives the summary a stable order no matter which manifest was read
            ' first.
            orderedTypes.Sort()
            For Each scriptType As String In orderedTypes
                AppendLogLine(builder, scriptType & ": " & scriptTypeCounts(scriptType).ToString())
            Next
        End If

        AppendLogLine(builder, "")
    End Sub

    ''' <summary>
    ''' Lists each selected package as "version | count script(s) | path", then the two skipped
    ''' groups, all in the same path order.
    ''' </summary>
    Private Shared Sub AppendSelectedRecords(builder As StringBuilder, manifestPaths As List(Of String), selectedUpgradeDate As Date?)
        AppendLogLine(builder, "Migration Packages")
        AppendLogLine(builder, New String("-"c, 60))

        ' A sorted copy is used, so the caller's manifest list keeps its own order.
        Dim orderedItems As List(Of String) = New List(Of String)(manifestPaths)
        orderedItems.Sort(StringComparer.OrdinalIgnoreCase)

        For Each manifestPath As String In orderedItems
            Dim manifest As UpgradePackageManifest = UpgradePackageJson.LoadManifest(manifestPath)
            If Not ShouldIncludePackageForPreview(manifestPath, manifest, selectedUpgradeDate) Then
                Continue For
            End If

            Dim scriptCount As Integer = 0
            If Not manifest.Scripts Is Nothing Then
                scriptCount = manifest.Scripts.Count
            End If

            AppendLogLine(builder, String.Format("{0} | {1} script(s) | {2}", manifest.PackageVersion, scriptCount.ToString(), manifestPath))
        Next

        AppendLogLine(builder, "")
        AppendFreshInstallOnlySkippedRecords(builder, orderedItems)
        AppendDateSkippedRecords(builder, orderedItems, selectedUpgradeDate)
        AppendLogLine(builder, "Click Execute to apply these packages.")
    End Sub

    ''' <summary>
    ''' Applies the same selection test as the listing, so the count in the header matches the
    ''' number of rows listed.
    ''' </summary>
    Private Shared Function CountUpgradeMigrationPackages(manifestPaths As List(Of String), selectedUpgradeDate As Date?) As Integer
        Dim count As Integer = 0
        If manifestPaths Is Nothing Then
            Return count
        End If

        For Each manifestPath As String In manifestPaths
            Dim manifest As UpgradePackageManifest = UpgradePackageJson.LoadManifest(manifestPath)
            If ShouldIncludePackageForPreview(manifestPath, manifest, selectedUpgradeDate) Then
                count += 1
            End If
        Next

        Return count
    End Function

    Private Shared Function CountFreshInstallOnlyPackages(manifestPaths As List(Of String)) As Integer
        Dim count As Integer = 0
        If manifestPaths Is Nothing Then
            Return count
        End If

        For Each manifestPath As String In manifestPaths
            Dim manifest As UpgradePackageManifest = UpgradePackageJson.LoadManifest(manifestPath)
            If UpgradePackageRunner.IsFreshInstallOnlyMigration(manifest.PackageVersion) Then
                count += 1
            End If
        Next

        Return count
    End Function

    Private Shared Function CountDateSkippedPackages(manifestPaths As List(Of String), selectedUpgradeDate As Date?) As Integer
        Dim count As Integer = 0
        ' Without a selected date nothing can be skipped by date, so this returns 0 without
        ' loading any manifest.
        If manifestPaths Is Nothing OrElse Not selectedUpgradeDate.HasValue Then
            Return count
        End If

        For Each manifestPath As String In manifestPaths
            Dim manifest As UpgradePackageManifest = UpgradePackageJson.LoadManifest(manifestPath)
            If Not UpgradePackageRunner.IsFreshInstallOnlyMigration(manifest.PackageVersion) AndAlso
               IsPackageBeforeSelectedDate(manifestPath, manifest, selectedUpgradeDate) Then
                count += 1
            End If
        Next

        Return count
    End Function

    ''' <summary>
    ''' The single selection rule for the preview: a package is kept only when its manifest loaded,
    ''' it is not fresh-install-only, and it is not dated before the selected day.
    ''' </summary>
    Private Shared Function ShouldIncludePackageForPreview(manifestPath As String, manifest As UpgradePackageManifest, selectedUpgradeDate As Date?) As Boolean
        If manifest Is Nothing Then
            Return False
        End If

        If UpgradePackageRunner.IsFreshInstallOnlyMigration(manifest.PackageVersion) Then
            Return False
        End If

        If IsPackageBeforeSelectedDate(manifestPath, manifest, selectedUpgradeDate) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' A package with no date, or no selected date, is never treated as too early, so an undated
    ''' package is always kept.
    ''' </summary>
    Private Shared Function IsPackageBeforeSelectedDate(manifestPath As String, manifest As UpgradePackageManifest, selectedUpgradeDate As Date?) As Boolean
        If Not selectedUpgradeDate.HasValue Then
            Return False
        End If

        Dim packageDate As Date? = UpgradePackageRunner.GetMigrationPackageDate(manifestPath, manifest)
        If Not packageDate.HasValue Then
            Return False
        End If

        ' Only the day parts are compared with a strict less-than. A package dated on the selected
        ' day is kept; one dated the day before is skipped.
        Return packageDate.Value.Date < selectedUpgradeDate.Value.Date
    End Function

    ''' <summary>
    ''' Lists the versions excluded as fresh-install-only in path order. When there are none, the
    ''' section is left out, heading included.
    ''' </summary>
    Private Shared Sub AppendFreshInstallOnlySkippedRecords(builder As StringBuilder, orderedItems As List(Of String))
        Dim skippedPackages As New List(Of String)()
        For Each manifestPath As String In orderedItems
            Dim manifest As UpgradePackageManifest = UpgradePackageJson.LoadManifest(manifestPath)
            If UpgradePackageRunner.IsFreshInstallOnlyMigration(manifest.PackageVersion) Then
                skippedPackages.Add(manifest.PackageVersion)
            End If
        Next

        If skippedPackages.Count = 0 Then
            Return
        End If

        AppendLogLine(builder, "Fresh-Install-Only Packages Skipped")
        AppendLogLine(builder, New String("-"c, 60))
        For Each packageVersionText As String In skippedPackages
            AppendLogLine(builder, packageVersionText)
        Next
        AppendLogLine(builder, "")
    End Sub

    ''' <summary>
    ''' Uses the same test as CountDateSkippedPackages, so this list has as many entries as the
    ''' count in the header.
    ''' </summary>
    Private Shared Sub AppendDateSkippedRecords(builder As StringBuilder, orderedItems As List(Of String), selectedUpgradeDate As Date?)
        If Not selectedUpgradeDate.HasValue Then
            Return
        End If

        Dim skippedPackages As New List(Of String)()
        For Each manifestPath As String In orderedItems
            Dim manifest As UpgradePackageManifest = UpgradePackageJson.LoadManifest(manifestPath)
            If Not UpgradePackageRunner.IsFreshInstallOnlyMigration(manifest.PackageVersion) AndAlso
               IsPackageBeforeSelectedDate(manifestPath, manifest, selectedUpgradeDate) Then
                skippedPackages.Add(manifest.PackageVersion)
            End If
        Next

        If skippedPackages.Count = 0 Then
            Return
        End If

        AppendLogLine(builder, "Packages Skipped Before Selected Date")
        AppendLogLine(builder, New String("-"c, 60))
        For Each packageVersionText As String In skippedPackages
            AppendLogLine(builder, packageVersionText)
        Next
        AppendLogLine(builder, "")
    End Sub

    ''' <summary>
    ''' Return values of Get_Types; Query is the result when no CREATE line matches.
    ''' </summary>
    Public Enum SQLTypes
        StoredProcedure
        View
        Tables
        Query
    End Enum

    ''' <summary>
    ''' Writes a cancel notice, closes and disposes the given connection if there is one, and then
    ''' disposes the form itself. Callers must not use the form after this returns.
    ''' </summary>
    Sub cancel_setup(ByVal cn As SqlConnection)
        RichTextBox1.AppendText(vbNewLine & "Process Canceled ...")
        If Not IsNothing(cn) Then
            cn.Close()
            cn.Dispose()
        End If
        GC.Collect()
        Me.Dispose()

        End Sub


    ''' <summary>
    ''' Classifies SQL text by the first carriage-return-separated line that contains uppercase
    ''' "CREATE " and one of the keywords, tested in the order procedure, view, table. Example:
    ''' "CREATE PROCEDURE dbo.GetViewData" yields StoredProcedure because procedure is tested first.
    ''' </summary>
    Function Get_Types(ByVal vl As String) As SQLTypes
        For Each line In vl.Split(vbCr)
            If line.Contains("CREATE ") Then
                ' Only the matched line is lowered, so the keyword test ignores case while the
                ' CREATE test above does not.
                line = line.ToString.ToLower

                If line.Contains("procedure") Then
                    Return SQLTypes.StoredProcedure
                ElseIf line.Contains("view") Then
                    Return SQLTypes.View
                ElseIf line.Contains("table") Then
                    Return SQLTypes.Tables
                End If
            End If
        Next
        Return SQLTypes.Query
    End Function


    Private Sub CompleteCliAndClose(result As UpgradePackageExecutionResult)
        ' Outside auto-close or CLI mode the form stays open and the buttons decide what happens
        ' next.
        If Not (AutoCloseOnComplete OrElse code.CliUpgradeMode) Then
            Return
        End If

        ' Exit codes: 3 for canceled, 2 for failure, 0 for success. A result object takes
        ' precedence; without one, stop_install is checked before hadFailure, so a cancel followed
        ' by an exception still reports 3.
        If Not result Is Nothing AndAlso result.WasCanceled Then
            code.SetCliExitCode(3)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ElseIf Not result Is Nothing Then
            If result.Succeeded Then
                code.SetCliExitCode(0)
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                code.SetCliExitCode(2)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        ElseIf stop_install Then
            code.SetCliExitCode(3)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ElseIf hadFailure Then
            code.SetCliExitCode(2)
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        Else
            code.SetCliExitCode(0)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

        ' Close raises FormClosing, which does not block here because every caller sets
        ' executionCompleted before calling this.
        Me.Close()
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        ' While a run is in progress the button only asks the runner to stop. The finished-run
        ' handling happens when Run returns.
        If executionStarted AndAlso Not executionCompleted Then
            RequestCancellation()
            Return
        End If

        stop_install = True
        If Me.AutoCloseOnComplete OrElse code.CliUpgradeMode Then
            code.SetCliExitCode(3)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Else
            ' Disposes this form first and then shows the earlier wizard form through the code
            ' module.
            cancel_setup(Nothing)
            code.frmupgrade.Show()
        End If

    End Sub

    ''' <summary>
    ''' Acts as Execute before any run, then as a finish button. A first click starts Run, and the
    ''' preview leaves the button enabled only when packages were selected.
    ''' </summary>
    Private Sub btn_next_Click(sender As Object, e As EventArgs) Handles btn_next.Click
        If Not executionStarted Then
            Run()
            Return
        End If

        ' In unattended mode a click after the run has started closes with success, whatever the
        ' run's outcome was.
        If Me.AutoCloseOnComplete OrElse code.CliUpgradeMode Then
            code.SetCliExitCode(0)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            Return
        End If

        If executionCompleted Then
            ' Run sets the text to "Close" only after a cancel. That path leaves with Cancel
            ' instead of moving on to file creation.
            If btn_next.Text = "Close" Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
                Return
            End If

            code.frmcreatefiles.Is_Upgrade = True
            code.frmcreatefiles.Show()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' Only signals; the runner sees the flag through the CancellationRequested lambda at its next
    ''' check. The cancel button is disabled so repeated clicks add nothing, and Run's Finally turns
    ''' it back on.
    ''' </summary>
    Private Sub RequestCancellation()
        stop_install = True
        btn_cancel.Enabled = False

        If Not cancellationNoticeShown Then
            AppendLog("Cancel requested. Waiting for the current upgrade step to finish safely...")
            cancellationNoticeShown = True
        End If
    End Sub

#Region "New code to run spool file "

    ''' <summary>
    ''' An Async Sub is used because it is called from event handlers. The guard stops a second run
    ''' while one is in progress, while a finished run may be started again.
    ''' </summary>
    Public Async Sub Run()
        If executionStarted AndAlso Not executionCompleted Then
            Return
        End If

        hadFailure = False
        errorCount = 0
        stop_install = False
        cancellationNoticeShown = False
        executionStarted = True
        executionCompleted = False

        Try
            btn_next.Enabled = False
            btn_cancel.Enabled = True
            ProgressBar1.Value = 0

            ' The preview text stays in the box, so a header separates it from the execution
            ' messages that follow.
            If RichTextBox1.TextLength > 0 Then
                RichTextBox1.AppendText(Environment.NewLine & "Execution Log" & Environment.NewLine)
                RichTextBox1.AppendText(New String("-"c, 60) & Environment.NewLine)
            End If

            Dim options As New UpgradePackageExecutionOptions()
            options.ConnectionString = code.frmupgradeprocess.GetCOnnectString()
            options.PackageRoot = packageRoot
            ' The lambda reads the field every time it is called, so a cancel made after the run
            ' starts is still seen.
            options.CancellationRequested = Function() stop_install
            ' Fresh-install-only packages are excluded in the same way the preview excluded them,
            ' so the run applies what the preview listed.
            options.ExcludedPackageVersions = UpgradePackageRunner.GetFreshInstallOnlyMigrationVersions()
            ' SQL failures do not stop the run. They come back as HadFailure and ErrorCount, and
            ' are reported as warnings below.
            options.ContinueAfterSqlFailure = True
            options.PreserveExistingHtmlTemplates = True
            Dim result As UpgradePackageExecutionResult
            If upgradeDate.HasValue Then
                options.MinimumPackageDate = upgradeDate.Value.Date
            End If

            ' Progress is created on the UI thread, so HandleUpgradeProgress runs there even
            ' though reports come from the worker thread.
            Dim progress As IProgress(Of UpgradeProgressInfo) = New Progress(Of UpgradeProgressInfo)(AddressOf HandleUpgradeProgress)

            result = Await Task.Run(Function()
                                        ' packageRoot is empty when the preview failed before
                                        ' setting it; the default root is then resolved on the
                                        ' worker thread.
                                        If String.IsNullOrWhiteSpace(options.PackageRoot) Then
                                            options.PackageRoot = UpgradePackageRunner.GetDefaultPackageRoot()
                                        End If

                                        If Not UpgradePackageRunner.HasMigrationPackages(options.PackageRoot) Then
                                            ' Thrown inside the task and caught below, where it is
                                            ' logged and counted as a failure.
                                            Throw New ApplicationException("No migration packages found. Legacy aitdata.xml fallback has been removed.")
                                        End If

                                        Return UpgradePackageRunner.RunPendingMigrations(options, Sub(info) progress.Report(info))
                                    End Function)
            ' The form may have been disposed while the runner worked; touching its controls then
            ' would throw.
            If IsDisposed Then
                Return
            End If

            hadFailure = result.HadFailure
            errorCount = result.ErrorCount

            If result.WasCanceled Then
                AppendLog("Process canceled by user.")
                ' After a cancel the button reads "Close", which btn_next_Click treats as leaving
                ' without file creation.
                btn_next.Text = "Close"
                btn_next.Enabled = True
            Else
                If result.HadFailure Then
                    AppendLog("Upgrade completed with warnings. Total warnings: " & result.ErrorCount.ToString())
                    btn_next.Text = "Next"
                    btn_next.Enabled = True
                Else
                    AppendLog("Successfully Updated Database...")
                    btn_next.Text = "Next"
                    btn_next.Enabled = True
                End If
            End If

            btn_cancel.Enabled = True
            ' Must be set before CompleteCliAndClose, or FormClosing would treat its Close as a
            ' mid-run close and refuse it.
            executionCompleted = True
            CompleteCliAndClose(result)
        Catch ex As Exception
            If IsDisposed Then
                Return
            End If

            ' Any exception, including the missing-packages one, counts as one failure in addition
            ' to whatever was already counted.
            hadFailure = True
            errorCount += 1
            AppendLog("Upgrade failed: " & ex.Message)

            btn_next.Text = "Next"
            btn_next.Enabled = True
            executionCompleted = True
            CompleteCliAndClose(Nothing)
        Finally
            ' Turns cancel back on after RequestCancellation disabled it, but only once the run
            ' has finished.
            If Not IsDisposed AndAlso executionCompleted Then
                btn_cancel.Enabled = True
            End If
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Resets the package state and the button, captures the date, version and database name on the
    ''' UI thread, and builds the preview on a worker thread. Returns whether there is anything to
    ''' execute, which drives the unattended auto-run.
    ''' </summary>
    Private Async Function LoadPreviewAsync() As Task(Of Boolean)
        RichTextBox1.Clear()
        migrationManifestPaths = New List(Of String)()
        packageRoot = String.Empty
        btn_next.Enabled = False
        btn_next.Text = "Execute"
        AppendLog("Loading migration package preview...")

        Dim selectedUpgradeDate As Date? = Me.upgradeDate
        Dim oldVersionText As String = Me.Old_Version
        ' Read here because the worker thread running BuildPreview cannot read controls.
        Dim targetDatabase As String = code.frmupgradeprocess.ComboBox2.Text

        Try
            Dim preview As UpgradePreviewLoadResult = Await Task.Run(Function() BuildPreview(selectedUpgradeDate, oldVersionText, targetDatabase))
            If IsDisposed Then
                Return False
            End If

            packageRoot = preview.PackageRoot
            migrationManifestPaths = preview.ManifestPaths
            RichTextBox1.Clear()
            RichTextBox1.AppendText(preview.LogText)
            RichTextBox1.SelectionStart = RichTextBox1.TextLength
            RichTextBox1.ScrollToCaret()
            ' When nothing can execute, the button shows "Next" but stays disabled.
            btn_next.Text = If(preview.CanExecute, "Execute", "Next")
            btn_next.Enabled = preview.CanExecute
            Return preview.CanExecute
        Catch ex As Exception
            If IsDisposed Then
                Return False
            End If

            AppendLog("Failed to load upgrade preview: " & ex.Message)
            ' A failed preview leaves the button disabled and returns False, so unattended mode
            ' closes without running.
            btn_next.Enabled = False
            Return False
        End Try
    End Function


    Private Async Sub frm_apply_wizard_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        code.ApplyFormIcon(Me)
        btn_next.Enabled = False
        btn_next.Text = "Execute"
        ' The preview starts on Shown rather than Load, so the form is already visible while
        ' manifests are read.
        Dim canContinue As Boolean = Await LoadPreviewAsync()
        If IsDisposed Then
            Return
        End If

        If AutoCloseOnComplete OrElse code.CliUpgradeMode Then
            If canContinue Then
                Run()
            Else
                ' Marking the run both started and completed lets the Close in CompleteCliAndClose
                ' pass FormClosing. The exit code then depends on the defaults of the empty result
                ' object.
                executionStarted = True
                executionCompleted = True
                CompleteCliAndClose(New UpgradePackageExecutionResult())
            End If
        End If
    End Sub
End Class
