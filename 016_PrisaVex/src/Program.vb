' Starts the application: Main sets up two file loggers, reads a connection name and an optional
' startup form from the command line, makes sure only one copy of the same executable runs, then
' runs the message loop on a StartupContext. The single-instance check uses a named mutex kept in
' Program's shared fields. When another copy already holds it, copies at the same executable path
' are killed and the mutex is taken again. StartupContext shows a splash dialog, then the main
' form, and ends the loop when that form closes. BootstrapDiagnostics and AppErrorLogger each
' append separator-delimited entries to a per-session text file under a Logs folder beside the
' executable, and AppErrorLogger also hooks global exception and assembly events.
Imports System.Threading
Imports System.Text
Imports System.Reflection

Public NotInheritable Class Program
    ''' <summary>
    ''' Handle from the latest TryAcquireSingleInstanceMutex call, or Nothing after
    ''' DisposeSingleInstanceMutex has run.
    ''' </summary>
    Private Shared appMutex As Mutex
    ''' <summary>
    ''' True only when that handle created the mutex and so owns it; DisposeSingleInstanceMutex
    ''' releases only in that case, because releasing a mutex the thread doesn't own throws.
    ''' </summary>
    Private Shared appMutexOwned As Boolean
    Private Const SingleInstanceMutexName As String = "PrisaVex_SingleInstance"

    ''' <summary>
    ''' Canonical form name taken from the command line; it is "CashMainModern" or Nothing, and it
    ''' is Nothing when no form was asked for or the requested name isn't recognised.
    ''' </summary>
    Shared _RequestedStartupFormName As String
    Public Shared _
            Property RequestedStartupFormName() As String
        Get
            Return _RequestedStartupFormName
        End Get
        Set(value As String)
            _RequestedStartupFormName = value
        End Set
    End Property

    ''' <summary>
    ''' Only shared members are used, so the private constructor stops any instance from being
    ''' created.
    ''' </summary>
    Private Sub New()
    End Sub


    <STAThread()> _
    Public Shared Sub Main()
        Try
            ' Element 0 of GetCommandLineArgs is the program itself, which is why every resolver
            ' starts at index 1.
            Dim Cmd As String() = Environment.GetCommandLineArgs()

            ' Bootstrap file logging starts first, so a failure in culture setup or in the main
            ' logger's setup still has an environment record beside it.
            BootstrapDiagnostics.Initialize()

            ' When culture setup reports failure, startup stops quietly here, before the mutex or
            ' any window exists.
            If Not CultureBootstrap.InitEnglishGregorianFormat() Then Return

            AppErrorLogger.Initialize()
            AppErrorLogger.LogInfo("Program.Main", "Application startup started.")
            BootstrapDiagnostics.WriteInfo("Program.Main", "Program.Main entered successfully.")

            ' Arguments are parsed before the single-instance check, so the requested connection
            ' and form are logged even if this launch is aborted later.
            mycon.RequestedConnectionName = ResolveStartupConnectionName(Cmd)
            If Not String.IsNullOrWhiteSpace(mycon.RequestedConnectionName) Then
                AppErrorLogger.LogInfo("Program.Main", "Startup connection requested: " & mycon.RequestedConnectionName)
                BootstrapDiagnostics.WriteInfo("Program.Main", "Startup connection requested: " & mycon.RequestedConnectionName)
            End If

            RequestedStartupFormName = ResolveStartupFormName(Cmd)
            If Not String.IsNullOrWhiteSpace(RequestedStartupFormName) Then
                AppErrorLogger.LogInfo("Program.Main", "Startup form requested: " & RequestedStartupFormName)
                BootstrapDiagnostics.WriteInfo("Program.Main", "Startup form requested: " & RequestedStartupFormName)
            End If

            ' The newest launch wins: instead of exiting when another copy holds the mutex, this
            ' launch tries to take over.
            If Not TryAcquireSingleInstanceMutex() Then
                AppErrorLogger.LogWarning("Program.Main", "Existing application instance detected; replacing it with the newest launch.")
                BootstrapDiagnostics.WriteInfo("Program.Main", "Existing application instance detected; replacing it with the newest launch.")
                ' The non-owning handle is closed before the other copy is killed. A named mutex
                ' exists while any handle to it is open, so keeping this one would make the retry
                ' see createdNew False even after the other process is gone.
                DisposeSingleInstanceMutex(False)

                ' False covers both a failed kill and finding no matching process (for example
                ' when the holder runs from another path or its path can't be read), so in either
                ' case the second mutex attempt decides.
                If Not TerminateExistingApplicationInstances() Then
                    AppErrorLogger.LogWarning("Program.Main", "Existing application instance termination did not complete cleanly; retrying mutex acquisition before aborting startup.")
                    BootstrapDiagnostics.WriteInfo("Program.Main", "Existing application instance termination did not complete cleanly; retrying mutex acquisition.")
                End If

                ' If the mutex is still held on the second attempt, this launch gives up rather
                ' than run beside the other copy.
                If Not TryAcquireSingleInstanceMutex() Then
                    AppErrorLogger.LogWarning("Program.Main", "Startup aborted because the single instance mutex is still owned after replacing the existing instance.")
                    BootstrapDiagnostics.WriteInfo("Program.Main", "Single instance mutex is still owned after replacing the existing instance.")
                    DisposeSingleInstanceMutex(False)
                    Return
                End If
            End If

            AppErrorLogger.LogInfo("Program.Main", "Single instance mutex acquired.")

            ' These two calls must come before any window is created, and StartupContext's
            ' constructor creates forms, so they precede Application.Run.
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            ' The exit handler releases and closes the mutex so that the next launch can create it
            ' fresh.
            AddHandler Application.ApplicationExit, AddressOf OnApplicationExit

            AppErrorLogger.LogInfo("Program.Main", "Entering application message loop.")
            ' This call blocks until the context exits. Exceptions on the UI thread inside the
            ' loop go to the Application.ThreadException handler that AppErrorLogger attached, not
            ' to this Catch.
            Application.Run(New StartupContext())
        Catch ex As Exception
            BootstrapDiagnostics.WriteError("Program.Main", ex)
            AppErrorLogger.LogException("Program.Main", ex)
            Code.MsgBox("Main: " & ex.Message, MsgBoxStyle.Critical, "Main", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Passing initiallyOwned True asks for ownership, but the thread gets it only when the mutex
    ''' is newly created, which createdNew reports. Each call overwrites appMutex, so the previous
    ''' handle must be disposed first, as Main does with DisposeSingleInstanceMutex(False).
    ''' </summary>
    Private Shared Function TryAcquireSingleInstanceMutex() As Boolean
        Dim createdNew As Boolean
        appMutex = New Mutex(True, SingleInstanceMutexName, createdNew)
        appMutexOwned = createdNew
        Return createdNew
    End Function

    ''' <summary>
    ''' Kills every other running process that has this process's name and the same executable path
    ''' (compared case-insensitively), waiting up to 10 seconds for each to exit. Returns True only
    ''' if at least one such process was found and all of them were killed and exited in time.
    ''' Example: two other copies, one exiting and one timing out, give False.
    ''' </summary>
    Private Shared Function TerminateExistingApplicationInstances() As Boolean
        Dim currentProcess As Process = Nothing
        Dim foundExistingInstance As Boolean = False
        Dim terminatedSuccessfully As Boolean = True

        Try
            currentProcess = Process.GetCurrentProcess()

            Dim currentProcessId As Integer = currentProcess.Id
            Dim processName As String = currentProcess.ProcessName
            Dim executablePath As String = Application.ExecutablePath

            ' A name match alone could hit an unrelated program with the same file name, so the
            ' path check below narrows it to copies of this exact file.
            For Each otherProcess As Process In Process.GetProcessesByName(processName)
                Try
                    If otherProcess.Id = currentProcessId Then
                        Continue For
                    End If

                    If otherProcess.HasExited Then
                        Continue For
                    End If

                    Dim otherExecutablePath As String = GetProcessExecutablePath(otherProcess)

                    If String.IsNullOrWhiteSpace(otherExecutablePath) Then
                        Continue For
                    End If

                    If Not String.Equals(otherExecutablePath, executablePath, StringComparison.OrdinalIgnoreCase) Then
                        Continue For
                    End If

                    foundExistingInstance = True
                    AppErrorLogger.LogWarning("Program.TerminateExistingApplicationInstances", "Terminating existing application instance. Process ID: " & otherProcess.Id.ToString())
                    BootstrapDiagnostics.WriteInfo("Program.Main", "Terminating existing application instance. Process ID: " & otherProcess.Id.ToString())

                    ' Kill doesn't wait for the process to end; WaitForExit gives it up to 10000
                    ' ms to be gone, so its mutex handle is closed before Main retries.
                    otherProcess.Kill()

                    If Not otherProcess.WaitForExit(10000) Then
                        terminatedSuccessfully = False
                        AppErrorLogger.LogWarning("Program.TerminateExistingApplicationInstances", "Existing application instance did not exit within the timeout. Process ID: " & otherProcess.Id.ToString())
                    End If
                Catch ex As Exception
                    terminatedSuccessfully = False
                    AppErrorLogger.LogException("Program.TerminateExistingApplicationInstances", ex)
                Finally
                    ' Each Process from GetProcessesByName holds an OS handle; Continue For still
                    ' passes through this Finally, so skipped entries are disposed too.
                    otherProcess.Dispose()
                End Try
            Next
        Catch ex As Exception
            terminatedSuccessfully = False
            AppErrorLogger.LogException("Program.TerminateExistingApplicationInstances", ex)
        Finally
            If currentProcess IsNot Nothing Then
                currentProcess.Dispose()
            End If
        End Try

        ' This branch is also reached when enumeration failed before any match; False is then
        ' returned and the logged exception explains why.
        If Not foundExistingInstance Then
            Return False
        End If

        Return terminatedSuccessfully
    End Function

    ''' <summary>
    ''' Reading MainModule fails for processes this one can't inspect, such as when access is denied
    ''' or the bitness differs. Any such failure is logged as a warning and yields Nothing, which
    ''' the caller treats as "not a copy".
    ''' </summary>
    Private Shared Function GetProcessExecutablePath(ByVal process As Process) As String
        Try
            If process Is Nothing OrElse process.HasExited Then
                Return Nothing
            End If

            Return process.MainModule.FileName
        Catch ex As Exception
            AppErrorLogger.LogWarning("Program.GetProcessExecutablePath", "Unable to inspect process executable path. Process ID: " & process.Id.ToString() & ". " & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Tries three ways in this order: a bare switch such as --conn followed by value words; an
    ''' inline form such as --conn=value, optionally continued by further words; and failing both,
    ''' plain words starting at the first argument. Example: {exe, "--conn", "Main", "Shop",
    ''' "--open-form", "pos"} gives "Main Shop". {exe, "Shop", "--open-form", "pos"} has no switch,
    ''' so the fallback collects "Shop" and stops at "--open-form".
    ''' </summary>
    Private Shared Function ResolveStartupConnectionName(args As String()) As String
        If args Is Nothing OrElse args.Length <= 1 Then
            Return Nothing
        End If

        For i As Integer = 1 To args.Length - 1
            Dim current As String = (If(args(i), String.Empty)).Trim()
            If current.Length = 0 Then
                Continue For
            End If

            ' A bare switch with nothing usable after it returns Nothing rather than falling back
            ' to the first argument.
            If IsConnectionSwitch(current) Then
                Return CollectConnectionArgument(args, i + 1)
            End If

            Dim inlineArgument As String = GetInlineConnectionArgument(current)
            If inlineArgument IsNot Nothing Then
                ' Rejoins an unquoted name that the shell split: "--conn=Main" "Shop" becomes
                ' "Main Shop".
                Dim continuation As String = CollectConnectionArgument(args, i + 1)
                If Not String.IsNullOrWhiteSpace(continuation) Then
                    inlineArgument &= " " & continuation
                End If
                Return CleanConnectionArgument(inlineArgument)
            End If
        Next

        Dim firstArgument As String = (If(args(1), String.Empty)).Trim()
        ' The fallback applies only when the first argument isn't itself an option, so
        ' "--open-form pos" alone never becomes a connection name.
        If firstArgument.Length > 0 AndAlso Not firstArgument.StartsWith("-", StringComparison.Ordinal) AndAlso Not firstArgument.StartsWith("/", StringComparison.Ordinal) Then
            Return CollectConnectionArgument(args, 1)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Scans left to right and returns at the first recognised token, whether a shortcut, a bare
    ''' switch or an inline form. The result is only ever "CashMainModern" or Nothing; an
    ''' unrecognised name after a switch gives Nothing rather than the raw text.
    ''' </summary>
    Private Shared Function ResolveStartupFormName(args As String()) As String
        If args Is Nothing OrElse args.Length <= 1 Then
            Return Nothing
        End If

        For i As Integer = 1 To args.Length - 1
            Dim current As String = (If(args(i), String.Empty)).Trim()
            If current.Length = 0 Then
                Continue For
            End If

            If IsModernPosShortcut(current) Then
                Return "CashMainModern"
            End If

            If IsOpenFormSwitch(current) Then
                ' The value after the switch is gathered with the same word-joining used for
                ' connection names, so "--open-form Modern POS" becomes "Modern POS" and
                ' normalises to "CashMainModern".
                Return NormalizeStartupFormName(CollectConnectionArgument(args, i + 1))
            End If

            Dim inlineFormName As String = GetInlineOpenFormArgument(current)
            If inlineFormName IsNot Nothing Then
                Return NormalizeStartupFormName(inlineFormName)
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Only exact matches count, after trimming; a switch with an attached value such as --conn=x
    ''' is handled by GetInlineConnectionArgument instead.
    ''' </summary>
    Private Shared Function IsConnectionSwitch(value As String) As Boolean
        Return String.Equals(value, "--connection", StringComparison.OrdinalIgnoreCase) _
            OrElse String.Equals(value, "-connection", StringComparison.OrdinalIgnoreCase) _
            OrElse String.Equals(value, "/connection", StringComparison.OrdinalIgnoreCase) _
            OrElse String.Equals(value, "--conn", StringComparison.OrdinalIgnoreCase) _
            OrElse String.Equals(value, "-conn", StringComparison.OrdinalIgnoreCase) _
            OrElse String.Equals(value, "/conn", StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function IsOpenFormSwitch(value As String) As Boolean
        Return String.Equals(value, "--open-form", StringComparison.OrdinalIgnoreCase) _
            OrElse String.Equals(value, "-open-form", StringComparison.OrdinalIgnoreCase) _
            OrElse String.Equals(value, "/open-form", StringComparison.OrdinalIgnoreCase) _
            OrElse String.Equals(value, "--startup-form", StringComparison.OrdinalIgnoreCase) _
            OrElse String.Equals(value, "-startup-form", StringComparison.OrdinalIgnoreCase) _
            OrElse String.Equals(value, "/startup-form", StringComparison.OrdinalIgnoreCase)
    End Function

        Private Shared Function IsModernPosShortcut(value As String) As Boolean
            Return String.Equals(value, "--open-modern-pos", StringComparison.OrdinalIgnoreCase) _
                OrElse String.Equals(value, "-open-modern-pos", StringComparison.OrdinalIgnoreCase) _
                OrElse String.Equals(value, "/open-modern-pos", StringComparison.OrdinalIgnoreCase) _
                OrElse String.Equals(value, "--test-modern-pos", StringComparison.OrdinalIgnoreCase) _
                OrElse String.Equals(value, "-test-modern-pos", StringComparison.OrdinalIgnoreCase) _
                OrElse String.Equals(value, "/test-modern-pos", StringComparison.OrdinalIgnoreCase)
        End Function

    ''' <summary>
    ''' Dash forms use an equals sign and slash forms a colon, and prefixes are matched
    ''' case-insensitively, so "--CONN='Main'" gives "Main". An empty value such as "--conn=" cleans
    ''' to Nothing, so the caller treats that token as unrecognised and keeps scanning.
    ''' </summary>
    Private Shared Function GetInlineConnectionArgument(value As String) As String
        Dim inlinePrefixes As String() = New String() {
            "--connection=",
            "-connection=",
            "/connection:",
            "--conn=",
            "-conn=",
            "/conn:"
        }

        For Each prefix As String In inlinePrefixes
            If value.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) Then
                Return CleanConnectionArgument(value.Substring(prefix.Length))
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Works the same way as GetInlineConnectionArgument, with the open-form and startup-form
    ''' prefixes.
    ''' </summary>
    Private Shared Function GetInlineOpenFormArgument(value As String) As String
        Dim inlinePrefixes As String() = New String() {
            "--open-form=",
            "-open-form=",
            "/open-form:",
            "--startup-form=",
            "-startup-form=",
            "/startup-form:"
        }

        For Each prefix As String In inlinePrefixes
            If value.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) Then
                Return CleanConnectionArgument(value.Substring(prefix.Length))
            End If
        Next

        Return Nothing
    End Function

        ''' <summary>
        ''' Removes spaces, dashes and underscores, then compares case-insensitively against three
        ''' accepted spellings. So "modern-pos", "Modern_POS" and "Modern Point Of Sale" all map to
        ''' "CashMainModern"; anything else gives Nothing.
        ''' </summary>
        Private Shared Function NormalizeStartupFormName(value As String) As String
            Dim formName As String = CleanConnectionArgument(value)
            If String.IsNullOrWhiteSpace(formName) Then
                Return Nothing
            End If

            Dim normalized As String = formName.Replace(" ", "").Replace("-", "").Replace("_", "")
            If String.Equals(normalized, "CashMainModern", StringComparison.OrdinalIgnoreCase) _
                OrElse String.Equals(normalized, "ModernPOS", StringComparison.OrdinalIgnoreCase) _
                OrElse String.Equals(normalized, "ModernPointOfSale", StringComparison.OrdinalIgnoreCase) Then
                Return "CashMainModern"
            End If

            Return Nothing
        End Function

    ''' <summary>
    ''' Joins the trimmed, non-empty arguments from startIndex with single spaces, stops at the
    ''' first one that starts with "-" or "/", then cleans the result. Example: {…, "'Main",
    ''' "Shop'", "/x"} joins to "'Main Shop'" and cleans to "Main Shop". A value word that itself
    ''' begins with a dash or slash therefore ends the value.
    ''' </summary>
    Private Shared Function CollectConnectionArgument(args As String(), startIndex As Integer) As String
        If args Is Nothing OrElse startIndex >= args.Length Then
            Return Nothing
        End If

        Dim value As New StringBuilder()

        For i As Integer = startIndex To args.Length - 1
            Dim current As String = (If(args(i), String.Empty)).Trim()
            If current.Length = 0 Then
                Continue For
            End If

            If IsCommandLineOption(current) Then
                Exit For
            End If

            If value.Length > 0 Then
                value.Append(" ")
            End If

            value.Append(current)
        Next

        Return CleanConnectionArgument(value.ToString())
    End Function

    Private Shared Function IsCommandLineOption(value As String) As Boolean
        If String.IsNullOrWhiteSpace(value) Then
            Return False
        End If

        Dim trimmed As String = value.Trim()
        Return trimmed.StartsWith("-", StringComparison.Ordinal) OrElse trimmed.StartsWith("/", StringComparison.Ordinal)
    End Function

    ''' <summary>
    ''' Trims, strips one pair of matching surrounding double or single quotes, and trims again; an
    ''' empty result becomes Nothing, so callers need only one emptiness check. Example: ` " Main "
    ''' ` becomes "Main", while a lone quote or mismatched quotes such as 'Main" are kept unchanged.
    ''' </summary>
    Private Shared Function CleanConnectionArgument(value As String) As String
        If value Is Nothing Then
            Return Nothing
        End If

        Dim cleaned As String = value.Trim()
        If cleaned.Length >= 2 AndAlso ((cleaned.StartsWith(ChrW(34), StringComparison.Ordinal) AndAlso cleaned.EndsWith(ChrW(34), StringComparison.Ordinal)) OrElse (cleaned.StartsWith("'", StringComparison.Ordinal) AndAlso cleaned.EndsWith("'", StringComparison.Ordinal))) Then
            cleaned = cleaned.Substring(1, cleaned.Length - 2).Trim()
        End If

        If cleaned.Length = 0 Then
            Return Nothing
        End If

        Return cleaned
    End Function

    ''' <summary>
    ''' The empty Catch lets exit go ahead even if logging or mutex cleanup throws.
    ''' </summary>
    Private Shared Sub OnApplicationExit(sender As Object, e As EventArgs)
        Try
            AppErrorLogger.LogInfo("Program.OnApplicationExit", "Application exit triggered.")
            DisposeSingleInstanceMutex(True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Main passes False when this handle never owned the mutex, and the exit handler passes True.
    ''' Either way, Finally disposes the handle and resets both fields, even if the release throws,
    ''' so a later TryAcquireSingleInstanceMutex starts clean.
    ''' </summary>
    Private Shared Sub DisposeSingleInstanceMutex(releaseIfOwned As Boolean)
        Try
            If appMutex Is Nothing Then
                Return
            End If

            If releaseIfOwned AndAlso appMutexOwned Then
                appMutex.ReleaseMutex()
            End If
        Catch ex As Exception
            AppErrorLogger.LogWarning("Program.DisposeSingleInstanceMutex", "Mutex cleanup warning: " & ex.Message)
        Finally
            If appMutex IsNot Nothing Then
                appMutex.Dispose()
                appMutex = Nothing
            End If

            appMutexOwned = False
        End Try
    End Sub
End Class

''' <summary>
''' Its lifetime is tied to the main form. It is built as Application.Run's argument, so its
''' constructor, splash dialog included, runs before Main's message loop starts.
''' </summary>
Public Class StartupContext
    Inherits ApplicationContext

    ''' <summary>
    ''' Kept in a field so the FormClosed handler can be attached once the splash has succeeded.
    ''' </summary>
    Private main As frmfirst

    Public Sub New()
        Try
            AppErrorLogger.LogInfo("StartupContext.New", "Startup context initialization started.")

            ' The main and login forms are built before the splash is shown, and the splash's
            ' ShowDialog runs its own modal loop inside this constructor; Using disposes the
            ' splash on every path out.
            Using splashForm As New frmsplash()
                Old_Program.frmsplash = splashForm
                AppErrorLogger.LogInfo("StartupContext.New", "Splash form created.")

                main = New frmfirst()
                Old_Program.frmfirst = main

                Old_Program.login = New login()
                AppErrorLogger.LogInfo("StartupContext.New", "Main form and login form created.")

                Dim splashResult As DialogResult = splashForm.ShowDialog()
                AppErrorLogger.LogInfo("StartupContext.New", "Splash dialog closed with result: " & splashResult.ToString())

                ' Any result other than OK, including closing the splash window, cancels startup.
                If splashResult <> DialogResult.OK Then
                    AppErrorLogger.LogWarning("StartupContext.New", "Startup cancelled from splash dialog.")
                    ' Application.Run has not started its loop yet, so ExitThread here would go
                    ' unheard and the loop would run on with no window; Exit ends it.
                    Application.Exit()
                    Return
                End If
            End Using

            ' MainForm isn't set on this context, so this handler is the only thing that ends the
            ' loop when the main form closes.
            AddHandler main.FormClosed, AddressOf OnMainFormClosed

            AppErrorLogger.LogInfo("StartupContext.New", "Showing main form.")
            main.Show()
        Catch ex As Exception
            AppErrorLogger.LogException("StartupContext.New", ex)
            Code.MsgBox("StartupContext.New: " & ex.Message, MsgBoxStyle.Critical, "StartupContext.New", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Application.Exit()
        End Try
    End Sub

    Private Sub OnMainFormClosed()
        ' ExitThread ends this context, which lets Application.Run in Main return. The handler
        ' takes no event arguments, which VB allows for event handlers.
        ExitThread()
    End Sub
End Class

''' <summary>
''' Keeps its own per-session startup file, separate from AppErrorLogger, so early startup can be
''' traced before that logger is set up.
''' </summary>
Public Module BootstrapDiagnostics
    Private ReadOnly BootstrapSync As New Object()
    ''' <summary>
    ''' Fixed when the module is first used, so all entries of one run go to one file; two runs
    ''' started within the same second share that file and append to it.
    ''' </summary>
    Private bootstrapSessionId As String = DateTime.Now.ToString("yyyyMMdd_HHmmss")

    ''' <summary>
    ''' A failure here is written as an error entry if possible and otherwise ignored, so these
    ''' diagnostics never stop startup.
    ''' </summary>
    Public Sub Initialize()
        Try
            WriteInfo("Bootstrap", "Bootstrap diagnostics initialized.")
            WriteEnvironment()
            WriteImportantFiles()
        Catch ex As Exception
            Try
                WriteError("Bootstrap.Initialize", ex)
            Catch
            End Try
        End Try
    End Sub

    Public Sub WriteInfo(ByVal context As String, ByVal message As String)
        WriteEntry("INFO", context, message, Nothing)
    End Sub

    Public Sub WriteError(ByVal context As String, ByVal ex As Exception)
        WriteEntry("ERROR", context, Nothing, ex)
    End Sub

    Public Function GetLogFilePath() As String
        Dim baseDirectory As String = GetBaseDirectorySafe()
        Return IO.Path.Combine(baseDirectory, "Logs", "startup-bootstrap-" & bootstrapSessionId & ".txt")
    End Function

    Private Sub WriteEnvironment()
        Dim builder As New Text.StringBuilder()

        builder.AppendLine("BaseDirectory: " & GetBaseDirectorySafe())
        builder.AppendLine("BootstrapLog: " & GetLogFilePath())
        builder.AppendLine("ExecutablePath: " & GetExecutablePathSafe())
        builder.AppendLine("CurrentDirectory: " & Environment.CurrentDirectory)
        builder.AppendLine("MachineName: " & Environment.MachineName)
        builder.AppendLine("UserName: " & Environment.UserName)
        builder.AppendLine("OSVersion: " & Environment.OSVersion.ToString())
        builder.AppendLine("64BitOS: " & Environment.Is64BitOperatingSystem.ToString())
        builder.AppendLine("64BitProcess: " & Environment.Is64BitProcess.ToString())
        builder.AppendLine("CLRVersion: " & Environment.Version.ToString())
        WriteInfo("Bootstrap.Environment", builder.ToString().TrimEnd())
    End Sub

    ''' <summary>
    ''' Records, for each expected deployment file, whether it exists beside the executable, one
    ''' line per file as "name: True | full path", so a missing library shows in the log before any
    ''' load fails.
    ''' </summary>
    Private Sub WriteImportantFiles()
        Dim relativeFiles As String() = New String() {
            "PrisaVex.exe.config",
            "GreenTechConnections.dll",
            "GreenTechDatabaseManager.dll",
            "LanriDex.dll",
            "GreenTechPrint.dll",
            "GreenTechEventViewer.dll",
            "GreenTechCPRReader.dll",
            "FendaVex.dll",
            "syslic.dll",
            "maxmail.dll",
            "TreeListView.dll",
            "CrystalDecisions.CrystalReports.Engine.dll",
            "CrystalDecisions.Shared.dll",
            "Newtonsoft.Json.dll"
        }

        Dim baseDirectory As String = GetBaseDirectorySafe()
        Dim builder As New Text.StringBuilder()

        For Each relativePath As String In relativeFiles
            Dim fullPath As String = IO.Path.Combine(baseDirectory, relativePath)
            builder.AppendLine(relativePath & ": " & IO.File.Exists(fullPath).ToString() & " | " & fullPath)
        Next

        WriteInfo("Bootstrap.Files", builder.ToString().TrimEnd())
    End Sub

    ''' <summary>
    ''' Each entry is a 100-character '=' separator, a millisecond timestamp, level, context, and an
    ''' optional message and exception. Write failures aren't caught here and reach the caller.
    ''' </summary>
    Private Sub WriteEntry(ByVal level As String, ByVal context As String, ByVal message As String, ByVal ex As Exception)
        Dim builder As New Text.StringBuilder()

        builder.AppendLine(New String("="c, 100))
        builder.AppendLine(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff"))
        builder.AppendLine("Level: " & level)
        builder.AppendLine("Context: " & context)

        If Not String.IsNullOrWhiteSpace(message) Then
            builder.AppendLine("Message: " & message)
        End If

        If ex IsNot Nothing Then
            builder.AppendLine("ExceptionType: " & ex.GetType().FullName)
            builder.AppendLine("ExceptionMessage: " & ex.Message)
            builder.AppendLine("StackTrace:")
            builder.AppendLine(If(ex.StackTrace, "(no stack trace)"))
        End If

        builder.AppendLine()

        Dim logPath As String = GetLogFilePath()
        Dim logDirectory As String = IO.Path.GetDirectoryName(logPath)

        ' The Logs folder is created on the first write, so a fresh install needs no setup.
        If Not IO.Directory.Exists(logDirectory) Then
            IO.Directory.CreateDirectory(logDirectory)
        End If

        ' The lock orders writers within this process only.
        SyncLock BootstrapSync
            IO.File.AppendAllText(logPath, builder.ToString(), Text.Encoding.UTF8)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Falls back to the current directory if the base directory can't be read.
    ''' </summary>
    Private Function GetBaseDirectorySafe() As String
        Try
            Return AppDomain.CurrentDomain.BaseDirectory
        Catch
            Return Environment.CurrentDirectory
        End Try
    End Function

    ''' <summary>
    ''' Any failure, including a Nothing entry assembly, gives an empty string.
    ''' </summary>
    Private Function GetExecutablePathSafe() As String
        Try
            Return System.Reflection.Assembly.GetEntryAssembly().Location
        Catch
            Return String.Empty
        End Try
    End Function
End Module

''' <summary>
''' Logs failures from anywhere in the process to its own per-session file by hooking UI-thread,
''' AppDomain and task exceptions plus assembly loading; every write swallows its own errors.
''' </summary>
Public Module AppErrorLogger
    ''' <summary>
    ''' Holds 0 until Initialize first runs, then 1; it is an Integer so that Interlocked can swap
    ''' it.
    ''' </summary>
    Private isInitialized As Integer
    Private ReadOnly LogSync As New Object()
    Private ReadOnly SessionId As String = DateTime.Now.ToString("yyyyMMdd_HHmmss")

    Public Sub Initialize()
        ' Exchange sets 1 and returns the old value in one atomic step, so only the first caller
        ' on any thread does the setup and later calls return at once.
        If Threading.Interlocked.Exchange(isInitialized, 1) = 1 Then
            Return
        End If

        Try
            ' SetUnhandledExceptionMode throws once a window exists; in that case the current mode
            ' is kept and setup goes on.
            Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
        Catch
        End Try

        ' With CatchException mode, UI-thread exceptions come to this handler instead of ending
        ' the process. AppDomain exceptions from other threads are only logged, and the process
        ' still ends when IsTerminating is True.
        AddHandler Application.ThreadException, AddressOf OnThreadException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException
        AddHandler TaskScheduler.UnobservedTaskException, AddressOf OnUnobservedTaskException

        LogInfo("Startup", "Logger initialized.")
        LogEnvironmentDetails()

        ' From here on, every assembly load and every failed resolve is written to the log.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf OnAssemblyResolve
        AddHandler AppDomain.CurrentDomain.AssemblyLoad, AddressOf OnAssemblyLoad

        LogInfo("Startup", "Assembly diagnostics initialized.")
    End Sub

    Public Sub LogInfo(ByVal context As String, ByVal message As String)
        WriteEntry("INFO", context, message, Nothing)
    End Sub

    Public Sub LogWarning(ByVal context As String, ByVal message As String)
        WriteEntry("WARN", context, message, Nothing)
    End Sub

    Public Sub LogException(ByVal context As String, ByVal ex As Exception, Optional ByVal extraMessage As String = Nothing)
        WriteEntry("ERROR", context, extraMessage, ex)
    End Sub

    Public Function GetLogFilePath() As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Logs", "startup-errors-" & SessionId & ".txt")
    End Function

    Private Sub OnThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        LogException("Application.ThreadException", e.Exception)
    End Sub

    Private Sub OnUnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim ex As Exception = TryCast(e.ExceptionObject, Exception)

        If ex IsNot Nothing Then
            LogException("AppDomain.UnhandledException", ex, "IsTerminating=" & e.IsTerminating.ToString())
        Else
            LogWarning("AppDomain.UnhandledException", "Non-exception object: " & Convert.ToString(e.ExceptionObject))
        End If
    End Sub

    ''' <summary>
    ''' Only records the failure; returning Nothing leaves resolution to fail as it would without
    ''' the handler.
    ''' </summary>
    Private Function OnAssemblyResolve(ByVal sender As Object, ByVal args As ResolveEventArgs) As Assembly
        Dim requestingAssembly As String = If(args.RequestingAssembly Is Nothing, "Unknown", args.RequestingAssembly.FullName)
        LogWarning("AppDomain.AssemblyResolve", "Unable to resolve assembly: " & args.Name & Environment.NewLine & "RequestingAssembly: " & requestingAssembly)
        Return Nothing
    End Function

    ''' <summary>
    ''' Location throws for some assemblies, such as dynamic ones, so it is read separately and the
    ''' error message is logged instead. The outer Catch keeps any logging error from escaping the
    ''' load event.
    ''' </summary>
    Private Sub OnAssemblyLoad(ByVal sender As Object, ByVal args As AssemblyLoadEventArgs)
        Try
            Dim assembly As Assembly = args.LoadedAssembly
            Dim location As String

            Try
                location = assembly.Location
            Catch ex As Exception
                location = "Unavailable: " & ex.Message
            End Try

            LogInfo("AppDomain.AssemblyLoad", assembly.FullName & Environment.NewLine & "Location: " & location)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' SetObserved marks the exception as handled, so the runtime's unobserved-task policy doesn't
    ''' escalate it.
    ''' </summary>
    Private Sub OnUnobservedTaskException(ByVal sender As Object, ByVal e As UnobservedTaskExceptionEventArgs)
        LogException("TaskScheduler.UnobservedTaskException", e.Exception)
        e.SetObserved()
    End Sub

    Private Sub LogEnvironmentDetails()
        Dim details As New Text.StringBuilder()

        details.AppendLine("BaseDirectory: " & AppDomain.CurrentDomain.BaseDirectory)
        details.AppendLine("LogFile: " & GetLogFilePath())
        details.AppendLine("MachineName: " & Environment.MachineName)
        details.AppendLine("UserName: " & Environment.UserName)
        details.AppendLine("OSVersion: " & Environment.OSVersion.ToString())
        details.AppendLine("64BitOS: " & Environment.Is64BitOperatingSystem.ToString())
        details.AppendLine("64BitProcess: " & Environment.Is64BitProcess.ToString())
        details.AppendLine("CLRVersion: " & Environment.Version.ToString())
        details.AppendLine("CurrentDirectory: " & Environment.CurrentDirectory)

        LogInfo("Environment", details.ToString().TrimEnd())
    End Sub

    ''' <summary>
    ''' Uses the same layout as the bootstrap log plus the thread id. Unlike the bootstrap writer,
    ''' every failure is swallowed, so logging from inside exception handlers can't throw again.
    ''' </summary>
    Private Sub WriteEntry(ByVal level As String, ByVal context As String, ByVal message As String, ByVal ex As Exception)
        Try
            Dim builder As New Text.StringBuilder()

            builder.AppendLine(New String("="c, 100))
            builder.AppendLine(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff"))
            builder.AppendLine("Level: " & level)
            builder.AppendLine("Context: " & context)
            builder.AppendLine("ThreadId: " & Threading.Thread.CurrentThread.ManagedThreadId.ToString())

            If Not String.IsNullOrWhiteSpace(message) Then
                builder.AppendLine("Message: " & message)
            End If

            If ex IsNot Nothing Then
                AppendException(builder, ex)
            End If

            builder.AppendLine()

            Dim logPath As String = GetLogFilePath()
            Dim logDirectory As String = IO.Path.GetDirectoryName(logPath)

            If Not IO.Directory.Exists(logDirectory) Then
                IO.Directory.CreateDirectory(logDirectory)
            End If

            SyncLock LogSync
                IO.File.AppendAllText(logPath, builder.ToString(), Text.Encoding.UTF8)
            End SyncLock
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Walks the InnerException chain, numbering each level from 0, so a wrapper and its cause
    ''' appear as Exception[0] and Exception[1]. For a ReflectionTypeLoadException, its
    ''' LoaderExceptions, which hold the per-type load failures, are appended in full with their
    ''' index.
    ''' </summary>
    Private Sub AppendException(ByVal builder As Text.StringBuilder, ByVal ex As Exception)
        Dim currentException As Exception = ex
        Dim depth As Integer = 0

        While currentException IsNot Nothing
            builder.AppendLine("Exception[" & depth.ToString() & "]: " & currentException.GetType().FullName)
            builder.AppendLine("ExceptionMessage[" & depth.ToString() & "]: " & currentException.Message)
            builder.AppendLine("StackTrace[" & depth.ToString() & "]:")
            builder.AppendLine(If(currentException.StackTrace, "(no stack trace)"))

            Dim reflectionException As ReflectionTypeLoadException = TryCast(currentException, ReflectionTypeLoadException)
            If reflectionException IsNot Nothing AndAlso reflectionException.LoaderExceptions IsNot Nothing Then
                For loaderIndex As Integer = 0 To reflectionException.LoaderExceptions.Length - 1
                    Dim loaderException As Exception = reflectionException.LoaderExceptions(loaderIndex)
                    If loaderException IsNot Nothing Then
                        builder.AppendLine("LoaderException[" & loaderIndex.ToString() & "]: " & loaderException.ToString())
                    End If
                Next
            End If

            currentException = currentException.InnerException
            depth += 1
        End While
    End Sub
End Module
