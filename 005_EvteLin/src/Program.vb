' Runs an updater either as a Windows Forms window or as a console tool, depending on command-line
' switches. Main reads the switches and loads the launch context from a JSON file, or falls back
' to built-in defaults. Unless running in check-only mode or already under the temp root, it
' copies itself and its side files to a fresh temp folder and relaunches that copy with
' --from-temp, so the running executable lives outside the application folder. Console mode asks
' the update API for the latest version and either reports it or closes the parent application,
' waits for it, then downloads and runs the setup wizard. Every console line is also collected so
' it can be written to an optional output file.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Web.Script.Serialization
Imports PrisaVexUpdater

Module Program
    ''' <summary>
    ''' Win32 value that tells AttachConsole to use the console of the parent process.
    ''' </summary>
    Private Const ATTACH_PARENT_PROCESS As Integer = -1
    ''' <summary>
    ''' Values for BuildDefaultContext, used when no context file exists or the file deserializes to
    ''' Nothing.
    ''' </summary>
    Private Const DEFAULT_CURRENT_VERSION As String = "1.0.0.0"
    Private Const DEFAULT_SERVER As String = ""
    Private Const DEFAULT_DATABASE As String = "ait_erp"
    Private Const DEFAULT_USER As String = "sa"
    Private Const DEFAULT_PASSWORD As String = "<password>"
    Private Const DEFAULT_CONNECTION_NAME As String = "Default"
    Private Const DEFAULT_APP_PATH As String = "C:\Program Files (x86)\SolviLor W.L.L\Max ERP Solution"
    Private Const DEFAULT_INSTALL_PATH As String = "C:\Program Files (x86)\SolviLor W.L.L\Max ERP Solution"

    ''' <summary>
    ''' Used only by EnsureConsoleAttached, together with AllocConsole below.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Function AttachConsole(dwProcessId As Integer) As Boolean
    End Function

    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Function AllocConsole() As Boolean
    End Function

    <STAThread>
    Public Sub Main(args As String())
        ' Any exception sets exit code 1 and is reported on the console or in a message box,
        ' depending on HasConsoleSwitch.
        Try
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            Dim contextFilePath As String = String.Empty
            Dim forceTemp As Boolean = False
            Dim useConsole As Boolean = False
            Dim checkOnly As Boolean = False
            Dim checkOutputPath As String = String.Empty
            Dim context As UpdateLaunchContext = Nothing

            ParseArguments(args, contextFilePath, forceTemp, useConsole, checkOnly, checkOutputPath)

            If Not String.IsNullOrWhiteSpace(contextFilePath) AndAlso File.Exists(contextFilePath) Then
                Dim serializer As New JavaScriptSerializer()
                Dim json As String = File.ReadAllText(contextFilePath)
                ' A JSON body of null gives Nothing here, which is replaced by the defaults
                ' further down.
                context = serializer.Deserialize(Of UpdateLaunchContext)(json)
            Else
                context = BuildDefaultContext(useConsole)

                If useConsole Then
                    EnsureConsoleAttached()
                    Console.WriteLine("Update context file was not found. Using built-in defaults.")
                End If
            End If

            ' Check-only runs in place because it starts no installer, and --from-temp stops a
            ' relaunched copy from relaunching again.
            If Not checkOnly AndAlso Not forceTemp AndAlso Not IsRunningFromTemp() Then
                ' This process ends right after starting the copy without waiting for it, so the
                ' copy's exit code is not passed back.
                RelaunchFromTemp(args)
                Return
            End If

            If context Is Nothing Then
                context = BuildDefaultContext(useConsole)
            End If

            If useConsole Then
                EnsureConsoleAttached()
                ' Environment.Exit ends the process with the console result, so Application.Run is
                ' never reached in console mode.
                Dim exitCode As Integer = RunConsoleModeAsync(context, checkOnly, checkOutputPath).GetAwaiter().GetResult()
                Environment.Exit(exitCode)
            End If

            Application.Run(New UpdateRunnerForm(context))
        Catch ex As Exception
            Environment.ExitCode = 1
            ' Only an exact --console switch (case-insensitive, untrimmed) counts here; a run
            ' started with --check-only alone reports errors in a message box.
            If HasConsoleSwitch(args) Then
                EnsureConsoleAttached()
                Console.WriteLine("Updater runner error: " & ex.Message)
            Else
                MessageBox.Show(ex.Message, "Updates", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Switches are trimmed and matched case-insensitively, unknown ones are ignored, and a later
    ''' switch overrides an earlier one. For example, "--check-only --ui" leaves checkOnly True but
    ''' useConsole False, so the form runs in place.
    ''' </summary>
    Private Sub ParseArguments(args As String(), ByRef contextFilePath As String, ByRef forceTemp As Boolean, ByRef useConsole As Boolean, ByRef checkOnly As Boolean, ByRef checkOutputPath As String)
        If args Is Nothing Then Return

        For index As Integer = 0 To args.Length - 1
            Dim value As String = If(args(index), String.Empty).Trim()

            Select Case value.ToLowerInvariant()
                Case "--context"
                    ' A value switch at the end of the array keeps the previous value, and index
                    ' += 1 stops the consumed value from being read as a switch.
                    If index + 1 < args.Length Then
                        contextFilePath = args(index + 1)
                        index += 1
                    End If
                Case "--from-temp"
                    forceTemp = True
                Case "--console"
                    useConsole = True
                Case "--ui"
                    useConsole = False
                Case "--check-only"
                    useConsole = True
                    checkOnly = True
                ' Implies --check-only, so a path given here also turns on console mode.
                Case "--check-output"
                    useConsole = True
                    checkOnly = True
                    If index + 1 < args.Length Then
                        checkOutputPath = args(index + 1)
                        index += 1
                    End If
            End Select
        Next
    End Sub

    Private Function HasConsoleSwitch(args As String()) As Boolean
        If args Is Nothing Then Return False

        Return args.Any(Function(value) String.Equals(value, "--console", StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' Any executable under %TEMP%\MaxUpdater matches, not only the RunnerUi folders that
    ''' RelaunchFromTemp creates.
    ''' </summary>
    Private Function IsRunningFromTemp() As Boolean
        Dim executablePath As String = Application.ExecutablePath
        Dim tempRoot As String = Path.Combine(Path.GetTempPath(), "MaxUpdater")
        Return executablePath.StartsWith(tempRoot, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub RelaunchFromTemp(args As String())
        ' A new GUID folder (format N gives 32 hex digits without hyphens) is used on each launch,
        ' so repeated runs never overwrite a copy that is still running.
        Dim tempFolder As String = Path.Combine(Path.GetTempPath(), "MaxUpdater", "RunnerUi", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(tempFolder)

        Dim sourceExePath As String = Application.ExecutablePath
        Dim sourceFolder As String = Path.GetDirectoryName(sourceExePath)
        Dim tempExePath As String = Path.Combine(tempFolder, Path.GetFileName(sourceExePath))

        ' Overwrite is allowed, although the folder is always new.
        File.Copy(sourceExePath, tempExePath, True)
        ' The settings (the update server's address) go with the copy.
        CopyIfExists(sourceExePath & ".config", tempExePath & ".config")
        ' The side files are copied only when present next to the executable, so the copy can load
        ' them from its own folder.
        CopyIfExists(Path.Combine(sourceFolder, "PrisaVexUpdater.dll"), Path.Combine(tempFolder, "PrisaVexUpdater.dll"))
        CopyIfExists(Path.Combine(sourceFolder, "PrisaVexUpdater.pdb"), Path.Combine(tempFolder, "PrisaVexUpdater.pdb"))
        CopyIfExists(Path.Combine(sourceFolder, "EvteLin.pdb"), Path.Combine(tempFolder, "EvteLin.pdb"))
        CopyIfExists(Path.Combine(sourceFolder, "GreenTechConnections.dll"), Path.Combine(tempFolder, "GreenTechConnections.dll"))
        CopyIfExists(Path.Combine(sourceFolder, "GreenTechConnections.pdb"), Path.Combine(tempFolder, "GreenTechConnections.pdb"))
        CopyIfExists(Path.Combine(sourceFolder, "GreenTechConnections.xml"), Path.Combine(tempFolder, "GreenTechConnections.xml"))
        CopyIfExists(Path.Combine(sourceFolder, "Newtonsoft.Json.dll"), Path.Combine(tempFolder, "Newtonsoft.Json.dll"))
        CopyIfExists(Path.Combine(sourceFolder, "Newtonsoft.Json.xml"), Path.Combine(tempFolder, "Newtonsoft.Json.xml"))

        ' The original switches pass through unchanged; --from-temp is appended so the copy skips
        ' the relaunch even if IsRunningFromTemp would say otherwise.
        Dim launchArgs As New List(Of String)(If(args, Array.Empty(Of String)()))
        launchArgs.Add("--from-temp")

        ' Disposing only releases this process's handle; the started copy keeps running.
        Using launchedProcess As Process = Process.Start(New ProcessStartInfo With {
            .FileName = tempExePath,
            .Arguments = BuildArgumentString(launchArgs),
            .UseShellExecute = True,
            .WorkingDirectory = tempFolder
        })
        End Using
    End Sub

    Private Sub CopyIfExists(sourcePath As String, destinationPath As String)
        If File.Exists(sourcePath) Then
            File.Copy(sourcePath, destinationPath, True)
        End If
    End Sub

    Private Sub EnsureConsoleAttached()
        ' A Windows Forms process has no console of its own. It attaches to the parent's console,
        ' such as cmd, or else opens a new one. Elsewhere (Mono) the process keeps the console it
        ' was given, and kernel32 is not there.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return
        If Not AttachConsole(ATTACH_PARENT_PROCESS) Then
            AllocConsole()
        End If
    End Sub

    ''' <summary>
    ''' Each test is a case-insensitive substring search, so a summary containing "0 errors" also
    ''' counts as having warnings.
    ''' </summary>
    Private Function SetupLogSummaryHasWarnings(summary As String) As Boolean
        If String.IsNullOrWhiteSpace(summary) Then Return False
        Return summary.IndexOf("warning", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
               summary.IndexOf("failed; continuing", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
               summary.IndexOf("package script failed", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
               summary.IndexOf("error", StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ''' <summary>
    ''' The line is stored before the console write, so the output file still gets it if the write
    ''' throws.
    ''' </summary>
    Private Sub WriteConsoleLine(outputLines As List(Of String), value As String)
        If outputLines IsNot Nothing Then
            outputLines.Add(value)
        End If

        Try
            Console.WriteLine(value)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' A bare file name has no directory part, so nothing is created and the file lands in the
    ''' current directory; an existing file is overwritten.
    ''' </summary>
    Private Sub WriteCheckOutput(checkOutputPath As String, outputLines As List(Of String))
        If String.IsNullOrWhiteSpace(checkOutputPath) Then Return

        Dim outputDirectory As String = Path.GetDirectoryName(checkOutputPath)
        If Not String.IsNullOrWhiteSpace(outputDirectory) Then
            Directory.CreateDirectory(outputDirectory)
        End If

        ' Encoding.UTF8 writes a byte order mark at the start of the file.
        File.WriteAllLines(checkOutputPath, outputLines.ToArray(), Encoding.UTF8)
    End Sub

    Private Function BuildSetupWizardRequest(context As UpdateLaunchContext, latestVersion As VersionInfo) As SetupWizardUpdateRequest
        Return New SetupWizardUpdateRequest With {
            .DownloadUrl = SafeValue(latestVersion.download_url),
            .Server = SafeValue(context.Server),
            .Database = SafeValue(context.Database),
            .UserId = SafeValue(context.UserId),
            .Password = PreserveSecret(context.Password),
            .UpgradeDate = New DateTime(Now.Year, 1, 1),
            .Mode = "full",
            .InstalledVersion = SafeValue(context.CurrentVersion),
            .ApplicationVersion = If(String.IsNullOrWhiteSpace(latestVersion.version_code), SafeValue(context.CurrentVersion), latestVersion.version_code.Trim()),
            .ConnectionName = If(String.IsNullOrWhiteSpace(context.ConnectionName), DEFAULT_CONNECTION_NAME, context.ConnectionName.Trim()),
            .CreateDesktopShortcut = False,
            .AppPath = SafeValue(context.AppPath),
            .InstallPath = SafeValue(context.InstallPath),
            .DownloadFolder = "C:\Temp\MaxUpdater",
            .DownloadedFileName = ResolveDownloadedFileName(latestVersion)
        }
    End Function

    ''' <summary>
    ''' Tries the explicit file name first, then the last segment of the URL path, then a fixed
    ''' name. A URL whose path is /files/Setup%20v2.zip with a query string gives "Setup v2.zip",
    ''' because LocalPath is unescaped and excludes the query. A path ending in "/" or an unparsable
    ''' URL falls through to the fixed name.
    ''' </summary>
    Private Function ResolveDownloadedFileName(latestVersion As VersionInfo) As String
        If latestVersion IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(latestVersion.download_file_name) Then
            Return latestVersion.download_file_name.Trim()
        End If

        If latestVersion IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(latestVersion.download_url) Then
            Try
                Dim fileName As String = Path.GetFileName(New Uri(latestVersion.download_url).LocalPath)
                If Not String.IsNullOrWhiteSpace(fileName) Then
                    Return fileName
                End If
            Catch
            End Try
        End If

        Return "MAX Setup Wizard.zip"
    End Function

    ''' <summary>
    ''' CloseMainWindow only asks the main window to close and does not kill the process. A lookup
    ''' failure, such as the process having already gone, is ignored, and WaitForParentExitAsync
    ''' then handles the wait.
    ''' </summary>
    Private Sub RequestParentClose(context As UpdateLaunchContext)
        If context Is Nothing OrElse context.ParentProcessId <= 0 Then Return

        Try
            Using parentProcess As Process = Process.GetProcessById(context.ParentProcessId)
                If Not parentProcess.HasExited Then
                    parentProcess.CloseMainWindow()
                End If
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Blank or Nothing becomes an empty string; anything else is trimmed.
    ''' </summary>
    Private Function SafeValue(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return String.Empty
        Return value.Trim()
    End Function

    ''' <summary>
    ''' Only Nothing is replaced; surrounding or whitespace-only characters are kept, unlike
    ''' SafeValue.
    ''' </summary>
    Private Function PreserveSecret(value As String) As String
        If value Is Nothing Then Return String.Empty
        Return value
    End Function

    ''' <summary>
    ''' ParentProcessId 0 makes RequestParentClose and WaitForParentExitAsync do nothing.
    ''' </summary>
    Private Function BuildDefaultContext(useConsole As Boolean) As UpdateLaunchContext
        Return New UpdateLaunchContext With {
            .CurrentVersion = DEFAULT_CURRENT_VERSION,
            .ParentProcessId = 0,
            .Server = DEFAULT_SERVER,
            .Database = DEFAULT_DATABASE,
            .UserId = DEFAULT_USER,
            .Password = DEFAULT_PASSWORD,
            .ConnectionName = DEFAULT_CONNECTION_NAME,
            .AppPath = DEFAULT_APP_PATH,
            .InstallPath = DEFAULT_INSTALL_PATH
        }
    End Function

    Private Function BuildArgumentString(args As IEnumerable(Of String)) As String
        Return String.Join(" ", args.Select(Function(value) QuoteArgument(value)))
    End Function

    ''' <summary>
    ''' Every argument is wrapped in double quotes with inner quotes doubled, so C:\My
    ''' Files\ctx.json becomes "C:\My Files\ctx.json"; blank or whitespace-only values become an
    ''' empty quoted pair.
    ''' </summary>
    Private Function QuoteArgument(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return """"""
        Return """" & value.Replace("""", """""") & """"
    End Function

    ''' <summary>
    ''' Returns 1 when the version check fails, 0 when no update is available or in check-only mode,
    ''' and otherwise the setup's own exit code. Every path writes the check output before
    ''' returning.
    ''' </summary>
    Private Async Function RunConsoleModeAsync(context As UpdateLaunchContext, checkOnly As Boolean, checkOutputPath As String) As Task(Of Integer)
        Dim outputLines As New List(Of String)()
        WriteConsoleLine(outputLines, "UpdaterRunner console mode started.")
        WriteConsoleLine(outputLines, "Current version: " & SafeValue(context.CurrentVersion))

        ' ConfigureAwait(False) lets continuations run on the thread pool instead of needing the
        ' thread that Main blocks with GetResult.
        Dim response = Await MaxUpdaterApi.GetLatestVersionAsync(SafeValue(context.CurrentVersion)).ConfigureAwait(False)
        If response Is Nothing OrElse Not response.Success Then
            WriteConsoleLine(outputLines, "Check update failed.")
            If response IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(response.Message) Then
                WriteConsoleLine(outputLines, response.Message)
            End If
            WriteCheckOutput(checkOutputPath, outputLines)
            Return 1
        End If

        Dim availability As UpdateAvailabilityDecision = UpdateAvailabilityEvaluator.Evaluate(response.Data, SafeValue(context.CurrentVersion))
        ' A missing LatestVersion is treated like no update, so the code below can read it without
        ' a null check.
        If Not availability.UpdateAvailable OrElse availability.LatestVersion Is Nothing Then
            WriteConsoleLine(outputLines, availability.Message)
            WriteCheckOutput(checkOutputPath, outputLines)
            Return 0
        End If

        WriteConsoleLine(outputLines, "Latest version: " & SafeValue(availability.LatestVersion.version_code))
        WriteConsoleLine(outputLines, "Title: " & SafeValue(availability.LatestVersion.version_title))
        If checkOnly Then
            WriteConsoleLine(outputLines, "Update check only. No download or installer was started.")
            WriteCheckOutput(checkOutputPath, outputLines)
            Return 0
        End If

        ' The parent is asked to close and then waited for before the download starts.
        WriteConsoleLine(outputLines, "Closing parent application if needed...")
        RequestParentClose(context)
        Await WaitForParentExitAsync(context).ConfigureAwait(False)

        Dim request = BuildSetupWizardRequest(context, availability.LatestVersion)
        Dim result As SetupWizardUpdateResult = Await SetupWizardUpdater.DownloadAndRunLatestAsync(request, Nothing, Nothing, Nothing, Nothing, False).ConfigureAwait(False)

        ' A successful run that has warnings still returns the setup's exit code, even if that is
        ' 0.
        Dim setupHasWarnings As Boolean = SetupLogSummaryHasWarnings(result.SetupLogSummary)
        Dim completeMessage As String
        If result.Succeeded AndAlso setupHasWarnings Then
            completeMessage = "Setup finished with warnings. Exit Code = "
        ElseIf result.Succeeded Then
            completeMessage = "Setup finished. Exit Code = "
        Else
            completeMessage = "Setup failed. Exit Code = "
        End If
        WriteConsoleLine(outputLines, completeMessage & result.ExitCode.ToString())

        ' Setup details are printed only on failure or warnings.
        If Not result.Succeeded OrElse setupHasWarnings Then
            If Not String.IsNullOrWhiteSpace(result.SetupLogSummary) Then
                WriteConsoleLine(outputLines, "Setup output:")
                ' The summary is split only on Environment.NewLine, so text joined by bare line
                ' feeds prints as one entry.
                For Each setupLine In result.SetupLogSummary.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
                    WriteConsoleLine(outputLines, setupLine)
                Next
            End If

            If Not String.IsNullOrWhiteSpace(result.SetupLogFilePath) Then
                WriteConsoleLine(outputLines, "Setup log file: " & result.SetupLogFilePath)
            End If
        End If
        WriteCheckOutput(checkOutputPath, outputLines)
        Return result.ExitCode
    End Function

    ''' <summary>
    ''' Polls every 500 ms for up to 30 seconds, about 60 checks, and always checks at least once.
    ''' It returns early when the parent has exited or its ID no longer exists, which raises
    ''' ArgumentException. When the deadline passes it returns quietly, so setup starts even if the
    ''' parent is still running; other exceptions propagate to the caller.
    ''' </summary>
    Private Async Function WaitForParentExitAsync(context As UpdateLaunchContext) As Task
        If context Is Nothing OrElse context.ParentProcessId <= 0 Then
            Return
        End If

        Dim deadline As DateTime = Date.Now.AddSeconds(30)
        Do
            Dim parentProcess As Process = Nothing

            Try
                parentProcess = Process.GetProcessById(context.ParentProcessId)
                ' Each poll disposes its process object, so handles do not pile up during the
                ' wait.
                Using parentProcess
                    If parentProcess.HasExited Then
                        Return
                    End If
                End Using
            Catch ex As ArgumentException
                Return
            End Try

            Console.WriteLine("Waiting for parent process to close...")
            Await Task.Delay(500).ConfigureAwait(False)
        Loop While Date.Now < deadline
    End Function
End Module
