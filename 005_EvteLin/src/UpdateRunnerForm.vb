' Checks for a newer version of the installed application, shows its details, and lets the user
' either download the setup package or download it and run the setup wizard. The constructor fills
' in missing connection details and disables the action buttons. The check then starts when the
' form is shown. A successful check stores the latest version in _latestVersion and enables the
' buttons. Each button combines that version with _context into a request for SetupWizardUpdater.
' The upgrade result is then sorted into clean success, success with warnings, or failure, and a
' log file is guaranteed and opened for the last two.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports PrisaVexUpdater
Imports GreenTechConnections

Public Class UpdateRunnerForm
    ''' <summary>
    ''' Launch details: connection, installed version, paths and parent process id.
    ''' BuildSetupWizardRequest and RequestParentClose read them.
    ''' </summary>
    Private ReadOnly _context As UpdateLaunchContext
    ''' <summary>
    ''' Set only by LoadLatestVersionAsync when an update exists. Nothing means no update is known,
    ''' and SetBusyState, both click handlers and BuildSetupWizardRequest gate on it.
    ''' </summary>
    Private _latestVersion As VersionInfo

    Public Sub New(ByVal context As UpdateLaunchContext)
        InitializeComponent()

        ' Only when no server was passed are all four connection fields replaced from the stored
        ' registry connection, so the request still carries a full connection.
        If context IsNot Nothing AndAlso String.IsNullOrWhiteSpace(context.Server) Then
            Dim sqlConnection = MyRegistryConnection.Get_Connection(False, Nothing, Nothing)
            If sqlConnection IsNot Nothing Then
                context.Server = sqlConnection.Server_Name
                context.Database = sqlConnection.Database_Name
                context.UserId = sqlConnection.User
                context.Password = sqlConnection.Password
            End If
        End If

        _context = context
        ' Both actions stay disabled until the check run from the Shown event finds an update.
        btnDownload.Enabled = False
        btnUpgrade.Enabled = False

        ' Hidden until ResetProgress shows and zeroes them at the start of a download or upgrade.
        ProgressBarDownload.Visible = False
        ProgressBarSetup.Visible = False

        lblVersionCaption.Text = "Current Version"
        lblVersionValue.Text = SafeValue(_context.CurrentVersion)
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Used only when setup succeeded but its summary matched a warning keyword. The output and log
    ''' sections are appended only when they have text.
    ''' </summary>
    Private Shared Function BuildUpgradeWarningMessage(ByVal result As SetupWizardUpdateResult) As String
        Dim message As String = "Upgrade finished with warnings. Exit Code = 0"

        If result IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(result.SetupLogSummary) Then
            message &= Environment.NewLine & Environment.NewLine & "Setup output:" & Environment.NewLine & result.SetupLogSummary
        End If

        If result IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(result.SetupLogFilePath) Then
            message &= Environment.NewLine & Environment.NewLine & "Log file:" & Environment.NewLine & result.SetupLogFilePath
        End If

        Return message
    End Function

    ''' <summary>
    ''' A Nothing result reports exit code -1. The note that the log opened is added only together
    ''' with a log path, matching the OpenLogFile call in btnUpgrade_Click.
    ''' </summary>
    Private Shared Function BuildUpgradeFailureMessage(ByVal result As SetupWizardUpdateResult) As String
        Dim exitCode As Integer = If(result Is Nothing, -1, result.ExitCode)
        Dim message As String = "Upgrade stopped with errors. Exit Code = " & exitCode.ToString()

        If result IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(result.SetupLogSummary) Then
            message &= Environment.NewLine & Environment.NewLine & "Setup output:" & Environment.NewLine & result.SetupLogSummary
        End If

        If result IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(result.SetupLogFilePath) Then
            message &= Environment.NewLine & Environment.NewLine & "Log file:" & Environment.NewLine & result.SetupLogFilePath
            message &= Environment.NewLine & Environment.NewLine & "The log file opened automatically."
        End If

        Return message
    End Function

    ''' <summary>
    ''' A failed or Nothing result always returns False, so it goes to the failure branch instead. A
    ''' success counts as warned when the trimmed summary contains any of four substrings, ignoring
    ''' case. For example, "Step 3 failed; continuing" gives True, and because "error" is matched,
    ''' "0 errors" also gives True.
    ''' </summary>
    Private Shared Function SetupResultHasWarningOutput(ByVal result As SetupWizardUpdateResult) As Boolean
        If result Is Nothing OrElse Not result.Succeeded Then
            Return False
        End If

        Dim summary As String = SafeValue(result.SetupLogSummary)
        If String.IsNullOrWhiteSpace(summary) Then
            Return False
        End If

        Return summary.IndexOf("warning", StringComparison.OrdinalIgnoreCase) >= 0 _
            OrElse summary.IndexOf("failed; continuing", StringComparison.OrdinalIgnoreCase) >= 0 _
            OrElse summary.IndexOf("package script failed", StringComparison.OrdinalIgnoreCase) >= 0 _
            OrElse summary.IndexOf("error", StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ''' <summary>
    ''' Guarantees the failure message has a file to point to. Without a path from setup, a name
    ''' stamped to the millisecond is built under the fixed download folder. That name is written
    ''' back into the result so BuildUpgradeFailureMessage shows it.
    ''' </summary>
    Private Shared Function EnsureUpgradeFailureLog(ByVal result As SetupWizardUpdateResult) As String
        Try
            Dim logFilePath As String = If(result Is Nothing, String.Empty, SafeValue(result.SetupLogFilePath))

            If String.IsNullOrWhiteSpace(logFilePath) Then
                logFilePath = Path.Combine("C:\Temp\MaxUpdater", "Logs", "updater-failure-" & DateTime.Now.ToString("yyyyMMdd_HHmmss_fff") & ".log")

                If result IsNot Nothing Then
                    result.SetupLogFilePath = logFilePath
                End If
            End If

            Dim logDirectory As String = Path.GetDirectoryName(logFilePath)
            If Not String.IsNullOrWhiteSpace(logDirectory) Then
                Directory.CreateDirectory(logDirectory)
            End If

            ' A missing or zero-length file gets the diagnostic lines. An existing file with
            ' content is left untouched so setup's own output survives.
            Dim shouldCreateLogFile As Boolean = Not File.Exists(logFilePath) OrElse New FileInfo(logFilePath).Length = 0
            If shouldCreateLogFile Then
                Dim lines = New List(Of String) From {
                    "PrisaVex Updater failure diagnostics",
                    "Time: " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff"),
                    "ExitCode: " & If(result Is Nothing, "-1", result.ExitCode.ToString()),
                    "DownloadedFilePath: " & If(result Is Nothing, String.Empty, SafeValue(result.DownloadedFilePath)),
                    "Details: Setup Wizard did not write output before the updater received the failure.",
                    "UpdaterErrorLog: " & SafeValue(PrisaVexUpdater.UpdaterErrorLogger.CurrentLogFilePath)
                }

                File.WriteAllLines(logFilePath, lines.ToArray(), Encoding.UTF8)

                ' Filled only when setup gave no summary, so the failure message still has an
                ' explanation section.
                If result IsNot Nothing AndAlso String.IsNullOrWhiteSpace(result.SetupLogSummary) Then
                    result.SetupLogSummary = "Setup Wizard did not write output before the updater received the failure."
                End If
            End If

            Return logFilePath
        Catch ex As Exception
            PrisaVexUpdater.UpdaterErrorLogger.LogException("UpdateRunnerForm.EnsureUpgradeFailureLog", ex, Nothing)
            Return PrisaVexUpdater.UpdaterErrorLogger.EnsureCurrentLogFile()
        End Try
    End Function

    ''' <summary>
    ''' Blank paths are ignored. A missing file is created empty so the shell open has something to
    ''' show.
    ''' </summary>
    Private Shared Sub OpenLogFile(ByVal logFilePath As String)
        If String.IsNullOrWhiteSpace(logFilePath) Then
            Return
        End If

        Try
            If Not File.Exists(logFilePath) Then
                Dim logDirectory As String = Path.GetDirectoryName(logFilePath)
                If Not String.IsNullOrWhiteSpace(logDirectory) Then
                    Directory.CreateDirectory(logDirectory)
                End If

                File.WriteAllText(logFilePath, String.Empty, Encoding.UTF8)
            End If

            ' With shell execute the file opens in the viewer associated with its extension.
            Process.Start(New ProcessStartInfo() With {
                .FileName = logFilePath,
                .UseShellExecute = True
            })
        Catch ex As Exception
            ' On failure, the containing folder is opened instead. Errors from that second attempt
            ' are swallowed so this method never throws to the click handler.
            PrisaVexUpdater.UpdaterErrorLogger.LogException("UpdateRunnerForm.OpenLogFile", ex, "LogFile=" & SafeValue(logFilePath))

            Try
                Dim logDirectory As String = Path.GetDirectoryName(logFilePath)
                If Not String.IsNullOrWhiteSpace(logDirectory) AndAlso Directory.Exists(logDirectory) Then
                    Process.Start(New ProcessStartInfo() With {
                        .FileName = logDirectory,
                        .UseShellExecute = True
                    })
                End If
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Throws when no version is loaded; both click handlers catch this. The password goes through
    ''' PreserveSecret rather than SafeValue, so its spaces are kept and only Nothing becomes empty.
    ''' </summary>
    Private Function BuildSetupWizardRequest() As SetupWizardUpdateRequest
        If _latestVersion Is Nothing Then
            Throw New InvalidOperationException("Latest version details are not available.")
        End If

        Return New SetupWizardUpdateRequest() With {
            .DownloadUrl = SafeValue(_latestVersion.download_url),
            .Server = SafeValue(_context.Server),
            .Database = SafeValue(_context.Database),
            .UserId = SafeValue(_context.UserId),
            .Password = PreserveSecret(_context.Password),
            .UpgradeDate = New Date(Now.Year, 1, 1),
            .Mode = "full",
            .InstalledVersion = SafeValue(_context.CurrentVersion),
            .ApplicationVersion = If(String.IsNullOrWhiteSpace(_latestVersion.version_code), SafeValue(_context.CurrentVersion), _latestVersion.version_code.Trim()),
            .ConnectionName = If(String.IsNullOrWhiteSpace(_context.ConnectionName), "Default", _context.ConnectionName.Trim()),
            .CreateDesktopShortcut = False,
            .AppPath = SafeValue(_context.AppPath),
            .InstallPath = SafeValue(_context.InstallPath),
            .DownloadFolder = "C:\Temp\MaxUpdater",
            .DownloadedFileName = ResolveDownloadedFileName()
        }
    End Function

    ''' <summary>
    ''' Tries in order the server's file name, then the last segment of the URL path, then a fixed
    ''' default. A URL whose path ends in /files/setup.zip followed by a query string gives
    ''' setup.zip, because LocalPath excludes the query. A malformed URL makes the Uri constructor
    ''' throw, and the default is used.
    ''' </summary>
    Private Function ResolveDownloadedFileName() As String
        If _latestVersion IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_latestVersion.download_file_name) Then
            Return _latestVersion.download_file_name.Trim()
        End If

        If _latestVersion IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_latestVersion.download_url) Then
            Try
                Dim fileName As String = Path.GetFileName(New Uri(_latestVersion.download_url).LocalPath)
                If Not String.IsNullOrWhiteSpace(fileName) Then
                    Return fileName
                End If
            Catch
            End Try
        End If

        Return "MAX Setup Wizard.zip"
    End Function

    ''' <summary>
    ''' Passed as a callback to DownloadAndRunLatestAsync. Does nothing without a positive parent
    ''' id. The first block returns when no such process exists, because GetProcessById throws, or
    ''' when it has already exited.
    ''' </summary>
    Private Sub RequestParentClose()
        If _context Is Nothing OrElse _context.ParentProcessId <= 0 Then
            Return
        End If

        Try
            Using parentProcess = Process.GetProcessById(_context.ParentProcessId)
                If parentProcess.HasExited Then
                    Return
                End If
            End Using
        Catch
            Return
        End Try

        ' Looks the process up again and kills it. Errors, such as it exiting between the two
        ' lookups, are ignored.
        Try
            Using parentProcess = Process.GetProcessById(_context.ParentProcessId)
                If Not parentProcess.HasExited Then
                    parentProcess.Kill()
                End If
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Close is blocked while busy. When not busy, the actions are enabled only if a version is
    ''' loaded, so this is also safe to call after a failed check.
    ''' </summary>
    Private Sub SetBusyState(ByVal isBusy As Boolean)
        btnClose.Enabled = Not isBusy
        btnDownload.Enabled = Not isBusy AndAlso _latestVersion IsNot Nothing
        btnUpgrade.Enabled = Not isBusy AndAlso _latestVersion IsNot Nothing
        UseWaitCursor = isBusy
    End Sub

    ''' <summary>
    ''' Both bars use a 0 to 100 scale. The download handler hides the setup bar afterwards because
    ''' only the download bar is used there.
    ''' </summary>
    Private Sub ResetProgress()
        ProgressBarDownload.Visible = True
        ProgressBarDownload.Minimum = 0
        ProgressBarDownload.Maximum = 100
        ProgressBarDownload.Value = 0
        ProgressBarSetup.Visible = True
        ProgressBarSetup.Minimum = 0
        ProgressBarSetup.Maximum = 100
        ProgressBarSetup.Value = 0
    End Sub

    ''' <summary>
    ''' Joins "Caption: value" pairs with a blank line between them, skipping empty fields through
    ''' AddDetailLine. When every field is empty, a generic line is returned instead.
    ''' </summary>
    Private Shared Function BuildUpdateDetails(ByVal lastVersion As VersionInfo) As String
        If lastVersion Is Nothing Then
            Return "No details available."
        End If

        Dim details As New List(Of String)()
        AddDetailLine(details, "Version", lastVersion.version_code)
        AddDetailLine(details, "Title", lastVersion.version_title)
        AddDetailLine(details, "Release Date", lastVersion.release_date)
        AddDetailLine(details, "Release Type", lastVersion.release_type)
        AddDetailLine(details, "Minimum Supported Version", lastVersion.min_supported_version)
        AddDetailLine(details, "Summary", lastVersion.summary)
        AddDetailLine(details, "Notes", HtmlToPlainText(lastVersion.html_notes))
        AddDetailLine(details, "Download File", lastVersion.download_file_name)
        AddDetailLine(details, "Download Url", lastVersion.download_url)

        If details.Count = 0 Then
            Return "New version is available."
        End If

        Return String.Join(Environment.NewLine & Environment.NewLine, details.ToArray())
    End Function

    Private Shared Sub AddDetailLine(ByVal lines As List(Of String), ByVal caption As String, ByVal value As String)
        Dim safeValueText As String = SafeValue(value)
        If String.IsNullOrWhiteSpace(safeValueText) Then
            Return
        End If

        lines.Add(caption & ": " & safeValueText)
    End Sub

    ''' <summary>
    ''' Line-break tags become newlines first, because the tag-stripping regex would otherwise
    ''' delete them. Only the three lowercase forms are converted; "&lt;BR&gt;" is simply stripped.
    ''' The lazy pattern removes each tag separately. Entities are decoded last, so text such as
    ''' "&amp;lt;b&amp;gt;" survives as a literal "&lt;b&gt;" instead of being removed as a tag.
    ''' </summary>
    Private Shared Function HtmlToPlainText(ByVal value As String) As String
        If String.IsNullOrWhiteSpace(value) Then
            Return String.Empty
        End If

        Dim result As String = value
        result = result.Replace("<br>", Environment.NewLine)
        result = result.Replace("<br/>", Environment.NewLine)
        result = result.Replace("<br />", Environment.NewLine)
        result = Regex.Replace(result, "<.*?>", String.Empty)
        result = WebUtility.HtmlDecode(result)

        Return result.Trim()
    End Function

    ''' <summary>
    ''' Maps Nothing or whitespace to "" and trims everything else, so callers never handle Nothing.
    ''' </summary>
    Private Shared Function SafeValue(ByVal value As String) As String
        If String.IsNullOrWhiteSpace(value) Then
            Return String.Empty
        End If

        Return value.Trim()
    End Function

    Private Shared Function PreserveSecret(ByVal value As String) As String
        If value Is Nothing Then
            Return String.Empty
        End If

        Return value
    End Function

    ''' <summary>
    ''' The check starts only after the window is visible, so status text shows while waiting.
    ''' </summary>
    Private Async Sub UpdateRunnerForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Await LoadLatestVersionAsync()
    End Sub

    Private Async Function LoadLatestVersionAsync() As Task
        Try
            lblStatus.Text = "Checking for updates..."

            ' A missing or unsuccessful response shows the server's message when it has one,
            ' otherwise a generic one.
            Dim response = Await MaxUpdaterApi.GetLatestVersionAsync(SafeValue(_context.CurrentVersion))
            If response Is Nothing OrElse Not response.Success Then
                Dim failureMessage As String = "Check update failed."
                If response IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(response.Message) Then
                    failureMessage = response.Message
                End If

                lblStatus.Text = failureMessage
                MessageBox.Show(failureMessage, "Updates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' When no update is found, _latestVersion is reset and the labels revert to the
            ' installed version, so the buttons stay disabled.
            Dim decision = UpdateAvailabilityEvaluator.Evaluate(response.Data, SafeValue(_context.CurrentVersion))
            If Not decision.UpdateAvailable OrElse decision.LatestVersion Is Nothing Then
                _latestVersion = Nothing
                lblVersionCaption.Text = "Current Version"
                lblVersionValue.Text = SafeValue(_context.CurrentVersion)
                txtDetails.Text = decision.Message
                lblStatus.Text = "No update available."
                MessageBox.Show("There is no available update!", "Updates", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            _latestVersion = decision.LatestVersion
            lblVersionCaption.Text = "New Version Available"
            lblVersionValue.Text = SafeValue(_latestVersion.version_code)
            txtDetails.Text = BuildUpdateDetails(_latestVersion)
            lblStatus.Text = "Update is available."
            btnDownload.Enabled = True
            btnUpgrade.Enabled = True

        Catch ex As Exception
            lblStatus.Text = ex.Message
            MessageBox.Show("Check update failed: " & ex.Message, "Updates", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Downloads only, without running setup. The Finally re-enables the controls even after the
    ''' early return or an exception.
    ''' </summary>
    Private Async Sub btnDownload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDownload.Click
        Try
            If _latestVersion Is Nothing Then
                Return
            End If

            SetBusyState(True)
            ResetProgress()
            lblStatus.Text = "Preparing download..."

            Dim request = BuildSetupWizardRequest()
            Dim downloadedFilePath As String = Await SetupWizardUpdater.DownloadLatestAsync(
                request,
                ProgressBarDownload,
                lblStatus,
                Nothing)

            ProgressBarSetup.Visible = False
            MessageBox.Show("Update downloaded successfully:" & Environment.NewLine & downloadedFilePath, "Updates", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Updates", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            SetBusyState(False)
        End Try
    End Sub

    ''' <summary>
    ''' Downloads and runs setup, and may end the parent process through RequestParentClose.
    ''' </summary>
    Private Async Sub btnUpgrade_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpgrade.Click
        Try
            If _latestVersion Is Nothing Then
                Return
            End If

            SetBusyState(True)
            ResetProgress()
            lblStatus.Text = "Preparing upgrade..."

            Dim request = BuildSetupWizardRequest()
            Dim result = Await SetupWizardUpdater.DownloadAndRunLatestAsync(
                request,
                ProgressBarDownload,
                ProgressBarSetup,
                lblStatus,
                Nothing,
                False,
                AddressOf RequestParentClose)

            ' On a warning, the form stays open with the details and opens the log. A clean
            ' success closes the form.
            If result.Succeeded Then
                If SetupResultHasWarningOutput(result) Then
                    lblStatus.Text = "Upgrade finished with warnings. Review setup output."
                    txtDetails.Text = BuildUpgradeWarningMessage(result)
                    OpenLogFile(SafeValue(result.SetupLogFilePath))
                    Return
                End If

                lblStatus.Text = "Upgrade finished. Exit Code = 0"
                Me.Close()
            Else
                ' The log is ensured before the message is built, so the path and summary filled
                ' in by EnsureUpgradeFailureLog appear in it.
                Dim failureLogFilePath As String = EnsureUpgradeFailureLog(result)

                lblStatus.Text = "Upgrade stopped with errors. Exit Code = " & result.ExitCode.ToString()
                txtDetails.Text = BuildUpgradeFailureMessage(result)
                OpenLogFile(failureLogFilePath)
            End If
        Catch ex As Exception
            ' Unexpected exceptions are logged first. Then the updater's current log file is
            ' ensured, shown in the details and opened.
            PrisaVexUpdater.UpdaterErrorLogger.LogException("UpdateRunnerForm.btnUpgrade_Click", ex, Nothing)

            Dim failureLogFilePath As String = PrisaVexUpdater.UpdaterErrorLogger.EnsureCurrentLogFile()
            Dim failureMessage As String = "Upgrade failed: " & ex.Message

            If Not String.IsNullOrWhiteSpace(failureLogFilePath) Then
                failureMessage &= Environment.NewLine & Environment.NewLine & "Log file:" & Environment.NewLine & failureLogFilePath
                failureMessage &= Environment.NewLine & Environment.NewLine & "The log file opened automatically."
            End If

            lblStatus.Text = "Upgrade stopped with errors."
            txtDetails.Text = failureMessage
            OpenLogFile(failureLogFilePath)
        Finally
            SetBusyState(False)
        End Try
    End Sub

End Class
