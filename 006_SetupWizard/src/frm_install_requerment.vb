' Runs the setup wizard's prerequisite-install step: when the form loads, a BackgroundWorker calls
' Run, which launches the Crystal Reports MSI and/or the SQL Server 2014 Express install chain
' depending on the public flags set beforehand. The SQL chain extracts the installer, picks a free
' instance name, runs setup silently, then fixes a TCP port, restarts the service and adds a
' firewall rule. Every installer step reports progress through a callback that the worker relays
' to the UI-thread progress bar, and finishing the worker closes the form with OK.
Imports System.ComponentModel
Imports System.Net.NetworkInformation
Imports System.Reflection
Imports System.ServiceProcess
Imports Microsoft.Win32

Public Class frm_install_requerment
    Dim requirementfilepath As String = Application.StartupPath & "\System Requirements"
    ''' <summary>
    ''' Shared with max by RunInstallerWithProgress, which resets both at the start of each call.
    ''' </summary>
    Dim counter As Integer = 0
    Dim max As Integer
    Dim user As String = My.Computer.Name & "\" & Environment.UserName
    Public Property Install_Sqlserver2014 As Boolean
    Public Property Install_Visual_C As Boolean
    Public Property Install_Crystal_report As Boolean
    Public Property Install_AccessDatabaseEngine As Boolean
    ''' <summary>
    ''' Looks the name up in the instance table with a DataTable filter expression, doubling single
    ''' quotes so a name such as O'Brien cannot break the expression; True means an instance with
    ''' that name already exists.
    ''' </summary>
    Public Function Available_Server_Name(ByVal vl As String) As Boolean

        Dim obj As SQLServiceList = New SQLServiceList()
        If obj.Instances().ToTable().Select("instancename='" & Replace(vl, "'", "''") & "'").Length > 0 Then
            Available_Server_Name = True
        Else
            Available_Server_Name = False
        End If

    End Function

    ''' <summary>
    ''' Tries baseName1 through baseName1000 in order and returns the first one not yet installed,
    ''' so if GrapesServer1 exists the result is GrapesServer2; the check uses the MACHINE\name form
    ''' while the bare name is returned.
    ''' </summary>
    Public Function Get_New_Instance_Name(Optional ByVal baseName As String = "GrapesServer") As String
        Dim counter As Integer = 1

        While counter <= 1000
            Dim instanceName As String = String.Format("{0}{1}", baseName, counter)
            Dim fullInstanceName As String = String.Format("{0}\{1}", My.Computer.Name, instanceName)

            If Not (Available_Server_Name(fullInstanceName)) Then
                Return instanceName
            End If

            counter += 1
        End While

        MessageBox.Show("No available SQL instance name found after 1000 attempts.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' Callers receive Nothing when all 1000 candidates are taken.
        Return Nothing
    End Function

    ''' <summary>
    ''' Installs SQL Server 2014 Express in sequence: extract, choose the instance name, run setup
    ''' silently, then configure the port only if setup ended with code 0 or 3010.
    ''' </summary>
    Public Sub InstallSQLServer2014WithExtract(ByVal reportProgress As Action(Of Integer))
        Try
            ' Step 1: Extract installer
            Dim extractPath As String = "C:\Installers\SQL2014"
            If Not IO.Directory.Exists(extractPath) Then IO.Directory.CreateDirectory(extractPath)

            Dim extractProcess As New Process()
            extractProcess.StartInfo.FileName = requirementfilepath & "\SQLEXPR_x86_ENU.exe"
            extractProcess.StartInfo.Arguments = "/x:" & extractPath & " /q"
            extractProcess.StartInfo.UseShellExecute = False
            extractProcess.StartInfo.CreateNoWindow = True
            extractProcess.Start()
            ' Extraction must finish before SETUP.exe exists under extractPath.
            extractProcess.WaitForExit()

            ' Replaces the shared instance_name only when that instance already exists on this
            ' machine, so setup never targets an installed instance.
            If (Available_Server_Name(String.Format("{0}\{1}", My.Computer.Name, code.instance_name))) Then
                code.instance_name = Get_New_Instance_Name()
            End If

            ' Step 2: Run setup.exe silently
            Dim installProcess As New Process()
            installProcess.StartInfo.FileName = extractPath & "\SETUP.exe"
            installProcess.StartInfo.UseShellExecute = False
            installProcess.StartInfo.CreateNoWindow = True
            installProcess.StartInfo.Verb = "runas"
            Dim args As String = ""
            args &= " /Q"
            args &= " /ACTION=Install"
            args &= " /FEATURES=SQLENGINE"
            args &= " /INSTANCENAME=" & code.instance_name
            args &= " /INSTANCEID=" & code.instance_name
            args &= " /SQLSVCACCOUNT=""NT AUTHORITY\Network Service"""
            args &= " /SQLSYSADMINACCOUNTS=""" & user & """"
            args &= " /SAPWD=<SA_PASSWORD>"
            args &= " /SECURITYMODE=SQL"
            args &= " /SQLSVCSTARTUPTYPE=Automatic"
            args &= " /TCPENABLED=1"
            args &= " /NPENABLED=0"
            args &= " /BROWSERSVCSTARTUPTYPE=Automatic"
            args &= " /ADDCURRENTUSERASSQLADMIN=True"
            args &= " /IACCEPTSQLSERVERLICENSETERMS"
            args &= " /ERRORREPORTING=FALSE"
            args &= " /UpdateEnabled=FALSE"
            args &= " /ENU=True"
            installProcess.StartInfo.Arguments = args
            installProcess.Start()

            Dim secondsElapsed As Integer = 0
            Dim estimatedDuration As Integer = 1000

            ' Each pass adds one tick per half-second, so reaching 100 percent takes 1000 ticks,
            ' about 500 seconds; after 250 ticks the callback gets 25.
            While Not installProcess.HasExited
                Threading.Thread.Sleep(500)
                secondsElapsed += 1

                ' Clamp progress to 100
                If secondsElapsed > estimatedDuration Then secondsElapsed = estimatedDuration
                reportProgress((secondsElapsed * 100) \ estimatedDuration)
            End While

            ' Makes sure the process has fully exited before ExitCode is read.
            installProcess.WaitForExit()

            ' Exit code 3010 counts as success that needs a restart, so it skips the failure
            ' branch and shows the restart notice afterwards.
            Dim rebootRequired As Boolean = (installProcess.ExitCode = 3010)
            If installProcess.ExitCode <> 0 AndAlso installProcess.ExitCode <> 3010 Then
                MessageBox.Show($"SQL Server setup failed. Exit code: {installProcess.ExitCode}", "Setup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                ' Optional: Open log file for inspection
                Dim logsFolder = "C:\Program Files\Microsoft SQL Server\120\Setup Bootstrap\Log"

                ' The newest log folder by creation time is taken to be the one from this setup
                ' run.
                Dim latestLogFolder = IO.Directory.GetDirectories(logsFolder).OrderByDescending(Function(d) IO.Directory.GetCreationTime(d)).FirstOrDefault()
                Dim summaryLog = IO.Path.Combine(latestLogFolder, "Summary.txt")
                If IO.File.Exists(summaryLog) Then
                    Process.Start("notepad.exe", summaryLog)
                End If

                ' On failure the port and firewall steps are skipped.
                Return
            End If
            ConfigureSqlPortAndFirewall(code.instance_name)
            ' Optional feedback
            If rebootRequired Then
                MessageBox.Show("SQL Server installed. Please restart to complete setup.", "Setup Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message, "Installation Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Picks the first TCP port at or above startPort with no active listener, writes it as the
    ''' instance's static port, restarts the service so the port takes effect, and opens it in the
    ''' firewall; returns the port, or -1 if any step throws.
    ''' </summary>
    Public Function ConfigureSqlPortAndFirewall(ByVal instanceName As String, Optional ByVal startPort As Integer = 1433) As Integer
        Try
            ' Check for used ports
            Dim usedPorts As HashSet(Of Integer) = New HashSet(Of Integer)(IPGlobalProperties.GetIPGlobalProperties().GetActiveTcpListeners().Select(Function(listener) listener.Port))
            Dim testPort As Integer = startPort

            ' With 1433 and 1434 already listening and the default start, the loop ends at 1435.
            While usedPorts.Contains(testPort)
                testPort += 1
            End While

            ' Set port in registry
            Dim registryPath = $"SOFTWARE\Microsoft\Microsoft SQL Server\MSSQL12.{instanceName}\MSSQLServer\SuperSocketNetLib\Tcp\IPAll"
            Using key = Registry.LocalMachine.OpenSubKey(registryPath, True)
                ' If the instance's registry key is missing, the port is not written, but the
                ' service restart and firewall rule still run.
                If key IsNot Nothing Then
                    key.SetValue("TcpPort", testPort.ToString(), RegistryValueKind.String)
                    ' An empty dynamic-ports value leaves only the static TcpPort in effect.
                    key.SetValue("TcpDynamicPorts", "", RegistryValueKind.String) ' Clear dynamic ports
                End If
            End Using

            ' Restart SQL Server service
            Dim serviceName = $"MSSQL${instanceName}"
            Dim sc As New ServiceController(serviceName)

            ' A stop is needed only when the service is running, because Start on a running
            ' service throws.
            If sc.Status = ServiceControllerStatus.Running Then
                sc.Stop()
                sc.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(10))
            End If

            sc.Start()
            sc.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(10))

            ' Add firewall rule for new port
            Dim p As New Process With {
                .StartInfo = New ProcessStartInfo With {
                    .FileName = "cmd.exe",
                    .Arguments = $"/c netsh advfirewall firewall add rule name=""SQL Server TCP {testPort}"" dir=in action=allow protocol=TCP localport={testPort}",
                    .CreateNoWindow = True,
                    .UseShellExecute = False
                }
            }
            p.Start()
            p.WaitForExit()

            Return testPort
        Catch ex As Exception
            MessageBox.Show("Port configuration failed: " & ex.Message)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Runs one installer and, once per second while it is still running, reports a tick count
    ''' capped at progressMax; with progressMax 300, after 150 seconds it reports 150, which the
    ''' progress bar handler clamps to 100.
    ''' </summary>
    Private Sub RunInstallerWithProgress(ByVal fileName As String, ByVal arguments As String, ByVal progressMax As Integer, ByVal reportProgress As Action(Of Integer))
        ' Setup fake progress
        max = progressMax
        counter = 0

        ' Start the installer process
        Dim proc As New Process()
        proc.StartInfo.FileName = fileName
        proc.StartInfo.Arguments = arguments
        proc.StartInfo.UseShellExecute = False
        proc.StartInfo.CreateNoWindow = True
        proc.StartInfo.Verb = "runas"
        proc.Start()

        ' Simulate progress periodically while waiting (every second)
        While Not proc.WaitForExit(1000)
            proc.Refresh()
            counter += 1
            If counter > max Then counter = max
            reportProgress(counter)

            If proc.HasExited Then
                Exit While
            End If
        End While
        proc.Close()

    End Sub
    ''' <summary>
    ''' Runs on the worker thread. Crystal Reports goes first, then the SQL Server setup followed by
    ''' the command-line utilities MSI, and progress is forced to 100 at the end; any exception is
    ''' shown in a message box, and the return value is always Nothing.
    ''' </summary>
    Public Function Run(reportProgress As Action(Of Integer))
        Try

            Dim currentDir As String = IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
            ' Install Crystal Report (CR)
            If Me.Install_Crystal_report Then
                RunInstallerWithProgress("msiexec.exe", $"/i ""{currentDir}\System Requirements\CR13SP28MSI32_0-10010309.msi"" /qf /passive /log ""{currentDir}\log.txt""", 300, reportProgress)
            End If

            If (Me.Install_Sqlserver2014) Then
                ' Extract + setup, then command-line utilities
                InstallSQLServer2014WithExtract(reportProgress)
                ' Runs after the SQL Server install method returns, including when that method has
                ' already shown a failure.
                RunInstallerWithProgress("msiexec.exe", $"/i ""{currentDir}\System Requirements\SqlCmdLnUtils.msi"" /quiet /norestart", 80, reportProgress)
            End If
            reportProgress.Invoke(100)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return Nothing
    End Function

    Private Sub frm_install_requerment_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Label1.Text = "Please wait while setup installs the selected requirements."
        SetupWizardBranding.Apply(Me)

        ' When neither install is selected, setting DialogResult closes the form at once with OK
        ' and no worker starts.
        If (Install_Crystal_report Or Install_Sqlserver2014) Then
            BackgroundWorker1.WorkerReportsProgress = True
            BackgroundWorker1.RunWorkerAsync()
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' The lambda forwards each progress value to ReportProgress, which raises ProgressChanged
        ' on the UI thread.
        Me.Run(Sub(progress)
                   BackgroundWorker1.ReportProgress(progress)
               End Sub)
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ProgressBar1.Maximum = 100
        ' Clamping is needed because RunInstallerWithProgress reports raw tick counts that can
        ' exceed 100.
        ProgressBar1.Value = Math.Min(e.ProgressPercentage, 100)
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ProgressBar1.Value = ProgressBar1.Maximum
        ' Setting DialogResult closes the modal form whether or not the installs succeeded.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btn_cancel_Click(sender As System.Object, e As System.EventArgs) Handles btn_cancel.Click
        Try
            Dim req As MsgBoxResult = MsgBox("Are you sure want to exit setup ?", MsgBoxStyle.YesNo)
            If req = MsgBoxResult.Yes Then
                ' The form closes with Cancel only when the user answers Yes.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        Catch ex As Exception
            Application.Exit()
        End Try
    End Sub

End Class
