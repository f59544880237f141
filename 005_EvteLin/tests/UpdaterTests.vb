' Tests for the updater. LocalReleaseServer is a class fixture shared by all tests in
' UpdaterTests. Its constructor writes three release folders, finds a free loopback port, starts
' ReleaseServer on it and points the shared MaxUpdaterApi.ApiUrl at it. Each UpdaterTests instance
' resets that URL, because one test overwrites it. Private members of EvteLin.Program are reached
' by reflection through CallProgram. Console runs write their report to a file, which the tests
' read back line by line. Other tests call the download helpers and the upgrade form directly.
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Web.Script.Serialization
Imports EvteLin
Imports PrisaVexUpdater
Imports UpdateServer

''' <summary>
''' A release folder served by the update server stand-in on 127.0.0.1 (a free port), with the
''' updater's address pointed at it as the MaxUpdater.ApiUrl setting would.
''' </summary>
Public Class LocalReleaseServer
    Implements IDisposable

    ''' <summary>
    ''' Everything the tests write goes under this GUID folder (reports, downloads, extracted
    ''' packages, the blocking file), and Dispose deletes it in one recursive call.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "evtelin-tests", Guid.NewGuid().ToString("N"))
    Public ReadOnly BaseUrl As String
    Private ReadOnly server As ReleaseServer

    Public Sub New()
        ' Versions 2.0.9 and 2.0.10 can only be ordered correctly if the parts are compared as
        ' numbers. Each bin\notes.txt names its own version, so a download shows which package
        ' arrived.
        For Each version In {"1.5.0", "2.0.9", "2.0.10"}
            Directory.CreateDirectory(Path.Combine(Folder, "releases", version, "bin"))
            File.WriteAllText(Path.Combine(Folder, "releases", version, "bin", "notes.txt"), "release " & version)
        Next
        ' Port 0 makes the system pick a free port. The listener is stopped at once so that the
        ' server can bind that port.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        BaseUrl = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port.ToString() & "/"
        probe.Stop()
        server = New ReleaseServer(BaseUrl, Path.Combine(Folder, "releases"))
        server.Start()
        MaxUpdaterApi.ApiUrl = BaseUrl & "api/latest-version"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
        Directory.Delete(Folder, True)
    End Sub
End Class

Public Class UpdaterTests
    Implements IClassFixture(Of LocalReleaseServer)

    Private ReadOnly releases As LocalReleaseServer

    Public Sub New(fixture As LocalReleaseServer)
        releases = fixture
        ' xUnit builds a new UpdaterTests for every test, so this line undoes the unreachable URL
        ' that one test sets on the shared static setting.
        MaxUpdaterApi.ApiUrl = releases.BaseUrl & "api/latest-version"
    End Sub

    Private Shared Function CallProgram(name As String, ParamArray args As Object()) As Object
        ' NonPublic or Static finds the Friend or Private shared methods of Program, which is
        ' looked up by name in the assembly that defines UpdateLaunchContext.
        Dim method = GetType(UpdateLaunchContext).Assembly.GetType("EvteLin.Program").GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Static)
        Return method.Invoke(Nothing, args)
    End Function

    Private Function RunCheckOnly(currentVersion As String) As (ExitCode As Integer, Output As String())
        Dim outputPath = Path.Combine(releases.Folder, Guid.NewGuid().ToString("N") & ".txt")
        Dim context As New UpdateLaunchContext With {.CurrentVersion = currentVersion}
        ' True asks for a check-only run, as the output asserted below shows. Result blocks until
        ' the task ends.
        Dim exitCode = CType(CallProgram("RunConsoleModeAsync", context, True, outputPath), Task(Of Integer)).Result
        Return (exitCode, File.ReadAllLines(outputPath))
    End Function

    <Fact>
    Public Sub CheckOnlyReportsTheNewestReleaseInTheServersFolder()
        ' Current version 2.0.9 against the folders on the server makes 2.0.10 the newest.
        Dim run = RunCheckOnly("2.0.9")

        Assert.Equal(0, run.ExitCode)
        Assert.Contains("Latest version: 2.0.10", run.Output)
        Assert.Contains("Update check only. No download or installer was started.", run.Output)
    End Sub

    <Fact>
    Public Sub CheckFailsWithExitCodeOneWhenTheServerCannotBeReached()
        ' Nothing is expected to listen on loopback port 1, so the request fails to connect.
        MaxUpdaterApi.ApiUrl = "http://127.0.0.1:1/api/latest-version"

        Dim run = RunCheckOnly("1.0.0.0")

        Assert.Equal(1, run.ExitCode)
        ' The failure text is on the third and fourth lines of the report file.
        Assert.Equal("Check update failed.", run.Output(2))
        Assert.StartsWith("Could not reach the update server", run.Output(3))
    End Sub

    <Fact>
    Public Sub ConsoleRunEndsWithExitCodeOneWhenTheCheckOutputCannotBeWritten()
        ' A file stands where the output file's folder should be.
        Dim blocking = Path.Combine(releases.Folder, "blocking")
        ' Because "blocking" is a file, a path that uses it as a folder cannot be written.
        File.WriteAllText(blocking, "")
        Dim main = GetType(UpdateLaunchContext).Assembly.GetType("EvteLin.Program").GetMethod("Main")
        Try
            ' Main takes a String array, so that array is wrapped as the single element of the
            ' Invoke argument array. The result is read from Environment.ExitCode.
            main.Invoke(Nothing, {New String() {"--console", "--check-output", Path.Combine(blocking, "out.txt")}})
            Assert.Equal(1, Environment.ExitCode)
        Finally
            ' The exit code is reset so that the test process itself does not end with 1.
            Environment.ExitCode = 0
        End Try
    End Sub

    <Fact>
    Public Async Function DownloadFetchesTheLatestPackageAsAZipOfItsFolder() As Task
        Dim response = Await MaxUpdaterApi.GetLatestVersionAsync("1.0.0.0")
        Dim decision = UpdateAvailabilityEvaluator.Evaluate(response.Data, "1.0.0.0")
        Dim request As New SetupWizardUpdateRequest With {
            .DownloadUrl = decision.LatestVersion.download_url,
            .DownloadedFileName = decision.LatestVersion.download_file_name,
            .DownloadFolder = Path.Combine(releases.Folder, "download")
        }

        Dim downloaded = Await SetupWizardUpdater.DownloadLatestAsync(request, Nothing, Nothing, Nothing)

        ' The zip holds the release folder's contents with paths relative to it, written with "/",
        ' so the single entry is "bin/notes.txt".
        Assert.Equal(Path.Combine(request.DownloadFolder, "MAX Setup Wizard 2.0.10.zip"), downloaded)
        Using archive = ZipFile.OpenRead(downloaded)
            Dim entry = archive.Entries.Single()
            Assert.Equal("bin/notes.txt", entry.FullName)
            Assert.Equal("release 2.0.10", New StreamReader(entry.Open()).ReadToEnd())
        End Using
    End Function

    <Fact>
    Public Async Function AFailedDownloadLeavesNoFileAndAPackageWithoutTheWizardDoesNotSucceed() As Task
        Dim folder = Path.Combine(releases.Folder, "failed")
        ' The server has no 9.9 release folder, so the download fails.
        Dim missing As New SetupWizardUpdateRequest With {.DownloadUrl = releases.BaseUrl & "download/9.9/x.zip", .DownloadFolder = folder}
        Await Assert.ThrowsAsync(Of InvalidOperationException)(Function() SetupWizardUpdater.DownloadLatestAsync(missing, Nothing, Nothing, Nothing))
        ' A failed download must leave no file behind.
        Assert.False(File.Exists(Path.Combine(folder, "x.zip")))

        ' Release 1.5.0 exists but holds only notes.txt. The package is extracted into a folder
        ' named after the zip ("p"), where no wizard program is found.
        Dim noWizard As New SetupWizardUpdateRequest With {.DownloadUrl = releases.BaseUrl & "download/1.5.0/p.zip", .DownloadFolder = folder}
        Dim result = Await SetupWizardUpdater.DownloadAndRunLatestAsync(noWizard, Nothing, Nothing, Nothing, Nothing, False)
        Assert.False(result.Succeeded)
        Assert.Equal("The update package holds no Setup Wizard program.", result.SetupLogSummary)
        Assert.True(File.Exists(Path.Combine(folder, "p", "bin", "notes.txt")))
    End Function

    <Fact>
    Public Sub AnUpgradeThatStopsBeforeSetupLeavesTheParentApplicationRunning()
        ' The upgrade stops before setup: under Mono the form's Windows download folder cannot be
        ' written, and on Windows the 2.0.10 package holds no setup wizard.
        Using parent = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("sleep", "60") With {.UseShellExecute = False})
            Try
                Using form As New UpdateRunnerForm(New UpdateLaunchContext With {.CurrentVersion = "1.0.0.0", .ParentProcessId = parent.Id, .Server = "srv"})
                    Dim upgrade = DirectCast(form.Controls.Find("btnUpgrade", True).Single(), Windows.Forms.Button)
                    Dim closeButton = form.Controls.Find("btnClose", True).Single()
                    form.Show()
                    ' The form enables the upgrade button only after its own work, so the message
                    ' loop is pumped until that happens.
                    PumpUntil(Function() upgrade.Enabled)
                    upgrade.PerformClick()
                    PumpUntil(Function() closeButton.Enabled)
                    Assert.StartsWith("Upgrade stopped with errors.", form.Controls.Find("lblStatus", True).Single().Text)
                    ' An upgrade that stops before setup must not end the parent process.
                    Assert.False(parent.HasExited)
                End Using
            Finally
                If Not parent.HasExited Then parent.Kill()
            End Try
        End Using
    End Sub

    Private Shared Sub PumpUntil(done As Func(Of Boolean))
        ' After 30 seconds the loop simply returns, so the next assertion fails instead of the
        ' test hanging.
        Dim deadline = DateTime.Now.AddSeconds(30)
        While Not done() AndAlso DateTime.Now < deadline
            ' DoEvents handles pending window messages, which lets work posted to the form's
            ' thread run while this thread waits.
            Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>
    ''' Each row gives latest version, URL, current version, the expected result and the start of
    ''' the message. "1.10" beats "1.9" because 10 &gt; 9. "2.0" and "2.0.0" count as equal.
    ''' "1.2.0-beta" is not newer than "1.2.0". An empty URL or a blank version gives no update.
    ''' </summary>
    <Theory>
    <InlineData("1.10", "http://h/p.zip", "1.9", True, "Update is available.")>
    <InlineData("2.0", "http://h/p.zip", "2.0.0", False, "There is no available update.")>
    <InlineData("1.2.0-beta", "http://h/p.zip", "1.2.0", False, "There is no available update.")>
    <InlineData("3.0", "", "1.0", False, "Version 3.0 is listed, but no download URL is available.")>
    <InlineData(" ", "http://h/p.zip", "1.0", False, "The update server did not return a valid latest version.")>
    Public Sub AvailabilityComparesVersionsAsNumbersAndNeedsADownloadUrl(latest As String, url As String, current As String, available As Boolean, messageStart As String)
        Dim data As New LatestVersionData With {.latest_version = New VersionInfo With {.version_code = latest, .download_url = url}}

        Dim decision = UpdateAvailabilityEvaluator.Evaluate(data, current)

        Assert.Equal(available, decision.UpdateAvailable)
        ' LatestVersion is set exactly when an update is available.
        Assert.Equal(available, decision.LatestVersion IsNot Nothing)
        Assert.StartsWith(messageStart, decision.Message)
    End Sub

    <Fact>
    Public Sub TheContextFileOf016AndTheSwitchesAreReadAsTheProgramReadsThem()
        ' 016's login writes the context with these keys through the same serializer.
        Dim payload As New Dictionary(Of String, Object) From {
            {"CurrentVersion", "1.0.0.0"}, {"ParentProcessId", 4242}, {"Server", "srv\SQL"}, {"Database", "ait_erp"},
            {"UserId", "sa"}, {"Password", " p""w "}, {"ConnectionName", "Default"}, {"AppPath", "C:\App"}, {"InstallPath", "C:\Inst"}
        }
        ' A serialize-then-deserialize round trip through the same serializer shows that the keys
        ' bind to the properties. The password keeps its spaces and its quote.
        Dim context = New JavaScriptSerializer().Deserialize(Of UpdateLaunchContext)(New JavaScriptSerializer().Serialize(payload))
        Assert.Equal(4242, context.ParentProcessId)
        Assert.Equal("srv\SQL", context.Server)
        Assert.Equal(" p""w ", context.Password)
        Assert.Equal("C:\Inst", context.InstallPath)

        Dim args = {"--context", "ctx.json", "--console", "--UI", "--check-output", "out.txt", "--context"}
        ' After args, the five slots receive ParseArguments' ByRef results, because Invoke copies
        ' ByRef parameters back into this array.
        Dim values As Object() = {args, "", False, False, False, ""}
        CallProgram("ParseArguments", values)
        ' Later switches win, check-output forces console and check-only, a trailing --context is ignored.
        Assert.Equal({"ctx.json", False, True, True, "out.txt"}, values.Skip(1).ToArray())
    End Sub
End Class
