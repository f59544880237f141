' Downloads a release package over HTTP and runs the setup wizard it contains as a child process.
' DownloadAndRunLatestAsync drives the sequence: DownloadLatestAsync streams the file to disk, a
' .zip is unpacked, FindSetupWizard picks the program, and BuildSetupArguments and RunSetupAsync
' launch it and wait for it. Output lines from the wizard become progress or status updates. All
' UI updates go through OnControl, because the work continues off the UI thread after each
' ConfigureAwait(False).
Imports System.IO
Imports System.IO.Compression
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Downloads the setup package of the latest release and runs the setup wizard in it with the
''' command line of its unattended mode (--mode=full, the database login and the install path).
''' </summary>
Public NotInheritable Class SetupWizardUpdater

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Saves request.DownloadUrl as request.DownloadFolder\request.DownloadedFileName (the name
    ''' in the URL when none is given) and returns that path. The progress bar and label are
    ''' optional and are updated on their own thread.
    ''' </summary>
    Public Shared Async Function DownloadLatestAsync(request As SetupWizardUpdateRequest, progressBar As ProgressBar, statusLabel As Label, cancellationToken As CancellationToken) As Task(Of String)
        ' A null request is rejected here, before any folder is created or any request is sent.
        If request Is Nothing OrElse String.IsNullOrWhiteSpace(request.DownloadUrl) Then
            Throw New InvalidOperationException("No download URL is available for the update.")
        End If

        Dim downloadUri As New Uri(request.DownloadUrl.Trim())
        ' With no name given, the last segment of the URL path is used, e.g. ".../files/Setup.zip"
        ' gives "Setup.zip". A URL ending in "/" gives an empty name, which the next line
        ' replaces.
        Dim fileName As String = If(String.IsNullOrWhiteSpace(request.DownloadedFileName), Path.GetFileName(downloadUri.LocalPath), request.DownloadedFileName.Trim())
        If String.IsNullOrWhiteSpace(fileName) Then fileName = "MAX Setup Wizard.zip"
        Directory.CreateDirectory(request.DownloadFolder)
        ' FileMode.Create below overwrites any earlier file at this path.
        Dim targetPath As String = Path.GetFullPath(Path.Combine(request.DownloadFolder, fileName))

        ShowStatus(statusLabel, "Downloading " & fileName & "...")
        ShowProgress(progressBar, 0)
        Try
            ' The timeout is infinite because a large package can take longer than HttpClient's
            ' default; the cancellation token is the only way to stop a download.
            Using client As New HttpClient() With {.Timeout = Timeout.InfiniteTimeSpan}
                ' ResponseHeadersRead returns as soon as the headers arrive, so the body is
                ' streamed to disk instead of being buffered whole in memory.
                Using reply As HttpResponseMessage = Await client.GetAsync(downloadUri, HttpCompletionOption.ResponseHeadersRead, cancellationToken).ConfigureAwait(False)
                    If Not reply.IsSuccessStatusCode Then
                        Throw New InvalidOperationException("The download failed: " & CInt(reply.StatusCode).ToString() & " " & reply.ReasonPhrase & ".")
                    End If
                    ' ContentLength is null when the server sends no length; the bar then stays at
                    ' 0 until the 100 set after the loop.
                    Dim totalBytes As Long? = reply.Content.Headers.ContentLength
                    Using source As Stream = Await reply.Content.ReadAsStreamAsync().ConfigureAwait(False)
                        Using target As New FileStream(targetPath, FileMode.Create, FileAccess.Write)
                            Dim buffer(81919) As Byte
                            Dim received As Long = 0
                            Do
                                Dim count As Integer = Await source.ReadAsync(buffer, 0, buffer.Length, cancellationToken).ConfigureAwait(False)
                                If count = 0 Then Exit Do
                                Await target.WriteAsync(buffer, 0, count, cancellationToken).ConfigureAwait(False)
                                received += count
                                ' Integer percent, e.g. 40,960 of 163,840 bytes gives 4096000 \
                                ' 163840 = 25. Multiplying before dividing keeps small ratios from
                                ' truncating to zero.
                                If totalBytes.HasValue AndAlso totalBytes.Value > 0 Then ShowProgress(progressBar, CInt(received * 100 \ totalBytes.Value))
                            Loop
                        End Using
                    End Using
                End Using
            End Using
        Catch
            ' A partial file must not pass for the package on the next run.
            If File.Exists(targetPath) Then File.Delete(targetPath)
            ' A bare Throw rethrows the original exception with its stack trace, after the partial
            ' file is removed.
            Throw
        End Try

        ShowProgress(progressBar, 100)
        ShowStatus(statusLabel, "Download complete.")
        Return targetPath
    End Function

    ''' <summary>
    ''' Downloads the package, unpacks a .zip beside it, and runs the setup wizard found in it
    ''' (the *Setup*Wizard*.exe) with request.Mode and the login; waits for it to end. Its
    ''' "progress n/m" lines move the setup progress bar; all it prints is the log summary.
    ''' beforeSetup, when given, runs just before the setup wizard starts, and not at all when the
    ''' upgrade stops sooner.
    ''' </summary>
    Public Shared Async Function DownloadAndRunLatestAsync(request As SetupWizardUpdateRequest, downloadProgressBar As ProgressBar, setupProgressBar As ProgressBar, statusLabel As Label, cancellationToken As CancellationToken, showSetupWindow As Boolean, Optional beforeSetup As Action = Nothing) As Task(Of SetupWizardUpdateResult)
        ' An exit code of -1 marks a result where the setup wizard never ran, as in the early
        ' return below.
        Dim result As New SetupWizardUpdateResult With {.ExitCode = -1}
        Try
            result.DownloadedFilePath = Await DownloadLatestAsync(request, downloadProgressBar, statusLabel, cancellationToken).ConfigureAwait(False)

            Dim setupPath As String = result.DownloadedFilePath
            ' A package that is not a .zip is run directly as the setup program.
            If String.Equals(Path.GetExtension(setupPath), ".zip", StringComparison.OrdinalIgnoreCase) Then
                ShowStatus(statusLabel, "Unpacking the update...")
                ' The package is unpacked beside itself, e.g. C:\dl\Pkg.zip into C:\dl\Pkg. An
                ' older copy is deleted first, since extraction fails on files that already exist.
                Dim unpackFolder As String = Path.Combine(Path.GetDirectoryName(setupPath), Path.GetFileNameWithoutExtension(setupPath))
                If Directory.Exists(unpackFolder) Then Directory.Delete(unpackFolder, True)
                ZipFile.ExtractToDirectory(setupPath, unpackFolder)
                setupPath = FindSetupWizard(unpackFolder)
            End If
            ' No matching program returns a result with Succeeded False and ExitCode -1 rather
            ' than throwing; the caller reads the reason from SetupLogSummary.
            If String.IsNullOrWhiteSpace(setupPath) Then
                result.SetupLogSummary = "The update package holds no Setup Wizard program."
                Return result
            End If

            ' The log goes in a Logs folder beside the download, named
            ' SetupWizardCli_<mode>_yyyyMMdd_HHmmss.log. This path is also passed to the wizard as
            ' --cliLogFile.
            result.SetupLogFilePath = Path.Combine(Path.GetDirectoryName(result.DownloadedFilePath), "Logs", "SetupWizardCli_" & If(request.Mode, "full") & "_" & DateTime.Now.ToString("yyyyMMdd_HHmmss") & ".log")
            Directory.CreateDirectory(Path.GetDirectoryName(result.SetupLogFilePath))
            ShowStatus(statusLabel, "Running the Setup Wizard...")
            ShowProgress(setupProgressBar, 0)
            Dim output As New List(Of String)()
            ' After ConfigureAwait(False), this callback may run on a thread-pool thread rather
            ' than the UI thread.
            If beforeSetup IsNot Nothing Then beforeSetup()
            result.ExitCode = Await RunSetupAsync(setupPath, BuildSetupArguments(request, result.SetupLogFilePath), output, setupProgressBar, statusLabel, cancellationToken, showSetupWindow).ConfigureAwait(False)
            result.SetupLogSummary = String.Join(Environment.NewLine, output)
            ' Only exit code 0 counts as success; a process killed on cancellation returns
            ' whatever code Windows records.
            result.Succeeded = result.ExitCode = 0
            If result.Succeeded Then ShowProgress(setupProgressBar, 100)
            ShowStatus(statusLabel, "Setup Wizard finished. Exit Code = " & result.ExitCode.ToString())
            Return result
        Catch ex As Exception
            ' The error is logged and then rethrown, so callers still see the failure. The null
            ' check covers a request that DownloadLatestAsync rejected.
            UpdaterErrorLogger.LogException("SetupWizardUpdater.DownloadAndRunLatestAsync", ex, "DownloadUrl=" & If(request Is Nothing, String.Empty, request.DownloadUrl))
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Searches all subfolders and tries the shortest full paths first, so the shallowest,
    ''' shortest-named match wins. "MAX Setup Wizard.exe" matches, "WizardSetup.exe" does not, and
    ''' no match returns Nothing.
    ''' </summary>
    Private Shared Function FindSetupWizard(folder As String) As String
        Return Directory.GetFiles(folder, "*.exe", SearchOption.AllDirectories).
            OrderBy(Function(candidate) candidate.Length).
            FirstOrDefault(Function(candidate) Regex.IsMatch(Path.GetFileNameWithoutExtension(candidate), "setup.*wizard", RegexOptions.IgnoreCase))
    End Function

    ''' <summary>
    ''' The setup wizard's --key=value switches, each quoted as one argument.
    ''' </summary>
    Private Shared Function BuildSetupArguments(request As SetupWizardUpdateRequest, logFilePath As String) As String
        ' Null values still produce a switch, e.g. "--server=". UpgradeDate uses the invariant
        ' culture so the format does not follow the machine's regional settings.
        Dim values As New List(Of KeyValuePair(Of String, String)) From {
            New KeyValuePair(Of String, String)("mode", If(String.IsNullOrWhiteSpace(request.Mode), "full", request.Mode)),
            New KeyValuePair(Of String, String)("server", request.Server),
            New KeyValuePair(Of String, String)("database", request.Database),
            New KeyValuePair(Of String, String)("user", request.UserId),
            New KeyValuePair(Of String, String)("password", request.Password),
            New KeyValuePair(Of String, String)("upgradeDate", request.UpgradeDate.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)),
            New KeyValuePair(Of String, String)("installPath", request.InstallPath),
            New KeyValuePair(Of String, String)("connectionName", request.ConnectionName),
            New KeyValuePair(Of String, String)("appVersion", request.ApplicationVersion),
            New KeyValuePair(Of String, String)("shortcut", If(request.CreateDesktopShortcut, "true", "false")),
            New KeyValuePair(Of String, String)("cliLogFile", logFilePath)
        }
        ' Each switch is wrapped in quotes so spaces stay in one argument. Embedded quotes become
        ' \", e.g. a password ab"c gives "--password=ab\"c".
        Return String.Join(" ", values.Select(Function(pair) """--" & pair.Key & "=" & If(pair.Value, String.Empty).Replace("""", "\""") & """"))
    End Function

    Private Shared Async Function RunSetupAsync(setupPath As String, arguments As String, output As List(Of String), setupProgressBar As ProgressBar, statusLabel As Label, cancellationToken As CancellationToken, showSetupWindow As Boolean) As Task(Of Integer)
        ' Completed by the Exited event, this lets the method await process exit without blocking
        ' a thread.
        Dim exited As New TaskCompletionSource(Of Integer)()
        Using setup As New Process()
            setup.StartInfo = New ProcessStartInfo(setupPath, arguments) With {
                .UseShellExecute = False,
                .CreateNoWindow = Not showSetupWindow,
                .RedirectStandardOutput = True,
                .RedirectStandardError = True,
                .WorkingDirectory = Path.GetDirectoryName(setupPath)
            }
            ' Without EnableRaisingEvents the Exited event is never raised, and the await below
            ' would never finish.
            setup.EnableRaisingEvents = True
            Dim onLine As DataReceivedEventHandler =
                Sub(sender, e)
                    ' A null line marks the end of that stream, not an empty line of output.
                    If e.Data Is Nothing Then Return
                    ' Standard output and standard error raise their events on separate threads,
                    ' so adding to the shared list needs the lock.
                    SyncLock output
                        output.Add(e.Data)
                    End SyncLock
                    Dim progress As Match = Regex.Match(e.Data, "progress (\d+)/(\d+)")
                    ' The zero check avoids dividing by zero, e.g. "progress 3/12" sets 25%. Any
                    ' line that is not a progress line becomes the status text.
                    If progress.Success AndAlso CInt(progress.Groups(2).Value) > 0 Then
                        ShowProgress(setupProgressBar, CInt(progress.Groups(1).Value) * 100 \ CInt(progress.Groups(2).Value))
                    Else
                        ShowStatus(statusLabel, e.Data)
                    End If
                End Sub
            ' Handlers are attached before Start so no early line or a fast exit is missed.
            AddHandler setup.OutputDataReceived, onLine
            AddHandler setup.ErrorDataReceived, onLine
            AddHandler setup.Exited, Sub() exited.TrySetResult(0)
            setup.Start()
            ' Asynchronous reading can only begin after Start. Both streams are read so the child
            ' cannot block on a full pipe.
            setup.BeginOutputReadLine()
            setup.BeginErrorReadLine()
            ' Cancellation kills the process, which raises Exited and ends the await. Kill throws
            ' if the process has already ended, so that error is ignored.
            Using cancellationToken.Register(Sub()
                                                 Try
                                                     setup.Kill()
                                                 Catch
                                                 End Try
                                             End Sub)
                Await exited.Task.ConfigureAwait(False)
            End Using
            ' The parameterless wait also drains the redirected output.
            setup.WaitForExit()
            ' ExitCode is read before the Using block disposes the Process object.
            Return setup.ExitCode
        End Using
    End Function

    ''' <summary>
    ''' The value is clamped to the bar's range, e.g. 120 becomes 100 on a 0–100 bar, because
    ''' ProgressBar.Value throws outside Minimum to Maximum.
    ''' </summary>
    Private Shared Sub ShowProgress(progressBar As ProgressBar, percent As Integer)
        OnControl(progressBar, Sub() progressBar.Value = Math.Max(progressBar.Minimum, Math.Min(progressBar.Maximum, percent)))
    End Sub

    Private Shared Sub ShowStatus(statusLabel As Label, text As String)
        OnControl(statusLabel, Sub() statusLabel.Text = text)
    End Sub

    ''' <summary>
    ''' A missing or disposed control is skipped. From a worker thread, BeginInvoke posts the action
    ''' without waiting for the UI; on the UI thread it runs at once.
    ''' </summary>
    Private Shared Sub OnControl(control As Control, action As Action)
        If control Is Nothing OrElse control.IsDisposed Then Return
        If control.InvokeRequired Then
            control.BeginInvoke(action)
        Else
            action()
        End If
    End Sub
End Class
