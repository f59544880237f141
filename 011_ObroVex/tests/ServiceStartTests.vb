' Starts the built service executable as a console process, through mono when the test itself runs
' on Mono, after switching the initial delay in its config from 10 to 0. It polls the service log
' every 250 ms until a "First poll." line appears or 20 seconds pass. It then writes a line to the
' process's standard input, waits up to 20 seconds for it to exit, rereads the log and checks for
' the start, first-poll and unconfigured-connection lines. Only lines added after the test began
' count. The config is restored in Finally, and the shared xUnit collection keeps this test from
' running in parallel with the worker tests.
Imports System.Diagnostics

<Collection("service log")>
Public Class ServiceStartTests

    ''' <summary>ObroVex.exe started as a program (under Mono when the tests run there) logs its first poll.</summary>
    <Fact>
    Public Sub Service_starts_and_reaches_its_first_poll()
        Dim bin = AppDomain.CurrentDomain.BaseDirectory
        Dim config = Path.Combine(bin, "ObroVex.exe.config")
        Dim original = File.ReadAllText(config)
        Dim log = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SolviLor", "ObroVex", "service.log")
        ' Existing lines are counted so that entries from earlier runs are skipped; a missing log
        ' counts as 0.
        Dim before = If(File.Exists(log), File.ReadAllLines(log).Length, 0)
        Try
            ' Replace matches only the exact key with value "10"; with any other value the file is
            ' written back unchanged and the service keeps its configured delay.
            File.WriteAllText(config, original.Replace("""MaxPlusZatca.InitialDelaySeconds"" value=""10""", """MaxPlusZatca.InitialDelaySeconds"" value=""0"""))
            Dim exe = Path.Combine(bin, "ObroVex.exe")
            ' The Mono.Runtime type resolves only on the Mono runtime.
            Dim onMono = Type.GetType("Mono.Runtime") IsNot Nothing
            ' Standard input is redirected so the test can write to it later, and standard error
            ' so it can serve as the assertion message.
            Dim start As New ProcessStartInfo(If(onMono, "mono", exe), If(onMono, """" & exe & """ --console", "--console")) With {
                .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True, .WorkingDirectory = bin}
            Using p = Process.Start(start)
                Dim lines As String() = {}
                Dim deadline = Date.UtcNow.AddSeconds(20)
                Do
                    Thread.Sleep(250)
                    If File.Exists(log) Then lines = File.ReadAllLines(log).Skip(before).ToArray()
                Loop Until lines.Any(Function(l) l.Contains("First poll.")) OrElse Date.UtcNow > deadline
                If Not p.HasExited Then p.StandardInput.WriteLine()
                p.WaitForExit(20000)
                ' The poll writes its lines after "First poll.": the log is read again once the service has stopped.
                If File.Exists(log) Then lines = File.ReadAllLines(log).Skip(before).ToArray()
                ' When nothing was logged, the failure message shows what the process wrote to
                ' standard error.
                Assert.True(lines.Length > 0, p.StandardError.ReadToEnd())
                Assert.Contains(lines, Function(l) l.Contains("ObroVex started."))
                Assert.Contains(lines, Function(l) l.Contains("First poll."))
                Assert.Contains(lines, Function(l) l.Contains("MaxPlusZatca.ConnectionString is not configured"))
            End Using
        Finally
            ' The original config is written back even when the start or an assertion fails.
            File.WriteAllText(config, original)
        End Try
    End Sub

End Class
