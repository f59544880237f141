' Installs, reinstalls, starts, stops and removes a fixed set of Windows services by running
' sc.exe and taskkill.exe as hidden child processes, with WMI as a fallback for creating a service
' and for finding its process id. Public entry points first check for administrator rights. They
' then call EnsureServiceDead, which stops, kills, deletes and waits for the old service to
' disappear, before CreateWindowsService registers it again and recovery actions are set. Failures
' return False and leave a message in the shared LastError field, which each install or uninstall
' call clears first and later failures overwrite. All members are Shared, so every caller sees the
' same LastError.
Imports System.IO
Imports System.Management
Imports System.ServiceProcess
Imports System.Text

Public Class ServiceInstallerHelper
    Private Const ServiceStopTimeoutSeconds As Integer = 30
    Private Const ServiceDeleteTimeoutSeconds As Integer = 20
    Private Const ServiceStartTimeoutSeconds As Integer = 30
    Private Const LocalSystemStartName As String = "LocalSystem"
    Private Const NetworkServiceStartName As String = "NT AUTHORITY\NetworkService"
    ''' <summary>
    ''' Holds the most recent failure message. SetLastError ignores blank text, so a later success
    ''' never erases an earlier message unless ClearLastError runs.
    ''' </summary>
    Private Shared _lastError As String = String.Empty

    Public Shared ReadOnly Property LastError As String
        Get
            Return _lastError
        End Get
    End Property

    ''' <summary>
    ''' Each entry is {executable file name, service name, display name}. Index 0 feeds process-name
    ''' matching and index 1 feeds every service lookup. A new list is built on each read, so
    ''' callers may change it without affecting later reads.
    ''' </summary>
    Public Shared ReadOnly Property ServiceList As List(Of String())
        Get
            Dim list As New List(Of String())
            list.Add(New String() {"SolviLorService.exe", "SolviLorService", "SolviLor Service"})
            list.Add(New String() {"SolviLorPrintingService.exe", "SolviLorPrintingService", "SolviLor Kitchen Printing Service"})
            list.Add(New String() {"SolviLorMaxCloudService.exe", "SolviLorMaxCloudService", "SolviLor Max Cloud Service"})
            list.Add(New String() {"ObroVex.exe", "ObroVex", "SolviLor Max Plus ZATCA Service"})
            list.Add(New String() {"MaxBackupService.exe", "MaxBackupService", "MaxBackupService Service"})

            Return list
        End Get
    End Property

    ''' <summary>
    ''' Same three-field layout as ServiceList. These entries are only stopped and uninstalled,
    ''' never started.
    ''' </summary>
    Public Shared ReadOnly Property LegacyServiceList As List(Of String())
        Get
            Dim list As New List(Of String())
            list.Add(New String() {"MaxPlusZatcaWindowsService.exe", "MaxPlusZatcaWindowsService", "Max Plus ZATCA Windows Service"})
            list.Add(New String() {"FendaVexService.exe", "FendaVexService", "ZATCA Windows Service"})
            Return list
        End Get
    End Property

    Public Shared Function IsServiceInstalled(serviceName As String) As Boolean
        If String.IsNullOrWhiteSpace(serviceName) Then
            Return False
        End If

        ' Enumerates every installed service and compares names case-insensitively, so
        ' "solvilorservice" matches "SolviLorService". A null, empty or blank name always gives
        ' False.
        Return ServiceController.GetServices().Any(Function(s) s.ServiceName.Equals(serviceName, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' Returns True when the service is already absent. This lets callers run it repeatedly without
    ''' treating a missing service as an error.
    ''' </summary>
    Public Shared Function UninstallService(serviceName As String, Optional waitSeconds As Integer = ServiceDeleteTimeoutSeconds) As Boolean
        ClearLastError()

        Try
            If Not EnsureServiceManagerAccess() Then
                Return False
            End If

            If Not IsServiceInstalled(serviceName) Then
                Return True
            End If

            ' The timeout covers the stop wait only. The removal wait inside EnsureServiceDead
            ' always uses its own ServiceDeleteTimeoutSeconds.
            Return EnsureServiceDead(serviceName, TimeSpan.FromSeconds(waitSeconds))
        Catch ex As Exception
            SetLastError($"UninstallService failed for {serviceName}: {ex.Message}")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stops at the first legacy service that fails to uninstall and returns False, leaving any
    ''' later entries untouched. Entries that are not installed are skipped.
    ''' </summary>
    Public Shared Function UninstallLegacyServices() As Boolean
        For Each svc As String() In LegacyServiceList
            ' Index 1 holds the service name (see ServiceList), which is what the lookups below
            ' need.
            Dim displayName As String = svc(1)
            If String.IsNullOrWhiteSpace(displayName) Then Continue For
            If Not IsServiceInstalled(displayName) Then Continue For

            If Not UninstallService(displayName, ServiceDeleteTimeoutSeconds) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Does a full remove-then-create cycle with a fixed description and one-minute restart
    ''' recovery, but leaves the new service stopped.
    ''' </summary>
    Public Shared Function InstallSolviLorService(serviceExePath As String,
                                                   serviceName As String,
                                                   displayName As String,
                                                   Optional startupArgs As String = "") As Boolean
        ClearLastError()

        Try
            ' A blank or nonexistent executable path returns True without touching any service.
            If String.IsNullOrWhiteSpace(serviceExePath) OrElse Not File.Exists(serviceExePath) Then
                Return True
            End If

            If Not ValidateServiceInput(serviceName, displayName) Then
                Return False
            End If

            If Not EnsureServiceManagerAccess() Then
                Return False
            End If

            ' Any existing service with this name is stopped, killed and deleted first, because sc
            ' create fails while a service of the same name is still registered.
            If Not EnsureServiceDead(serviceName, TimeSpan.FromSeconds(ServiceDeleteTimeoutSeconds)) Then
                Return False
            End If

            Dim description As String = "Provides real-time data synchronization and monitoring for SolviLor Retail systems using secure connections."
            If Not CreateWindowsService(serviceExePath, serviceName, displayName, startupArgs) Then
                Return False
            End If

            ' A failure here is not fatal. SetServiceDescription clears LastError instead of
            ' reporting it.
            SetServiceDescription(serviceName, description)

            If Not SetRecoveryRestart1Minute(serviceName) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            SetLastError($"InstallSolviLorService failed for {serviceName}: {ex.Message}")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same sequence as InstallSolviLorService, except the description comes from the caller and is
    ''' skipped when blank. The service is also started at the end, so True here means it reached
    ''' Running within the start timeout.
    ''' </summary>
    Public Shared Function UpgradeOrInstallService(serviceExePath As String,
                                               serviceName As String,
                                               displayName As String,
                                               Optional startupArgs As String = "",
                                               Optional description As String = "") As Boolean
        ClearLastError()

        Try
            If String.IsNullOrWhiteSpace(serviceExePath) OrElse Not File.Exists(serviceExePath) Then
                Return True
            End If

            If Not ValidateServiceInput(serviceName, displayName) Then
                Return False
            End If

            If Not EnsureServiceManagerAccess() Then
                Return False
            End If

            If Not EnsureServiceDead(serviceName, TimeSpan.FromSeconds(ServiceDeleteTimeoutSeconds)) Then
                Return False
            End If

            If Not CreateWindowsService(serviceExePath, serviceName, displayName, startupArgs) Then
                Return False
            End If

            If Not String.IsNullOrWhiteSpace(description) Then
                SetServiceDescription(serviceName, description)
            End If

            If Not SetRecoveryRestart1Minute(serviceName) Then
                Return False
            End If

            ' Unlike InstallSolviLorService, this method also starts the service after creating
            ' it.
            If Not StartService(serviceName, TimeSpan.FromSeconds(ServiceStartTimeoutSeconds)) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            SetLastError($"UpgradeOrInstallService failed for {serviceName}: {ex.Message}")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Covers both current and legacy entries. Each entry is handled inside its own Try, so one
    ''' failure is written to LastError and the loop continues with the next entry.
    ''' </summary>
    Public Shared Sub StopAllSolviLorServices()
        For Each svc As String() In BuildStopServiceList()
            Dim exePath As String = svc(0)
            ' Process names have no extension. For example, "SolviLorService.exe" gives
            ' "SolviLorService".
            Dim processName As String = Path.GetFileNameWithoutExtension(exePath)
            Dim serviceName As String = svc(1)
            Try
                ' Executes inside the Try, so a blank executable entry skips both the service stop
                ' and the process kill.
                If String.IsNullOrWhiteSpace(exePath) Then Continue For
                If IsServiceInstalled(serviceName) Then
                    StopServiceIfRunning(serviceName, TimeSpan.FromSeconds(ServiceStopTimeoutSeconds))
                End If
                ' Runs even when no service by that name is installed. Any stray process with the
                ' executable's name is ended, as is a service process that did not stop within the
                ' timeout.
                KillRemainingProcessByName(processName)
            Catch ex As Exception
                SetLastError($"Failed to stop {serviceName}: {ex.Message}")
            End Try
        Next
    End Sub

    Public Shared Sub StartAllSolviLorServices()
        For Each svc In ServiceList
            Dim exePath As String = svc(0)
            Dim serviceName As String = svc(1)
            Try
                If String.IsNullOrWhiteSpace(exePath) Then Continue For
                If Not IsServiceInstalled(serviceName) Then Continue For

                ' The Boolean result is discarded. A failed start is recorded in LastError by
                ' StartService, and the loop moves on.
                StartService(serviceName, TimeSpan.FromSeconds(ServiceStartTimeoutSeconds))
            Catch ex As Exception
                SetLastError($"Failed to start {serviceName}: {ex.Message}")
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Quotes, apostrophes and slashes are rejected because the name is placed inside sc.exe
    ''' arguments and a quoted WMI object path.
    ''' </summary>
    Private Shared Function ValidateServiceInput(serviceName As String, displayName As String) As Boolean
        If String.IsNullOrWhiteSpace(serviceName) Then
            SetLastError("Service name is empty.")
            Return False
        End If

        If String.IsNullOrWhiteSpace(displayName) Then
            SetLastError("Service display name is empty.")
            Return False
        End If

        If serviceName.IndexOfAny(New Char() {""""c, "'"c, "/"c, "\"c}) >= 0 Then
            SetLastError($"Service name contains invalid characters: {serviceName}")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Every install and uninstall path depends on this check, because sc create, sc delete and
    ''' taskkill of a service process fail without administrator rights.
    ''' </summary>
    Private Shared Function EnsureServiceManagerAccess() As Boolean
        If IsCurrentProcessElevated() Then
            Return True
        End If

        SetLastError("Setup Wizard must be running as Administrator to install Windows services silently.")
        Return False
    End Function

    Private Shared Function IsCurrentProcessElevated() As Boolean
        Try
            Dim identity = System.Security.Principal.WindowsIdentity.GetCurrent()
            Dim principal As New System.Security.Principal.WindowsPrincipal(identity)
            ' Under UAC, an administrator running without elevation gets False here, because the
            ' filtered token does not carry the Administrators role.
            Return principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
        Catch ex As Exception
            SetLastError($"Unable to verify Administrator access: {ex.Message}")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Order matters. The stop is attempted gracefully first. Whatever process is still attached is
    ''' then force-killed, the service is deleted, and the code polls until the service no longer
    ''' enumerates. Without the kill, a hung process can keep the service only marked for deletion,
    ''' and the later create would fail.
    ''' </summary>
    Private Shared Function EnsureServiceDead(serviceName As String, wait As TimeSpan) As Boolean
        Try
            If Not IsServiceInstalled(serviceName) Then
                Return True
            End If

            StopServiceIfRunning(serviceName, wait)

            ' The PID is read again after the stop attempt. A service that stopped cleanly reports
            ' 0 here, so taskkill runs only for one that is still alive.
            Dim pid = GetServiceProcessId(serviceName)
            If pid > 0 Then
                ' /T also ends child processes started by the service, and /F forces termination.
                Dim killResult = RunHiddenCommand("taskkill.exe", $"/PID {pid.ToString()} /T /F", $"Force stop {serviceName}")
                If Not killResult.Succeeded Then
                    SetLastError(killResult.ToMessage())
                    Return False
                End If
            End If

            ' DeleteService also returns True for "not found" and "marked for deletion". The wait
            ' below then decides whether the removal actually finished.
            If Not DeleteService(serviceName) Then
                Return False
            End If

            ' Always uses the delete timeout, not the stop timeout passed in as wait.
            Return WaitUntilServiceRemoved(serviceName, TimeSpan.FromSeconds(ServiceDeleteTimeoutSeconds))
        Catch ex As Exception
            SetLastError($"EnsureServiceDead failed for {serviceName}: {ex.Message}")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' On a missing service, reading Status throws InvalidOperationException, which propagates to
    ''' the caller. A service that does not reach Stopped in time is left to the caller, which ends
    ''' its process. A service that reports CanStop = False is left running.
    ''' </summary>
    Private Shared Sub StopServiceIfRunning(serviceName As String, wait As TimeSpan)
        Using sc As New ServiceController(serviceName)
            sc.Refresh()

            If sc.Status = ServiceControllerStatus.Stopped Then
                Return
            End If

            Try
                ' A service that is already stopping is not sent another Stop. The code only waits
                ' for it to reach Stopped.
                If sc.Status = ServiceControllerStatus.StopPending Then
                    sc.WaitForStatus(ServiceControllerStatus.Stopped, wait)
                    Return
                End If

                ' If CanStop is False, the method returns with the service still running, and
                ' EnsureServiceDead falls through to killing its process by PID.
                If sc.CanStop Then
                    sc.Stop()
                    sc.WaitForStatus(ServiceControllerStatus.Stopped, wait)
                End If
            Catch ex As System.ServiceProcess.TimeoutException
                ' The service did not reach Stopped in time; the caller ends its process.
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Returns True only when the service reports Running. A timeout from WaitForStatus, a missing
    ''' service or a start refusal is caught, recorded in LastError, and returns False.
    ''' </summary>
    Private Shared Function StartService(serviceName As String, wait As TimeSpan) As Boolean
        Try
            Using sc As New ServiceController(serviceName)
                sc.Refresh()

                If sc.Status = ServiceControllerStatus.Running Then
                    Return True
                End If

                ' A start already in progress is waited on rather than started a second time,
                ' because calling Start on a StartPending service throws.
                If sc.Status = ServiceControllerStatus.StartPending Then
                    sc.WaitForStatus(ServiceControllerStatus.Running, wait)
                    Return sc.Status = ServiceControllerStatus.Running
                End If

                sc.Start()
                sc.WaitForStatus(ServiceControllerStatus.Running, wait)
                Return sc.Status = ServiceControllerStatus.Running
            End Using
        Catch ex As Exception
            SetLastError($"Failed to start service {serviceName}: {ex.Message}")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Succeeds in three cases: sc exits with 0, sc reports the service does not exist, or sc
    ''' reports it is already marked for deletion.
    ''' </summary>
    Private Shared Function DeleteService(serviceName As String) As Boolean
        Dim result = RunScCommand($"delete {QuoteArgument(serviceName)}", $"Delete {serviceName}")
        ' The two tolerated cases are matched by sc.exe's numeric error code or its English
        ' message text, searched in both output streams.
        If result.Succeeded OrElse IsScServiceNotFound(result) OrElse IsScServiceMarkedForDelete(result) Then
            Return True
        End If

        SetLastError(result.ToMessage())
        Return False
    End Function

    ''' <summary>
    ''' Polls every 300 ms until the service disappears or the wait elapses. The body runs at least
    ''' once, so a zero wait still checks one time. With 20 seconds this is roughly 66 checks.
    ''' </summary>
    Private Shared Function WaitUntilServiceRemoved(serviceName As String, wait As TimeSpan) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do
            If Not IsServiceInstalled(serviceName) Then
                Return True
            End If

            Threading.Thread.Sleep(300)
        Loop While sw.Elapsed < wait

        SetLastError($"Timed out waiting for service removal: {serviceName}")
        Return False
    End Function

    ''' <summary>
    ''' Tries sc create first and falls back to the WMI Win32_Service.Create method only when sc
    ''' fails. If both fail, the sc message goes to LastError, because the WMI path reports no text.
    ''' </summary>
    Private Shared Function CreateWindowsService(serviceExePath As String,
                                                 serviceName As String,
                                                 displayName As String,
                                                 startupArgs As String) As Boolean
        Dim result = RunScCommand(BuildCreateServiceArguments(serviceExePath, serviceName, displayName, startupArgs), $"Create {serviceName}")

        If result.Succeeded Then
            Return True
        End If

        If CreateWindowsServiceWithWmi(serviceExePath, serviceName, displayName, startupArgs) Then
            Return True
        End If

        SetLastError(result.ToMessage())
        Return False
    End Function

    ''' <summary>
    ''' Returns False instead of throwing for WMI and access errors. Any other exception type
    ''' propagates to the public caller's Catch.
    ''' </summary>
    Private Shared Function CreateWindowsServiceWithWmi(serviceExePath As String,
                                                        serviceName As String,
                                                        displayName As String,
                                                        startupArgs As String) As Boolean
        Try
            Using serviceClass As New ManagementClass("Win32_Service")
                Dim inParams As ManagementBaseObject = serviceClass.GetMethodParameters("Create")
                inParams("Name") = serviceName
                inParams("DisplayName") = displayName
                inParams("PathName") = BuildServiceBinaryPath(serviceExePath, startupArgs)
                ' ServiceType 0x10 and ErrorControl 1 match the "type= own error= normal" options
                ' passed to sc create, so both paths register the same kind of service.
                inParams("ServiceType") = &H10
                inParams("ErrorControl") = &H1
                inParams("StartMode") = "Automatic"
                inParams("DesktopInteract") = False
                ' StartPassword stays Nothing because the returned account is LocalSystem, which
                ' needs no password.
                inParams("StartName") = GetServiceStartName(serviceName)
                inParams("StartPassword") = Nothing
                inParams("LoadOrderGroup") = Nothing
                inParams("LoadOrderGroupDependencies") = Nothing
                inParams("ServiceDependencies") = Nothing

                Dim result As ManagementBaseObject = serviceClass.InvokeMethod("Create", inParams, Nothing)
                ' Success is a ReturnValue of exactly 0. WmiReturnCode maps a missing value to 1,
                ' so that case counts as failure.
                Return WmiReturnCode(result) = 0UL
            End Using
        Catch ex As ManagementException
            Return False
        Catch ex As UnauthorizedAccessException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' sc.exe requires the space after each "name=" token. For SolviLorService, the result is:
    ''' create "SolviLorService" binPath= "\"C:\X\SolviLorService.exe\"" DisplayName= "SolviLor
    ''' Service" start= auto type= own error= normal obj= "LocalSystem".
    ''' </summary>
    Private Shared Function BuildCreateServiceArguments(serviceExePath As String,
                                                        serviceName As String,
                                                        displayName As String,
                                                        startupArgs As String) As String
        ' The binary path already contains quotes around the executable, so it goes through
        ' QuoteCommandLineArgument, which escapes those quotes. QuoteArgument would turn them into
        ' spaces.
        Return "create " & QuoteArgument(serviceName) &
            " binPath= " & QuoteCommandLineArgument(BuildServiceBinaryPath(serviceExePath, startupArgs)) &
            " DisplayName= " & QuoteArgument(displayName) &
            " start= auto type= own error= normal obj= " &
            QuoteArgument(GetServiceStartName(serviceName))
    End Function

    ''' <summary>
    ''' For path C:\A B\s.exe with args " -x " the result is "C:\A B\s.exe" -x. The quotes stop the
    ''' service manager from splitting the path at the space.
    ''' </summary>
    Private Shared Function BuildServiceBinaryPath(serviceExePath As String, startupArgs As String) As String
        Dim pathName As String = """" & serviceExePath & """"
        If Not String.IsNullOrWhiteSpace(startupArgs) Then
            pathName &= " " & startupArgs.Trim()
        End If

        Return pathName
    End Function

    ''' <summary>
    ''' Always returns LocalSystem, whatever name is passed, so every service created here runs as
    ''' LocalSystem.
    ''' </summary>
    Private Shared Function GetServiceStartName(serviceName As String) As String
        Return LocalSystemStartName
    End Function

    ''' <summary>
    ''' Copies ServiceList so that adding the legacy entries never changes a list another caller
    ''' holds.
    ''' </summary>
    Private Shared Function BuildStopServiceList() As List(Of String())
        Dim list As New List(Of String())(ServiceList)
        list.AddRange(LegacyServiceList)
        Return list
    End Function

    ''' <summary>
    ''' A blank description does nothing. When sc fails, LastError is cleared instead of set, so a
    ''' description failure leaves no message.
    ''' </summary>
    Private Shared Sub SetServiceDescription(serviceName As String, description As String)
        If String.IsNullOrWhiteSpace(description) Then Return
        Dim result = RunScCommand($"description {QuoteArgument(serviceName)} {QuoteArgument(description)}", "Set Description")
        If Not result.Succeeded Then
            ClearLastError()
        End If
    End Sub

    Private Shared Function SetRecoveryRestart1Minute(serviceName As String) As Boolean
        ' reset= 0 with three restart/60000 actions restarts the service 60000 ms (one minute)
        ' after each of its first, second and third failures.
        Dim result = RunScCommand($"failure {QuoteArgument(serviceName)} reset= 0 actions= restart/{60000.ToString()}/restart/{60000.ToString()}/restart/{60000.ToString()}", "Set Recovery 1min")
        If Not result.Succeeded Then
            SetLastError(result.ToMessage())
            Return False
        End If

        ' Setting the failure-actions flag to 1 makes the restart actions apply also when the
        ' service stops itself with an error, not only when its process ends unexpectedly.
        Dim failureFlagResult = RunScCommand($"failureflag {QuoteArgument(serviceName)} 1", "Enable Recovery Flag")
        If Not failureFlagResult.Succeeded Then
            SetLastError(failureFlagResult.ToMessage())
            Return False
        End If

        Return True
    End Function

    Private Shared Function RunScCommand(arguments As String, description As String) As CommandResult
        Return RunHiddenCommand("sc.exe", arguments, description)
    End Function

    ''' <summary>
    ''' Never throws. A launch failure, such as a missing executable, becomes ExitCode -1 with the
    ''' exception message in StandardError, so ToMessage can still describe it.
    ''' </summary>
    Private Shared Function RunHiddenCommand(fileName As String, arguments As String, description As String) As CommandResult
        Dim result As New CommandResult() With {
            .Description = description,
            .FileName = fileName,
            .Arguments = arguments
        }

        Try
            Using proc As New Process()
                proc.StartInfo.FileName = fileName
                proc.StartInfo.Arguments = arguments
                proc.StartInfo.UseShellExecute = False
                proc.StartInfo.CreateNoWindow = True
                proc.StartInfo.RedirectStandardOutput = True
                proc.StartInfo.RedirectStandardError = True
                proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

                proc.Start()
                ' Output is read to the end before WaitForExit, so the redirected text is fully
                ' captured before the exit code is read.
                result.StandardOutput = proc.StandardOutput.ReadToEnd()
                result.StandardError = proc.StandardError.ReadToEnd()
                proc.WaitForExit()

                result.ExitCode = proc.ExitCode
                result.Succeeded = (proc.ExitCode = 0)
            End Using
        Catch ex As Exception
            result.Succeeded = False
            result.ExitCode = -1
            result.StandardError = ex.Message
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Reads the PID from sc queryex output first. WMI's ProcessId is tried when sc fails or
    ''' reports 0. Returns 0 when neither yields a positive id, which EnsureServiceDead treats as
    ''' "nothing to kill".
    ''' </summary>
    Private Shared Function GetServiceProcessId(serviceName As String) As Integer
        Dim queryResult = RunScCommand($"queryex {QuoteArgument(serviceName)}", $"QueryEx {serviceName}")
        If queryResult.Succeeded Then
            Dim pid = ParseScProcessId(queryResult.StandardOutput)
            If pid > 0 Then
                Return pid
            End If
        End If

        ' A WMI failure is recorded in LastError but still returns 0, so EnsureServiceDead goes on
        ' to delete the service.
        Try
            Using service = GetWmiService(serviceName)
                If service Is Nothing Then
                    Return 0
                End If

                Dim processId = service.Properties("ProcessId").Value
                Dim pid As Integer
                If processId IsNot Nothing AndAlso Integer.TryParse(processId.ToString(), pid) Then
                    Return pid
                End If
            End Using
        Catch ex As Exception
            SetLastError($"GetServiceProcessId failed for {serviceName}: {ex.Message}")
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Finds the first line whose text before the first colon is "PID". For example, "        PID
    ''' : 1234" gives 1234. A stopped service reports "PID : 0", which returns 0.
    ''' </summary>
    Private Shared Function ParseScProcessId(output As String) As Integer
        If String.IsNullOrWhiteSpace(output) Then
            Return 0
        End If

        ' The output is split on Environment.NewLine and empty lines are dropped.
        Dim lines = output.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        For Each line In lines
            Dim idx = line.IndexOf(":"c)
            If idx >= 0 AndAlso String.Equals(line.Substring(0, idx).Trim(), "PID", StringComparison.OrdinalIgnoreCase) Then
                Dim pid As Integer
                If Integer.TryParse(line.Substring(idx + 1).Trim(), pid) Then
                    Return pid
                End If
            End If
        Next

        Return 0
    End Function

    ''' <summary>
    ''' Returns a bound ManagementObject that the caller must dispose, or Nothing when the name is
    ''' blank or WMI cannot find the object.
    ''' </summary>
    Private Shared Function GetWmiService(serviceName As String) As ManagementObject
        If String.IsNullOrWhiteSpace(serviceName) Then
            Return Nothing
        End If

        ' Apostrophes are replaced with spaces so the name cannot close the single-quoted key in
        ' the object path.
        Dim safeName = serviceName.Replace("'"c, " "c)
        Dim relativePath = "Win32_Service.Name='" & safeName & "'"
        Dim mo As New ManagementObject(relativePath)

        Try
            ' Get() forces the lookup, so a nonexistent service surfaces here as a
            ' ManagementException rather than later on a property read.
            mo.Get()
            Return mo
        Catch ex As ManagementException
            mo.Dispose()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' A missing result, missing property or null value all map to 1, which callers treat as a
    ''' failure.
    ''' </summary>
    Private Shared Function WmiReturnCode(result As ManagementBaseObject) As UInteger
        If result Is Nothing OrElse result.Properties("ReturnValue") Is Nothing Then
            Return 1UI
        End If

        Dim value = result.Properties("ReturnValue").Value
        If value Is Nothing Then
            Return 1UI
        End If

        Return Convert.ToUInt32(value)
    End Function

    ''' <summary>
    ''' Turns a Win32_Service method return code into short text. Codes not listed get a generic
    ''' pointer to the return-code table.
    ''' </summary>
    Private Shared Function WmiServiceReturnText(returnCode As UInteger) As String
        Select Case returnCode
            Case 0UI
                Return "Success"
            Case 2UI
                Return "Access denied"
            Case 3UI
                Return "Dependent services running"
            Case 8UI
                Return "Unknown failure"
            Case 9UI
                Return "Path not found"
            Case 10UI
                Return "Service already exists"
            Case 11UI
                Return "Service database locked"
            Case 15UI
                Return "Service delete failed"
            Case 22UI
                Return "Invalid service account"
            Case Else
                Return "See Win32_Service return codes"
        End Select
    End Function

    ''' <summary>
    ''' Expects a process name without extension, because Process.GetProcessesByName matches names
    ''' without ".exe".
    ''' </summary>
    Private Shared Sub KillRemainingProcessByName(exeName As String)
        If String.IsNullOrWhiteSpace(exeName) Then Return
        Dim procs() As Process = Process.GetProcessesByName(exeName)
        For Each p In procs
            Try
                ' Any error while killing or waiting is swallowed per process, and each Process
                ' object is disposed in Finally. A process that outlives the 5000 ms wait is left
                ' as it is.
                If Not p.HasExited Then
                    p.Kill()
                    p.WaitForExit(5000)
                End If
            Catch
            Finally
                p.Dispose()
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Embedded double quotes become spaces and the outer whitespace is trimmed before wrapping.
    ''' For example, My "X" svc becomes "My  X  svc". A Nothing value gives "".
    ''' </summary>
    Private Shared Function QuoteArgument(value As String) As String
        If value Is Nothing Then
            value = String.Empty
        End If
        Return """" & value.Replace(""""c, " "c).Trim() & """"
    End Function

    ''' <summary>
    ''' Escapes using the usual Windows command-line rules. Backslashes pass through literally
    ''' unless they precede a quote or the closing quote. For example, "C:\A\s.exe" -x becomes
    ''' "\"C:\A\s.exe\" -x".
    ''' </summary>
    Private Shared Function QuoteCommandLineArgument(value As String) As String
        If value Is Nothing Then
            value = String.Empty
        End If

        Dim sb As New StringBuilder()
        sb.Append(""""c)
        Dim backslashCount As Integer = 0
        For Each ch In value
            If ch = "\"c Then
                backslashCount += 1
            ElseIf ch = """"c Then
                ' A run of n backslashes before a quote is written as 2n+1 backslashes: 2n give n
                ' literal backslashes, and the last one escapes the quote.
                sb.Append(New String("\"c, (backslashCount * 2) + 1))
                sb.Append(""""c)
                backslashCount = 0
            Else
                If backslashCount > 0 Then
                    sb.Append(New String("\"c, backslashCount))
                End If
                sb.Append(ch)
                backslashCount = 0
            End If
        Next

        ' Trailing backslashes are doubled so the closing quote is not escaped. For example,
        ' C:\dir\ becomes "C:\dir\\".
        If backslashCount > 0 Then
            sb.Append(New String("\"c, backslashCount * 2))
        End If
        sb.Append(""""c)
        Return sb.ToString()
    End Function

    Private Shared Function IsScServiceNotFound(result As CommandResult) As Boolean
        Return CommandResultContains(result, "1060") OrElse CommandResultContains(result, "does not exist")
    End Function

    Private Shared Function IsScServiceMarkedForDelete(result As CommandResult) As Boolean
        Return CommandResultContains(result, "1072") OrElse CommandResultContains(result, "marked for deletion")
    End Function

    Private Shared Function CommandResultContains(result As CommandResult, text As String) As Boolean
        If result Is Nothing OrElse String.IsNullOrWhiteSpace(text) Then
            Return False
        End If

        ' Output and error text are joined with a newline, and the search ignores case, so a match
        ' in either stream counts.
        Return ((If(result.StandardOutput, String.Empty)) & Environment.NewLine & (If(result.StandardError, String.Empty))).IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    Private Shared Sub ClearLastError()
        _lastError = String.Empty
    End Sub

    ''' <summary>
    ''' Blank messages are ignored, so a failed step with nothing to say keeps the previous message.
    ''' </summary>
    Private Shared Sub SetLastError(message As String)
        If Not String.IsNullOrWhiteSpace(message) Then
            _lastError = message
        End If
    End Sub

    ''' <summary>
    ''' Captures one child-process run. Succeeded is True only for exit code 0.
    ''' </summary>
    Private Class CommandResult
        Public Property Description As String
        Public Property FileName As String
        Public Property Arguments As String
        Public Property ExitCode As Integer
        Public Property Succeeded As Boolean
        Public Property StandardOutput As String
        Public Property StandardError As String

        ''' <summary>
        ''' Produces "description: exit code N: stderr: stdout", leaving out blank streams. If
        ''' Description is blank, FileName is used instead.
        ''' </summary>
        Public Function ToMessage() As String
            Dim parts As New List(Of String)()
            parts.Add(If(String.IsNullOrWhiteSpace(Description), FileName, Description))
            parts.Add("exit code " & ExitCode.ToString())

            If Not String.IsNullOrWhiteSpace(StandardError) Then
                parts.Add(StandardError.Trim())
            End If

            If Not String.IsNullOrWhiteSpace(StandardOutput) Then
                parts.Add(StandardOutput.Trim())
            End If

            Return String.Join(": ", parts.ToArray())
        End Function
    End Class
End Class

''' <summary>
''' Holds a progress message with step counters. Nothing here calculates or checks the values.
''' </summary>
Public Class UpgradeProgressInfo
    Public Property Message As String
    Public Property CurrentStep As Integer
    Public Property TotalSteps As Integer
End Class
