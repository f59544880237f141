' Runs a whole installation as one ordered pass and returns a result object instead of throwing.
' It validates options, closes the running application, stops and removes old services, prepares
' the install folder, deletes leftover files, extracts the payload, writes the icon, updates
' connection settings and a service config file, optionally adds a desktop shortcut, installs
' services, writes the uninstall registry entry and finally starts services. Steps wrapped in
' ExecuteNonBlocking turn exceptions into entries in one shared warnings list, while unwrapped
' steps abort the run and set Succeeded to False. All progress goes through Report to the caller's
' callback as a message plus a step out of six.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml

Public NotInheritable Class CreateFilesProcessor

    Private Sub New()
    End Sub

    ''' <summary>
    ''' On failure ApplicationPath may already be set if extraction finished first. The install path
    ''' is trimmed before use, so "  C:\App " becomes "C:\App" in both the result and every path
    ''' built from it.
    ''' </summary>
    Public Shared Function Run(options As CreateFilesProcessOptions, progressCallback As Action(Of CreateFilesProgressInfo)) As CreateFilesProcessResult
        Dim result As New CreateFilesProcessResult()
        ' Shared by every ExecuteNonBlocking call and by the payload extractor; its count becomes
        ' WarningCount and its text becomes ErrorMessage even on success.
        Dim warnings As New List(Of String)

        Try
            ' Runs before any side effect, so bad options fail the run without touching services
            ' or files.
            ValidateOptions(options)

            Dim installPath As String = options.InstallPath.Trim()
            result.InstallPath = installPath

            ' Steps run from 0 to 6 of 6, and all preparation and service shutdown share step 0.
            Report(progressCallback, "Preparing installation...", 0, 6)

            ' Not wrapped, so an exception while killing the process aborts the whole run.
            EnsureApplicationClosed(progressCallback)

            Report(progressCallback, "Stopping SolviLor services...", 0, 6)
            ' Runs before the folder cleanup and extraction, which delete and replace files in the
            ' install folder.
            ExecuteNonBlocking("StopAllSolviLorServices", warnings, progressCallback, 0, 6, Sub()
                ServiceInstallerHelper.StopAllSolviLorServices()
            End Sub)
            Report(progressCallback, "SolviLor services stopped.", 0, 6)

            Report(progressCallback, "Checking MaxBackupService...", 0, 6)
            ExecuteNonBlocking("UninstallMaxBackupService", warnings, progressCallback, 0, 6, Sub()
                If ServiceInstallerHelper.IsServiceInstalled("MaxBackupService") Then
                    Report(progressCallback, "Uninstalling MaxBackupService...", 0, 6)
                    ' A False return is turned into an exception so ExecuteNonBlocking records it
                    ' as a warning, with the helper's LastError appended by BuildServiceError.
                    If Not ServiceInstallerHelper.UninstallService("MaxBackupService", 20) Then
                        Throw New ApplicationException(BuildServiceError("Failed to uninstall MaxBackupService."))
                    End If
                    Report(progressCallback, "MaxBackupService uninstalled.", 0, 6)
                Else
                    Report(progressCallback, "MaxBackupService is not installed.", 0, 6)
                End If
            End Sub)

            Report(progressCallback, "Checking legacy Max Plus ZATCA service...", 0, 6)
            ExecuteNonBlocking("UninstallLegacyZatcaService", warnings, progressCallback, 0, 6, Sub()
                ' Same pattern: a False return becomes a warning rather than a failed run.
                If Not ServiceInstallerHelper.UninstallLegacyServices() Then
                    Throw New ApplicationException(BuildServiceError("Failed to uninstall legacy Max Plus ZATCA service."))
                End If
                Report(progressCallback, "Legacy Max Plus ZATCA service cleanup completed.", 0, 6)
            End Sub)

            ' Folder creation is not wrapped, so an invalid or inaccessible path aborts the run
            ' here.
            If Not Directory.Exists(installPath) Then
                Report(progressCallback, "Creating install folder: " & installPath, 0, 6)
                Directory.CreateDirectory(installPath)
            Else
                Report(progressCallback, "Using install folder: " & installPath, 0, 6)
            End If

            Report(progressCallback, "Cleaning old files...", 1, 6)
            ' Each file's delete error is swallowed inside, so this call itself only fails on
            ' unexpected errors.
            DeleteLegacyFiles(installPath, progressCallback)

            Report(progressCallback, "Extracting validated payload package...", 2, 6)
            ' Extraction is not wrapped and failure aborts the run; the ApplicationPath it returns
            ' is later the shortcut target.
            Dim payloadExtractResult As PayloadPackageExtractResult = PayloadPackageExtractor.Extract(installPath, progressCallback)
            result.ApplicationPath = payloadExtractResult.ApplicationPath
            If payloadExtractResult.Warnings IsNot Nothing Then warnings.AddRange(payloadExtractResult.Warnings)

            ' PrisaVexs.ico must exist before CreateInstallerEntry, which points DisplayIcon at
            ' that path without checking it.
            ExecuteNonBlocking("WriteInstallerIcon", warnings, progressCallback, 2, 6, Sub() WriteInstallerIcon(installPath, progressCallback))

            Report(progressCallback, "Updating connection registration...", 3, 6)
            ' Neither connection step is wrapped, so an unreadable or malformed config file aborts
            ' the run after the files are already in place.
            UpdateConnection(options, installPath)
            UpdateMaxPlusZatcaServiceConfig(options, installPath, progressCallback)
            Report(progressCallback, "Connection registration updated.", 3, 6)

            If options.CreateDesktopShortcut Then
                Report(progressCallback, "Creating shortcut...", 4, 6)
                ' The first argument is the folder that receives the .lnk file and the second is
                ' the file it points to.
                ExecuteNonBlocking("CreateShortCut", warnings, progressCallback, 4, 6, Sub() CreateShortCut(My.Computer.FileSystem.SpecialDirectories.Desktop, result.ApplicationPath, "PrisaVex"))
                Report(progressCallback, "Desktop shortcut created.", 4, 6)
            End If

            Report(progressCallback, "Installing services...", 5, 6)
            ' Services are installed before StartAllSolviLorServices so the new ones are started
            ' too.
            ExecuteNonBlocking("InstallServices", warnings, progressCallback, 5, 6, Sub() InstallServices(installPath, options, progressCallback))

            Report(progressCallback, "Writing uninstall information...", 5, 6)
            ' Wrapped, so a registry write failure, for example without write access to the local
            ' machine hive, only adds a warning.
            ExecuteNonBlocking("CreateInstallerEntry", warnings, progressCallback, 5, 6, Sub() CreateInstallerEntry(installPath, options.ApplicationVersion))

            Report(progressCallback, "Starting SolviLor services...", 5, 6)
            ExecuteNonBlocking("StartAllSolviLorServices", warnings, progressCallback, 5, 6, Sub()
                ServiceInstallerHelper.StartAllSolviLorServices()
            End Sub)
            Report(progressCallback, "SolviLor services started.", 5, 6)

            ' Succeeded stays True when warnings exist; ErrorMessage then lists them one per line,
            ' so callers must check WarningCount, not just ErrorMessage.
            result.WarningCount = warnings.Count
            If warnings.Count > 0 Then
                result.ErrorMessage = String.Join(Environment.NewLine, warnings.ToArray())
                Report(progressCallback, "Completed with warnings: " & warnings.Count.ToString(), 6, 6)
            Else
                Report(progressCallback, "Completed.", 6, 6)
            End If
            result.Succeeded = True
            Return result
        Catch ex As Exception
            result.Succeeded = False
            result.ErrorMessage = ex.Message
            ' Failure progress uses step 0 of 0, unlike the 0 to 6 range used elsewhere.
            Report(progressCallback, "Setup Error: " & ex.Message, 0, 0)
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Only InstallPath is required; a null options object raises ArgumentNullException and a blank
    ''' or whitespace-only path raises ApplicationException, and both are caught in Run.
    ''' </summary>
    Private Shared Sub ValidateOptions(options As CreateFilesProcessOptions)
        If options Is Nothing Then
            Throw New ArgumentNullException("options")
        End If

        If String.IsNullOrWhiteSpace(options.InstallPath) Then
            Throw New ApplicationException("Install path is empty.")
        End If
    End Sub

    Private Shared Sub EnsureApplicationClosed(progressCallback As Action(Of CreateFilesProgressInfo))
        ' Matches the process name without extension and acts on the first match only; further
        ' instances with the same name keep running.
        Dim running As Process = GetRunningProcess("PrisaVex")
        If running IsNot Nothing Then
            Report(progressCallback, "Closing running PrisaVex instance...", 0, 0)
            ' Waits at most ten seconds and carries on whether or not the process has exited; Kill
            ' exceptions propagate to Run.
            running.Kill()
            running.WaitForExit(10000)
        End If
    End Sub

    ''' <summary>
    ''' Reading ProcessName can throw for a process that exits during enumeration, so each check is
    ''' guarded and such processes are skipped; returns Nothing when no name matches.
    ''' </summary>
    Private Shared Function GetRunningProcess(processName As String) As Process
        Dim pList As Process() = Process.GetProcesses()
        For Each proc As Process In pList
            Try
                If proc.ProcessName = processName Then Return proc
            Catch
            End Try
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Removes a fixed set of file names from the top of the install folder only, not subfolders.
    ''' </summary>
    Private Shared Sub DeleteLegacyFiles(installPath As String, progressCallback As Action(Of CreateFilesProgressInfo))
        Dim legacyFiles() As String = {
            "AIT_ERP_Solution.exe",
            "AIT ERP Solution.exe",
            "SolviLorUpdate.exe",
            "redhat.ico",
            "AITcm.dll",
            "PrisaVex Backup Devices.exe",
            "Max_Jewllery_Print.exe",
            "Max_Backup_Devices.exe",
            "MaxPlusZatcaWindowsService.exe",
            "MaxPlusZatcaWindowsService.exe.config",
            "MaxPlusZatcaWindowsService.pdb",
            "MaxPlusZatcaWindowsService.xml"
        }

        ' A locked or protected file is skipped silently so the remaining names are still tried.
        For Each fileName As String In legacyFiles
            Try
                Dim fullPath As String = Path.Combine(installPath, fileName)
                If File.Exists(fullPath) Then
                    Report(progressCallback, "Deleting old file: " & fileName, 1, 6)
                    File.Delete(fullPath)
                End If
            Catch
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Each ServiceList entry holds a subfolder relative to the install path, a binary name and a
    ''' service name. Progress uses its own count: with three services it reports 0/3, then 1/3 up
    ''' to 3/3. The first failed install throws and skips the remaining services, and the caller
    ''' turns that into one warning.
    ''' </summary>
    Private Shared Sub InstallServices(installPath As String, options As CreateFilesProcessOptions, progressCallback As Action(Of CreateFilesProgressInfo))
        Dim currentStep As Integer = 0
        Dim totalSteps As Integer = ServiceInstallerHelper.ServiceList.Count

        For Each service As String() In ServiceInstallerHelper.ServiceList
            Dim svcPath As String = Path.Combine(installPath, service(0))
            Dim svcBinary As String = service(1)
            Dim svcName As String = service(2)

            Report(progressCallback, "Installing " & svcName & "...", currentStep, totalSteps)

            ' The key is prepared before installing the matching service; with null options it
            ' gets an empty key and the create-if-missing flag is False.
            If MaxReportsV2RegistrationBootstrap.IsAgentService(svcBinary) Then
                Dim bootstrap = MaxReportsV2RegistrationBootstrap.PrepareBootstrapKey(installPath, If(options Is Nothing, String.Empty, options.MaxReportsV2RegistrationKey), options IsNot Nothing AndAlso options.CreateMaxReportsV2RegistrationKeyIfMissing)
                If Not String.IsNullOrWhiteSpace(bootstrap.Message) Then
                    Report(progressCallback, bootstrap.Message, currentStep, totalSteps)
                End If
            End If

            ' A False return stops the loop here, leaving earlier services installed.
            If Not ServiceInstallerHelper.InstallSolviLorService(svcPath, svcBinary, svcName, "") Then
                Throw New ApplicationException(BuildServiceError("Failed to install service: " & svcName))
            End If

            currentStep += 1
            Report(progressCallback, svcName & " installed.", currentStep, totalSteps)
        Next
    End Sub

    ''' <summary>
    ''' Joins the helper's LastError with a space, e.g. "Failed to install service: X" plus " " plus
    ''' the detail; the message is returned unchanged when the detail is blank.
    ''' </summary>
    Private Shared Function BuildServiceError(message As String) As String
        Dim detail As String = ServiceInstallerHelper.LastError
        If String.IsNullOrWhiteSpace(detail) Then Return message
        Return message & " " & detail
    End Function

    ''' <summary>
    ''' FileMode.Create overwrites an existing icon file; when no icon can be obtained nothing is
    ''' written and only a progress message is sent, not a warning.
    ''' </summary>
    Private Shared Sub WriteInstallerIcon(installPath As String, progressCallback As Action(Of CreateFilesProgressInfo))
        Dim iconPath As String = Path.Combine(installPath, "PrisaVexs.ico")
        Report(progressCallback, "Writing PrisaVexs.ico...", 2, 6)
        Dim icon As Icon = GetInstallerIcon()
        If icon IsNot Nothing Then
            Using fs As New FileStream(iconPath, FileMode.Create, FileAccess.Write)
                icon.Save(fs)
            End Using
            Report(progressCallback, "PrisaVexs.ico updated.", 2, 6)
        Else
            Report(progressCallback, "Warning: application icon resource not found. Skipping icon file.", 2, 6)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when the resource name is not found; the stream is disposed once the Icon
    ''' has been built from it.
    ''' </summary>
    Private Shared Function EmbeddedImage(name As String) As Icon
        Dim stream As Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(name)
        If stream Is Nothing Then Return Nothing
        Using stream
            Return New Icon(stream)
        End Using
    End Function

    ''' <summary>
    ''' Tries the embedded resource first, then the icon associated with the running executable;
    ''' exceptions from either source are swallowed, so Nothing means both failed.
    ''' </summary>
    Private Shared Function GetInstallerIcon() As Icon
        Try
            Dim icon As Icon = EmbeddedImage("Setup_Wizard.Asset-2-100.ico")
            If icon IsNot Nothing Then Return icon
        Catch
        End Try

        Try
            Return Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Never rethrows: any exception becomes a warning of the form "stepName: message", e.g.
    ''' "InstallServices: Failed to install service: X", and is reported with the caller's step
    ''' numbers.
    ''' </summary>
    Private Shared Sub ExecuteNonBlocking(stepName As String, warnings As List(Of String), progressCallback As Action(Of CreateFilesProgressInfo), currentStep As Integer, totalSteps As Integer, action As Action)
        Try
            action.Invoke()
        Catch ex As Exception
            warnings.Add(stepName & ": " & ex.Message)
            Report(progressCallback, "Warning in " & stepName & ": " & ex.Message, currentStep, totalSteps)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing without an updater delegate or a connection name; otherwise passes the option
    ''' values as they are, plus the trimmed install path.
    ''' </summary>
    Private Shared Sub UpdateConnection(options As CreateFilesProcessOptions, installPath As String)
        If options Is Nothing OrElse options.ConnectionUpdater Is Nothing Then Return
        If String.IsNullOrWhiteSpace(options.ConnectionName) Then Return

        options.ConnectionUpdater.Invoke(
            options.ConnectionName,
            options.ServerName,
            options.DatabaseName,
            options.UserId,
            options.Password,
            options.ApplicationVersion,
            installPath)
    End Sub

    ''' <summary>
    ''' Edits a service config file in the install folder and silently skips when the file is
    ''' absent. A blank connection string only sends a progress message and does not add to the
    ''' warnings list.
    ''' </summary>
    Private Shared Sub UpdateMaxPlusZatcaServiceConfig(options As CreateFilesProcessOptions, installPath As String, progressCallback As Action(Of CreateFilesProgressInfo))
        If options Is Nothing OrElse String.IsNullOrWhiteSpace(installPath) Then Return

        Dim configPath As String = Path.Combine(installPath, "ObroVex.exe.config")
        If Not File.Exists(configPath) Then Return

        Dim connectionString As String = BuildSqlConnectionString(options)
        If String.IsNullOrWhiteSpace(connectionString) Then
            Report(progressCallback, "Warning: Max Plus ZATCA service DB connection was not configured.", 3, 6)
            Return
        End If

        Dim doc As New XmlDocument()
        ' Keeps the file's existing formatting when it is saved back.
        doc.PreserveWhitespace = True
        doc.Load(configPath)

        Dim configurationNode As XmlNode = doc.SelectSingleNode("/configuration")
        If configurationNode Is Nothing Then
            configurationNode = doc.CreateElement("configuration")
            doc.AppendChild(configurationNode)
        End If

        ' A new appSettings element goes right after configSections when present, otherwise first,
        ' because configSections must stay the first child of configuration.
        Dim appSettingsNode As XmlNode = configurationNode.SelectSingleNode("appSettings")
        If appSettingsNode Is Nothing Then
            appSettingsNode = doc.CreateElement("appSettings")
            Dim configSectionsNode As XmlNode = configurationNode.SelectSingleNode("configSections")
            If configSectionsNode IsNot Nothing Then
                configurationNode.InsertAfter(appSettingsNode, configSectionsNode)
            Else
                configurationNode.PrependChild(appSettingsNode)
            End If
        End If

        ' Updates an existing key in place, so rerunning setup replaces the value instead of
        ' adding a duplicate entry.
        SetAppSetting(doc, appSettingsNode, "MaxPlusZatca.ConnectionString", connectionString)
        doc.Save(configPath)
        Report(progressCallback, "Max Plus ZATCA service DB connection configured.", 3, 6)
    End Sub

    ''' <summary>
    ''' Returns empty when the server or database is blank. A server written as "name@file" switches
    ''' to attached-file mode: ".\SQLEXPRESS@C:\Data\db.mdf" gives that data source,
    ''' AttachDbFilename C:\Data\db.mdf, integrated security, a user instance and a 30 second
    ''' timeout, and the database name is then used only for the blank check.
    ''' </summary>
    Private Shared Function BuildSqlConnectionString(options As CreateFilesProcessOptions) As String
        If options Is Nothing Then Return String.Empty
        If String.IsNullOrWhiteSpace(options.ServerName) OrElse String.IsNullOrWhiteSpace(options.DatabaseName) Then Return String.Empty

        If options.ServerName.Contains("@") Then
            Dim parts() As String = options.ServerName.Split("@"c)
            ' With more than one "@" only the first two parts are used, so "a@b@c" gives "a" and
            ' "b"; a blank part falls through to normal mode using the whole string.
            If parts.Length >= 2 AndAlso Not String.IsNullOrWhiteSpace(parts(0)) AndAlso Not String.IsNullOrWhiteSpace(parts(1)) Then
                Dim localBuilder As New SqlConnectionStringBuilder()
                localBuilder.DataSource = parts(0).Trim()
                localBuilder.AttachDBFilename = parts(1).Trim()
                localBuilder.IntegratedSecurity = True
                localBuilder.ConnectTimeout = 30
                localBuilder.UserInstance = True
                Return localBuilder.ConnectionString
            End If
        End If

        Dim builder As New SqlConnectionStringBuilder()
        builder.DataSource = options.ServerName.Trim()
        builder.InitialCatalog = options.DatabaseName.Trim()

        ' Integrated security is used when TrustedConnection is set or no user id is given;
        ' otherwise the user id is trimmed and a null password becomes empty, while the password
        ' itself is not trimmed.
        If options.TrustedConnection OrElse String.IsNullOrWhiteSpace(options.UserId) Then
            builder.IntegratedSecurity = True
        Else
            builder.UserID = options.UserId.Trim()
            builder.Password = If(options.Password, String.Empty)
        End If

        Return builder.ConnectionString
    End Function

    ''' <summary>
    ''' Finds the first "add" element whose key matches case-insensitively, appends a new one when
    ''' none exists, then creates or overwrites its value attribute; with duplicate keys only the
    ''' first is updated.
    ''' </summary>
    Private Shared Sub SetAppSetting(doc As XmlDocument, appSettings As XmlNode, key As String, value As String)
        Dim entry As XmlNode = Nothing
        For Each node As XmlNode In appSettings.ChildNodes
            If node.NodeType <> XmlNodeType.Element OrElse Not String.Equals(node.Name, "add", StringComparison.OrdinalIgnoreCase) Then Continue For
            Dim keyAttr As XmlAttribute = node.Attributes("key")
            If keyAttr Is Nothing OrElse Not String.Equals(keyAttr.Value, key, StringComparison.OrdinalIgnoreCase) Then Continue For
            entry = node
            Exit For
        Next

        If entry Is Nothing Then
            entry = doc.CreateElement("add")
            Dim keyAttr As XmlAttribute = doc.CreateAttribute("key")
            keyAttr.Value = key
            entry.Attributes.Append(keyAttr)
            appSettings.AppendChild(entry)
        End If

        Dim valueAttr As XmlAttribute = entry.Attributes("value")
        If valueAttr Is Nothing Then
            valueAttr = doc.CreateAttribute("value")
            entry.Attributes.Append(valueAttr)
        End If
        valueAttr.Value = value
    End Sub

    ''' <summary>
    ''' Writes the uninstall entry under the local machine hive; CreateSubKey opens an existing key,
    ''' so each run overwrites the same values. The icon path is built by plain concatenation and
    ''' relies on WriteInstallerIcon having run earlier.
    ''' </summary>
    Private Shared Sub CreateInstallerEntry(installPath As String, applicationVersion As String)
        Dim appKey As String = "Max Solutions ERP Softwares"
        Dim icoPath As String = installPath & "\PrisaVexs.ico"
        Dim uninstallBinary As String = EnsureUninstallBinary(installPath)
        Dim uninstallString As String = ""
        If Not String.IsNullOrWhiteSpace(uninstallBinary) Then
            uninstallString = """" & uninstallBinary & """"
        End If

        Using uninstallRootKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall", True), uninstallerKey As Microsoft.Win32.RegistryKey = uninstallRootKey.CreateSubKey(appKey)
        uninstallerKey.SetValue("DisplayName", appKey, Microsoft.Win32.RegistryValueKind.String)
        uninstallerKey.SetValue("DisplayVersion", mycon.IsNull(applicationVersion, ""), Microsoft.Win32.RegistryValueKind.String)
        uninstallerKey.SetValue("DisplayIcon", icoPath, Microsoft.Win32.RegistryValueKind.String)
        uninstallerKey.SetValue("Publisher", "Max Solutions", Microsoft.Win32.RegistryValueKind.String)
        uninstallerKey.SetValue("InstallLocation", installPath, Microsoft.Win32.RegistryValueKind.String)
        uninstallerKey.SetValue("SetupLocation", installPath, Microsoft.Win32.RegistryValueKind.String)
        ' Without an uninstaller binary no UninstallString is written and NoModify and NoRepair
        ' are set instead.
        If Not String.IsNullOrWhiteSpace(uninstallString) Then
            uninstallerKey.SetValue("UninstallString", uninstallString, Microsoft.Win32.RegistryValueKind.String)
            uninstallerKey.SetValue("UninstallPath", uninstallString, Microsoft.Win32.RegistryValueKind.String)
        Else
            uninstallerKey.SetValue("NoModify", 1, Microsoft.Win32.RegistryValueKind.DWord)
            uninstallerKey.SetValue("NoRepair", 1, Microsoft.Win32.RegistryValueKind.DWord)
        End If
        End Using
    End Sub

    ''' <summary>
    ''' Keeps an uninstaller already in the target folder; otherwise copies the first one found
    ''' beside the setup executable or in its Resources subfolder, overwriting, and returns empty
    ''' when neither exists.
    ''' </summary>
    Private Shared Function EnsureUninstallBinary(targetFolder As String) As String
        Dim destinationPath As String = Path.Combine(targetFolder, "UNINSTALL.exe")

        If File.Exists(destinationPath) Then
            Return destinationPath
        End If

        Dim candidates() As String = {
            Path.Combine(Application.StartupPath, "UNINSTALL.exe"),
            Path.Combine(Application.StartupPath, "Resources", "UNINSTALL.exe")
        }

        For Each candidate As String In candidates
            If File.Exists(candidate) Then
                File.Copy(candidate, destinationPath, True)
                Return destinationPath
            End If
        Next

        Return String.Empty
    End Function

    ''' <summary>
    ''' Creates "&lt;folder&gt;\&lt;name&gt;.lnk" through a late-bound shell COM object; it always
    ''' returns True, so failures surface only as exceptions, which the caller records as a warning.
    ''' </summary>
    Private Shared Function CreateShortCut(targetName As String, shortCutPath As String, shortCutName As String) As Boolean
        Dim WshShell As Object
        WshShell = CreateObject("WScript.Shell")
        Dim MyShortcut As Object
        MyShortcut = WshShell.CreateShortcut(targetName & "\" & shortCutName & ".lnk")
        MyShortcut.TargetPath = shortCutPath
        MyShortcut.WindowStyle = 1
        MyShortcut.Save()
        Return True
    End Function

    ''' <summary>
    ''' A null callback is ignored, so Run works without a progress listener; each call sends a new
    ''' info object.
    ''' </summary>
    Private Shared Sub Report(progressCallback As Action(Of CreateFilesProgressInfo), message As String, currentStep As Integer, totalSteps As Integer)
        If progressCallback Is Nothing Then Return
        progressCallback.Invoke(New CreateFilesProgressInfo() With {
            .Message = message,
            .CurrentStep = currentStep,
            .TotalSteps = totalSteps
        })
    End Sub

End Class
