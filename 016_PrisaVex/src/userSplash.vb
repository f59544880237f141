' Shows a splash page in an embedded WebBrowser and falls back to a local panel when the page
' cannot load in time. InitiateAsync cancels any earlier load, writes a per-process browser
' emulation registry value on a worker thread, and then starts navigation on the UI thread. A
' 6-second timer and DocumentCompleted race: whichever comes first decides whether the page stays
' or Panel1 returns. Script in the page can ask, through SplashScriptBridge, for an http or https
' link to open in an external browser. That browser is found through registry associations, App
' Paths and common install folders, with the shell's default handler as the last resort.
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32
Imports GreenTechEventViewer

Public Class userSplash
    ''' <summary>
    ''' Created with the form, so the guards against Nothing elsewhere only matter after disposal.
    ''' </summary>
    Private WithEvents browser As New WebBrowser
    ''' <summary>
    ''' WinForms timer, so its Tick runs on the UI thread and can touch controls directly.
    ''' </summary>
    Private ReadOnly _navTimer As New System.Windows.Forms.Timer
    Private ReadOnly _scriptBridge As SplashScriptBridge
    ''' <summary>
    ''' Owned by the latest InitiateAsync call. CancelPendingLoad cancels and disposes it and sets
    ''' it to Nothing before a new one is made.
    ''' </summary>
    Private _loadCts As CancellationTokenSource
    ''' <summary>
    ''' True from the start of navigation until DocumentCompleted or a cancel. OnNavTimeout reads it
    ''' to tell a real timeout from a late tick.
    ''' </summary>
    Private _navigating As Boolean = False

    Private Const NavTimeoutMs As Integer = 6000
    Private Const SplashUrl As String = "https://vendor.example/license/splash.html"

    ''' <summary>
    ''' Made COM visible so it can be assigned to ObjectForScripting, where page script can reach
    ''' its public methods.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)>
    Public Class SplashScriptBridge
        Private ReadOnly _owner As userSplash

        Public Sub New(ByVal owner As userSplash)
            _owner = owner
        End Sub

        ''' <summary>
        ''' Called from page script. The call is dropped once the owning control is disposed, so a
        ''' late script call cannot reach a dead form.
        ''' </summary>
        Public Sub NavigateExternally(ByVal url As String)
            If _owner Is Nothing OrElse _owner.IsDisposed Then
                Return
            End If

            _owner.NavigateExternally(url)
        End Sub
    End Class

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Created before ConfigureOnlineBrowser, which assigns it as ObjectForScripting.
        _scriptBridge = New SplashScriptBridge(Me)
        ConfigureOnlineBrowser()
    End Sub

    ''' <summary>
    ''' Sets the browser up hidden and behind Panel1, so the panel shows until NavigateToSplash
    ''' swaps the two.
    ''' </summary>
    Private Sub ConfigureOnlineBrowser()
        Try
            If browser Is Nothing OrElse browser.IsDisposed Then
                Return
            End If

            Panel1.Visible = True
            browser.Visible = False
            browser.Dock = DockStyle.Fill
            browser.ScriptErrorsSuppressed = True
            browser.AllowNavigation = True
            browser.AllowWebBrowserDrop = False
            browser.IsWebBrowserContextMenuEnabled = False
            browser.ObjectForScripting = _scriptBridge

            ' Adds the browser only once, so a second call does not re-add it or reset its
            ' z-order.
            If browser.Parent IsNot Me Then
                Controls.Add(browser)
                browser.SendToBack()
                Panel1.BringToFront()
            End If

            _navTimer.Interval = NavTimeoutMs
            ' Removing before adding keeps each handler attached at most once, even if this method
            ' runs again.
            RemoveHandler _navTimer.Tick, AddressOf OnNavTimeout
            AddHandler _navTimer.Tick, AddressOf OnNavTimeout
            RemoveHandler browser.DocumentCompleted, AddressOf OnDocumentCompleted
            AddHandler browser.DocumentCompleted, AddressOf OnDocumentCompleted
        Catch ex As Exception
            ' Any setup failure is logged and the panel stays visible instead of the browser.
            GreenTechEvent.Message("ConfigureOnlineBrowser failed: " & ex.Message,
                                   EventLogEntryType.Error,
                                   System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.FullName)
            ShowFallback()
        End Try
    End Sub

    ''' <summary>
    ''' Must run on the UI thread. InitiateAsync marshals it there because its await resumes on a
    ''' pool thread.
    ''' </summary>
    Private Sub BeginLoadHtml(ByVal ct As CancellationToken)
        If Me.IsDisposed OrElse browser Is Nothing OrElse browser.IsDisposed Then
            Return
        End If

        Try
            _navigating = True
            ' Stop then Start restarts the full 6000 ms countdown even if an earlier navigation
            ' left the timer running.
            _navTimer.Stop()
            _navTimer.Start()
            NavigateToSplash(ct)
        Catch ex As OperationCanceledException
            _navigating = False
            _navTimer.Stop()
            ShowFallback()
        Catch
            _navigating = False
            _navTimer.Stop()
            ShowFallback()
        End Try
    End Sub

    ''' <summary>
    ''' Every completed document clears the flag and stops the timer, so the page is kept from then
    ''' on.
    ''' </summary>
    Private Sub OnDocumentCompleted(ByVal sender As Object, ByVal e As WebBrowserDocumentCompletedEventArgs)
        _navigating = False
        _navTimer.Stop()
    End Sub

    Private Sub OnNavTimeout(ByVal sender As Object, ByVal e As EventArgs)
        _navTimer.Stop()

        ' A tick that arrives after DocumentCompleted or a cancel finds the flag False and does
        ' nothing.
        If Not _navigating Then
            Return
        End If

        CancelPendingLoad()
        ShowFallback()
    End Sub

    ''' <summary>
    ''' Throws before touching the UI if the load was already cancelled, and BeginLoadHtml turns
    ''' that into the fallback.
    ''' </summary>
    Private Sub NavigateToSplash(ByVal ct As CancellationToken)
        ct.ThrowIfCancellationRequested()

        ' UTC ticks make each request URL different, so cached copies are not reused. The query
        ' becomes "?_=" followed by the tick count.
        Dim cacheBuster As String = DateTime.UtcNow.Ticks.ToString(CultureInfo.InvariantCulture)
        Dim urlWithCacheBuster As String = SplashUrl & "?_=" & cacheBuster
        ' The extra headers also ask for no caching. Each header line ends in CRLF, as the
        ' Navigate header string needs.
        Dim headers As String = "Cache-Control: no-cache, no-store, max-age=0" & vbCrLf &
                                "Pragma: no-cache" & vbCrLf

        If Panel1 IsNot Nothing AndAlso Not Panel1.IsDisposed Then
            Panel1.Visible = False
        End If

        browser.Visible = True
        browser.BringToFront()
        ' The two Nothing arguments mean no target frame and no post data.
        browser.Navigate(urlWithCacheBuster, Nothing, Nothing, headers)
    End Sub

    ''' <summary>
    ''' Loading and fallback share the same panel, so the state looks the same whether a load is in
    ''' progress or failed.
    ''' </summary>
    Private Sub ShowLoading()
        ShowFallbackPanel()
    End Sub

    Private Sub ShowFallback()
        ShowFallbackPanel()
    End Sub

    Private Sub ShowFallbackPanel()
        If Me.IsDisposed Then
            Return
        End If

        ' Callers include the timer and catch blocks on various threads, so the call is re-posted
        ' to the UI thread.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New MethodInvoker(AddressOf ShowFallbackPanel))
            Return
        End If

        Try
            ' Hide the browser to avoid a stale page after timeout, then show Panel1
            If browser IsNot Nothing AndAlso Not browser.IsDisposed Then
                browser.Visible = False
            End If
            If Panel1 IsNot Nothing AndAlso Not Panel1.IsDisposed Then
                Panel1.Visible = True
                Panel1.BringToFront()
            End If
        Catch
            ' UI may be disposed during navigation; ignore
        End Try
    End Sub

    ''' <summary>
    ''' Safe to call repeatedly. It stops the timer, clears the flag, cancels and drops the current
    ''' token source, and stops the browser.
    ''' </summary>
    Private Sub CancelPendingLoad()
        Try
            _navTimer.Stop()
            _navigating = False
            If _loadCts IsNot Nothing Then
                _loadCts.Cancel()
                ' The field is set to Nothing after disposal, so no later call cancels or disposes
                ' it a second time.
                _loadCts.Dispose()
                _loadCts = Nothing
            End If
            If browser IsNot Nothing AndAlso Not browser.IsDisposed Then
                browser.Stop()
            End If
        Catch
            ' Ignore cleanup errors so shutdown stays graceful
        End Try
    End Sub

    Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
        ' Cancels before the base handler runs, so no timer tick or queued load acts on a control
        ' whose window is gone.
        CancelPendingLoad()
        MyBase.OnHandleDestroyed(e)
    End Sub

    ''' <summary>
    ''' Only absolute http or https URLs get through. Other schemes, relative strings and Nothing
    ''' are ignored without error.
    ''' </summary>
    Friend Sub NavigateExternally(ByVal url As String)
        Try
            Dim target As Uri = Nothing

            If Not Uri.TryCreate(url, UriKind.Absolute, target) Then
                Return
            End If

            If target.Scheme <> Uri.UriSchemeHttp AndAlso target.Scheme <> Uri.UriSchemeHttps Then
                Return
            End If

            Dim browserPath As String = FindLatestOrDefaultBrowserExecutable()

            ' A browser that is found but fails to start falls through to the shell. Any exception
            ' is swallowed, so script calls never surface errors.
            If Not String.IsNullOrWhiteSpace(browserPath) AndAlso TryOpenWithBrowser(browserPath, target.AbsoluteUri) Then
                Return
            End If

            OpenWithWindowsDefaultBrowser(target.AbsoluteUri)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Priority: a default browser that is in the recognized list, then the first installed
    ''' recognized browser, then any existing default browser, otherwise Nothing. An unrecognized
    ''' default handler loses only to an installed recognized one.
    ''' </summary>
    Private Shared Function FindLatestOrDefaultBrowserExecutable() As String
        Dim defaultBrowserPath As String = FindDefaultBrowserExecutable()

        If IsModernBrowserExecutable(defaultBrowserPath) Then
            Return defaultBrowserPath
        End If

        Dim latestInstalledBrowserPath As String = FindInstalledModernBrowserExecutable()

        If IsUsableExecutable(latestInstalledBrowserPath) Then
            Return latestInstalledBrowserPath
        End If

        If IsUsableExecutable(defaultBrowserPath) Then
            Return defaultBrowserPath
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Per-user UserChoice associations for https and then http come first. After that come the
    ''' class-level protocol open commands, and only a command whose executable exists on disk
    ''' counts.
    ''' </summary>
    Private Shared Function FindDefaultBrowserExecutable() As String
        Dim protocolNames As String() = New String() {"https", "http"}

        For Each protocolName As String In protocolNames
            Dim progId As String = ReadRegistryString(Registry.CurrentUser, "Software\Microsoft\Windows\Shell\Associations\UrlAssociations\" & protocolName & "\UserChoice", "ProgId")
            Dim commandText As String = ReadBrowserOpenCommand(progId)
            Dim browserPath As String = ExtractExecutableFromCommand(commandText)

            If IsUsableExecutable(browserPath) Then
                Return browserPath
            End If
        Next

        For Each protocolName As String In protocolNames
            ' Passing Nothing as the value name reads the key's default value, which holds the
            ' open command.
            Dim commandText As String = ReadRegistryString(Registry.ClassesRoot, protocolName & "\shell\open\command", Nothing)
            Dim browserPath As String = ExtractExecutableFromCommand(commandText)

            If IsUsableExecutable(browserPath) Then
                Return browserPath
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' A per-user class registration under CurrentUser wins over the merged ClassesRoot view when
    ''' both have an open command.
    ''' </summary>
    Private Shared Function ReadBrowserOpenCommand(ByVal progId As String) As String
        If String.IsNullOrWhiteSpace(progId) Then
            Return Nothing
        End If

        Dim commandKeyPath As String = progId & "\shell\open\command"
        Dim commandText As String = ReadRegistryString(Registry.CurrentUser, "Software\Classes\" & commandKeyPath, Nothing)

        If Not String.IsNullOrWhiteSpace(commandText) Then
            Return commandText
        End If

        Return ReadRegistryString(Registry.ClassesRoot, commandKeyPath, Nothing)
    End Function

    ''' <summary>
    ''' Names are tried in array order, first through App Paths and then through the install folder
    ''' list, so the first existing match wins.
    ''' </summary>
    Private Shared Function FindInstalledModernBrowserExecutable() As String
        Dim executableNames As String() = New String() {
            "msedge.exe",
            "chrome.exe",
            "firefox.exe",
            "brave.exe",
            "opera.exe",
            "vivaldi.exe"
        }

        For Each executableName As String In executableNames
            Dim browserPath As String = FindAppPathExecutable(executableName)

            If IsUsableExecutable(browserPath) Then
                Return browserPath
            End If
        Next

        For Each browserPath As String In BuildCommonBrowserPaths()
            If IsUsableExecutable(browserPath) Then
                Return browserPath
            End If
        Next

        Return Nothing
    End Function

    Private Shared Function FindAppPathExecutable(ByVal exeName As String) As String
        If String.IsNullOrWhiteSpace(exeName) Then
            Return Nothing
        End If

        ' For each key, CurrentUser is checked before LocalMachine. The native path comes before
        ' the WOW6432Node path.
        Dim subKeys As String() = New String() {
            "Software\Microsoft\Windows\CurrentVersion\App Paths\" & exeName,
            "Software\WOW6432Node\Microsoft\Windows\CurrentVersion\App Paths\" & exeName
        }

        For Each subKey As String In subKeys
            Dim executablePath As String = ReadRegistryString(Registry.CurrentUser, subKey, Nothing)

            If IsUsableExecutable(executablePath) Then
                Return executablePath
            End If

            executablePath = ReadRegistryString(Registry.LocalMachine, subKey, Nothing)

            If IsUsableExecutable(executablePath) Then
                Return executablePath
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Builds up to 18 candidates (six browsers times three roots) in the same order as the name
    ''' list. Roots that come back empty are skipped by AddBrowserPath.
    ''' </summary>
    Private Shared Function BuildCommonBrowserPaths() As IEnumerable(Of String)
        Dim paths As New List(Of String)()
        Dim programFilesRoot As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        Dim programFilesX86Root As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86)
        Dim localApplicationDataRoot As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)

        AddBrowserPath(paths, programFilesRoot, "Microsoft\Edge\Application\msedge.exe")
        AddBrowserPath(paths, programFilesX86Root, "Microsoft\Edge\Application\msedge.exe")
        AddBrowserPath(paths, localApplicationDataRoot, "Microsoft\Edge\Application\msedge.exe")

        AddBrowserPath(paths, programFilesRoot, "Google\Chrome\Application\chrome.exe")
        AddBrowserPath(paths, programFilesX86Root, "Google\Chrome\Application\chrome.exe")
        AddBrowserPath(paths, localApplicationDataRoot, "Google\Chrome\Application\chrome.exe")

        AddBrowserPath(paths, programFilesRoot, "Mozilla Firefox\firefox.exe")
        AddBrowserPath(paths, programFilesX86Root, "Mozilla Firefox\firefox.exe")
        AddBrowserPath(paths, localApplicationDataRoot, "Mozilla Firefox\firefox.exe")

        AddBrowserPath(paths, programFilesRoot, "BraveSoftware\Brave-Browser\Application\brave.exe")
        AddBrowserPath(paths, programFilesX86Root, "BraveSoftware\Brave-Browser\Application\brave.exe")
        AddBrowserPath(paths, localApplicationDataRoot, "BraveSoftware\Brave-Browser\Application\brave.exe")

        ' The relative paths differ by root for this entry, and two of them point at launcher.exe,
        ' which IsModernBrowserExecutable also accepts.
        AddBrowserPath(paths, programFilesRoot, "Opera\launcher.exe")
        AddBrowserPath(paths, programFilesX86Root, "Opera\launcher.exe")
        AddBrowserPath(paths, localApplicationDataRoot, "Programs\Opera\opera.exe")

        AddBrowserPath(paths, programFilesRoot, "Vivaldi\Application\vivaldi.exe")
        AddBrowserPath(paths, programFilesX86Root, "Vivaldi\Application\vivaldi.exe")
        AddBrowserPath(paths, localApplicationDataRoot, "Vivaldi\Application\vivaldi.exe")

        Return paths
    End Function

    Private Shared Sub AddBrowserPath(ByVal paths As List(Of String), ByVal basePath As String, ByVal relativePath As String)
        If paths Is Nothing OrElse String.IsNullOrWhiteSpace(basePath) OrElse String.IsNullOrWhiteSpace(relativePath) Then
            Return
        End If

        paths.Add(Path.Combine(basePath, relativePath))
    End Sub

    ''' <summary>
    ''' Returns Nothing for a missing root, key or value, or any registry error. A non-string value
    ''' comes back as its ToString text.
    ''' </summary>
    Private Shared Function ReadRegistryString(ByVal root As RegistryKey, ByVal subKeyName As String, ByVal valueName As String) As String
        If root Is Nothing OrElse String.IsNullOrWhiteSpace(subKeyName) Then
            Return Nothing
        End If

        Try
            Using key As RegistryKey = root.OpenSubKey(subKeyName)
                If key Is Nothing Then
                    Return Nothing
                End If

                Dim rawValue As Object = key.GetValue(valueName)

                If rawValue Is Nothing Then
                    Return Nothing
                End If

                Return rawValue.ToString()
            End Using
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Environment variables are expanded first. With a quoted start, the text between the first
    ''' two quotes is returned, so "\"C:\Apps\b.exe\" -- \"%1\"" gives C:\Apps\b.exe.
    ''' </summary>
    Private Shared Function ExtractExecutableFromCommand(ByVal commandText As String) As String
        If String.IsNullOrWhiteSpace(commandText) Then
            Return Nothing
        End If

        Dim expandedCommand As String = Environment.ExpandEnvironmentVariables(commandText.Trim())
        Dim closingQuoteIndex As Integer

        If expandedCommand.StartsWith("""", StringComparison.Ordinal) Then
            closingQuoteIndex = expandedCommand.IndexOf("""", 1, StringComparison.Ordinal)

            ' An index of 1 means an empty quoted part (""), which falls through to the ".exe"
            ' search below.
            If closingQuoteIndex > 1 Then
                Return expandedCommand.Substring(1, closingQuoteIndex - 1)
            End If
        End If

        ' For unquoted commands the path ends after the first ".exe", compared without case, so
        ' "C:\b.exe %1" gives C:\b.exe. Paths with spaces are cut the same way.
        Dim exeIndex As Integer = expandedCommand.IndexOf(".exe", StringComparison.OrdinalIgnoreCase)

        If exeIndex >= 0 Then
            Return expandedCommand.Substring(0, exeIndex + 4).Trim().Trim(""""c)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Matches on file name only, without case, after checking that the file exists.
    ''' </summary>
    Private Shared Function IsModernBrowserExecutable(ByVal executablePath As String) As Boolean
        If Not IsUsableExecutable(executablePath) Then
            Return False
        End If

        Dim executableName As String = Path.GetFileName(executablePath)

        If String.IsNullOrWhiteSpace(executableName) Then
            Return False
        End If

        Select Case executableName.ToLowerInvariant()
            Case "msedge.exe", "chrome.exe", "firefox.exe", "brave.exe", "opera.exe", "vivaldi.exe", "launcher.exe"
                Return True
        End Select

        Return False
    End Function

    Private Shared Function IsUsableExecutable(ByVal executablePath As String) As Boolean
        If String.IsNullOrWhiteSpace(executablePath) Then
            Return False
        End If

        Try
            ' Quotes and surrounding spaces are stripped and variables expanded before
            ' File.Exists. Any path error counts as unusable.
            Dim resolvedPath As String = Environment.ExpandEnvironmentVariables(executablePath.Trim().Trim(""""c))
            Return File.Exists(resolvedPath)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Starts the executable directly with the URL as its only, quoted argument. Returns True once
    ''' the process starts, without waiting for it.
    ''' </summary>
    Private Shared Function TryOpenWithBrowser(ByVal browserPath As String, ByVal targetUrl As String) As Boolean
        Try
            Dim startInfo As New ProcessStartInfo() With {
                .FileName = browserPath,
                .Arguments = QuoteProcessArgument(targetUrl),
                .UseShellExecute = False
            }

            ' The Using only releases the Process handle. The browser keeps running, and
            ' Process.Start may return Nothing.
            Using startedProcess As Process = Process.Start(startInfo)
            End Using

            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' With UseShellExecute the URL itself is opened, so the system's registered handler chooses
    ''' the program.
    ''' </summary>
    Private Shared Sub OpenWithWindowsDefaultBrowser(ByVal targetUrl As String)
        Try
            Dim startInfo As New ProcessStartInfo(targetUrl) With {
                .UseShellExecute = True
            }

            Using startedProcess As Process = Process.Start(startInfo)
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Embedded double quotes are removed rather than escaped, so the URL stays one argument.
    ''' Nothing becomes an empty quoted argument.
    ''' </summary>
    Private Shared Function QuoteProcessArgument(ByVal value As String) As String
        If value Is Nothing Then
            Return """"""
        End If

        Return """" & value.Replace("""", String.Empty) & """"
    End Function

    ''' <summary>
    ''' Each call replaces any earlier load. The new token is linked to the caller's token and also
    ''' cancels itself after 7500 ms, which covers both the registry step and the start of
    ''' navigation.
    ''' </summary>
    Public Async Function InitiateAsync(Optional ByVal ct As CancellationToken = Nothing) As Task
        Try
            CancelPendingLoad()
            _loadCts = CancellationTokenSource.CreateLinkedTokenSource(ct)
            _loadCts.CancelAfter(7500)

            ' Panel1 is shown at once, so the user sees it while the registry write runs off the
            ' UI thread.
            ShowLoading()

            Dim token As CancellationToken = _loadCts.Token
            ' ConfigureAwait(False) means the code after it may run on a pool thread, hence the
            ' InvokeRequired check below.
            Await ConfigureBrowserEmulationAsync(token).ConfigureAwait(False)

            ' Re-checked after the await because the control may have been disposed, or a newer
            ' call may have cancelled this load, while the registry write ran. The token is copied
            ' to a local before the await, so this check and the queued lambda never read _loadCts,
            ' which a newer call may have replaced.
            If Not token.IsCancellationRequested AndAlso Not Me.IsDisposed AndAlso browser IsNot Nothing AndAlso Not browser.IsDisposed Then
                If browser.InvokeRequired Then
                    browser.BeginInvoke(New MethodInvoker(Sub() BeginLoadHtml(token)))
                Else
                    BeginLoadHtml(token)
                End If
            End If
        Catch ex As TaskCanceledException
            ' Soft-cancel: keep loading indicator.
        Catch
            ' Any other failure during setup leaves the panel visible as the fallback.
            ShowFallback()
        End Try
    End Function

    ''' <summary>
    ''' Keys the value by this process's executable file name, so it applies only to WebBrowser
    ''' controls in this program.
    ''' </summary>
    Private Async Function ConfigureBrowserEmulationAsync(ByVal ct As CancellationToken) As Task
        Await Task.Run(Sub()
                           Try
                               ' Cancellation is rethrown so the awaiting InitiateAsync sees it.
                               ' All other registry errors are ignored and navigation still
                               ' proceeds.
                               ct.ThrowIfCancellationRequested()

                               Dim exeName As String =
                                   Path.GetFileName(Process.GetCurrentProcess().MainModule.FileName)

                               Registry.SetValue(
                                   "HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION",
                                   exeName,
                                   11001,
                                   RegistryValueKind.DWord)
                           Catch ex As OperationCanceledException
                               Throw
                           Catch
                           End Try
                       End Sub,
                       ct).ConfigureAwait(False)
    End Function


End Class
