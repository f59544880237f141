' Installs the application from resources embedded in the setup program. Run is the only entry
' point and drives a fixed sequence: it closes the running application and stops services, writes
' files into the install folder, registers the connection, the shortcut and the services, writes
' the uninstall entry, then restarts the services. Most steps go through ExecuteNonBlocking, so a
' failure in one becomes a warning and the later steps still run. Every helper reports through
' Report, which converts a message and step numbers into a CreateFilesProgressInfo for the
' caller's callback.
Imports System.IO
Imports System.Management

Public NotInheritable Class CreateFilesProcessor

    Private Sub New()
    End Sub
    ''' <summary>
    ''' Returns a result instead of throwing. Succeeded is False only when a step outside
    ''' ExecuteNonBlocking throws, such as validation, closing the process, creating the folder, or
    ''' an exception from the progress callback. The outer step numbers run from 0 to 6 out of 6.
    ''' Nested helpers report their own counts, so a listener may see totals other than 6 in
    ''' between.
    ''' </summary>
    Public Shared Function Run(options As CreateFilesProcessOptions, progressCallback As Action(Of CreateFilesProgressInfo)) As CreateFilesProcessResult
        Dim result As New CreateFilesProcessResult
        Dim warnings As New List(Of String)

        Try
            ' Null options or a blank install path ends setup here, before any process or service
            ' is touched.
            ValidateOptions(options)

            ' The trimmed path is used for every later file, service and registry step. For
            ' example, " C:\App " becomes "C:\App".
            Dim installPath = options.InstallPath.Trim()
            result.InstallPath = installPath

            Report(progressCallback, "Preparing installation...", 0, 6)
            ' The running application is killed before its files are overwritten. A process that
            ' still holds its executable open would make the later writes fail.
            EnsureApplicationClosed(progressCallback)

            Report(progressCallback, "Stopping SolviLor services...", 0, 6)
            ' Services are stopped early so that their executables, which are rewritten later, are
            ' not held open. A failure here is only recorded as a warning.
            ExecuteNonBlocking("StopAllSolviLorServices", warnings, progressCallback, 0, 6,
                Sub() ServiceInstallerHelper.StopAllSolviLorServices())
            Report(progressCallback, "SolviLor services stopped.", 0, 6)

            Report(progressCallback, "Checking MaxBackupService...", 0, 6)
            ' An uninstall that returns False is turned into an exception inside the lambda, so
            ' ExecuteNonBlocking records it as a warning instead of ending setup.
            ExecuteNonBlocking("UninstallMaxBackupService", warnings, progressCallback, 0, 6,
                Sub()
                    If ServiceInstallerHelper.IsServiceInstalled("MaxBackupService") Then
                        Report(progressCallback, "Uninstalling MaxBackupService...", 0, 6)
                        ' The second argument is passed to the helper unchanged. Its meaning
                        ' depends on ServiceInstallerHelper.
                        If Not ServiceInstallerHelper.UninstallService("MaxBackupService", 20) Then
                            Throw New ApplicationException("Failed to uninstall MaxBackupService.")
                        End If
                        Report(progressCallback, "MaxBackupService uninstalled.", 0, 6)
                    Else
                        Report(progressCallback, "MaxBackupService is not installed.", 0, 6)
                    End If
                End Sub)

            ' CreateDirectory also creates any missing parent folders. It is not wrapped, so a
            ' failure here ends setup with Succeeded = False.
            If Not Directory.Exists(installPath) Then
                Report(progressCallback, "Creating install folder: " & installPath, 0, 6)
                Directory.CreateDirectory(installPath)
            Else
                Report(progressCallback, "Using install folder: " & installPath, 0, 6)
            End If

            Report(progressCallback, "Cleaning old files...", 1, 6)
            ' Deletion errors are swallowed per file inside DeleteLegacyFiles, so this call adds
            ' no warnings.
            DeleteLegacyFiles(installPath, progressCallback)

            Report(progressCallback, "Extracting application files...", 2, 6)
            ' This step sets result.ApplicationPath, which the shortcut step reads later. If it
            ' fails, that path stays unset when the shortcut is created.
            ExecuteNonBlocking("ExtractPrimaryExecutable", warnings, progressCallback, 2, 6,
                Sub() ExtractPrimaryExecutable(installPath, result, progressCallback))
            ' Executables are written under their fixed names first. ExtractEmbeddedDlls later
            ' skips any resource that is an executable image, so the two steps write different
            ' files.
            ExecuteNonBlocking("ExtractEmbeddedFiles", warnings, progressCallback, 2, 6,
                Sub() ExtractEmbeddedFiles(installPath, progressCallback))

            Report(progressCallback, "Extracting CPR files archive...", 2, 6)
            ' The archive is unpacked straight into the install folder, so its entries sit
            ' alongside the files already written.
            ExecuteNonBlocking("ExtractEmbeddedZip(CprFiles)", warnings, progressCallback, 2, 6,
                Sub() ZipFromResources.ExtractEmbeddedZip(My.Resources.CprFiles, installPath))
            Report(progressCallback, "CPR files archive extracted.", 2, 6)

            Report(progressCallback, "Extracting libraries...", 3, 6)
            ExecuteNonBlocking("ExtractEmbeddedDlls", warnings, progressCallback, 3, 6,
                Sub() ExtractEmbeddedDlls(installPath, progressCallback))

            Report(progressCallback, "Updating connection registration...", 3, 6)
            ' Skipped silently inside UpdateConnection when the options supply no updater delegate
            ' or no connection name.
            ExecuteNonBlocking("UpdateConnection", warnings, progressCallback, 3, 6,
                Sub() UpdateConnection(options, installPath))
            Report(progressCallback, "Connection registration updated.", 3, 6)

            ' Only this step is optional. Everything else in Run executes on every call that
            ' passes validation.
            If options.CreateDesktopShortcut Then
                Report(progressCallback, "Creating shortcut...", 4, 6)
                ExecuteNonBlocking("CreateShortCut", warnings, progressCallback, 4, 6,
                    Sub()
                        ' The shortcut is named from the fixed string and placed in the current
                        ' user's desktop folder.
                        CreateShortCut(My.Computer.FileSystem.SpecialDirectories.Desktop,
                                        result.ApplicationPath,
                                        "PrisaVex")
                    End Sub)
                Report(progressCallback, "Desktop shortcut created.", 4, 6)
            End If

            Report(progressCallback, "Installing services...", 5, 6)
            ' Services are installed only after every file is in place, because each service
            ' points at an executable inside installPath.
            ExecuteNonBlocking("InstallServices", warnings, progressCallback, 5, 6,
                Sub() InstallServices(installPath, progressCallback))

            Report(progressCallback, "Writing uninstall information...", 5, 6)
            ExecuteNonBlocking("CreateInstallerEntry", warnings, progressCallback, 5, 6,
                Sub() CreateInstallerEntry(installPath, options.ApplicationVersion))

            Report(progressCallback, "Starting SolviLor services...", 5, 6)
            ' Services are restarted last so that they start against the new files and the new
            ' registration.
            ExecuteNonBlocking("StartAllSolviLorServices", warnings, progressCallback, 5, 6,
                Sub() ServiceInstallerHelper.StartAllSolviLorServices())
            Report(progressCallback, "SolviLor services started.", 5, 6)

            ' Warnings are joined into ErrorMessage even on success. Callers must check
            ' WarningCount, not ErrorMessage, to tell a clean run from one with warnings.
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
            Report(progressCallback, "Setup Error: " & ex.Message, 0, 0)
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Throws rather than returning a flag, so Run's outer Catch turns a bad option into Succeeded
    ''' = False.
    ''' </summary>
    Private Shared Sub ValidateOptions(options As CreateFilesProcessOptions)
        If options Is Nothing Then
            Throw New ArgumentNullException("options")
        End If

        If String.IsNullOrWhiteSpace(options.InstallPath) Then
            Throw New ApplicationException("Install path is empty.")
        End If
    End Sub

    ''' <summary>
    ''' Only the first process with a matching name is killed. The wait is capped at 10 seconds, and
    ''' the code does not check whether the process actually exited.
    ''' </summary>
    Private Shared Sub EnsureApplicationClosed(progressCallback As Action(Of CreateFilesProgressInfo))
        Dim runningProcess = GetRunningProcess("PrisaVex")
        If runningProcess Is Nothing Then
            Return
        End If

        Report(progressCallback, "Closing running PrisaVex instance...", 0, 6)
        ' Kill can throw, for example when access is denied. It is not wrapped, so that exception
        ' ends setup.
        runningProcess.Kill()
        runningProcess.WaitForExit(10000)
    End Sub

    ''' <summary>
    ''' Names are compared exactly and without the ".exe" extension. The per-process Try skips
    ''' processes whose name cannot be read.
    ''' </summary>
    Private Shared Function GetRunningProcess(processName As String) As Process
        For Each proc As Process In Process.GetProcesses()
            Try
                If proc.ProcessName = processName Then
                    Return proc
                End If
            Catch
            End Try
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Removes files left by older layouts, one at a time. A file that is locked or protected is
    ''' skipped quietly, and the rest of the list is still processed.
    ''' </summary>
    Private Shared Sub DeleteLegacyFiles(installPath As String, progressCallback As Action(Of CreateFilesProgressInfo))
        Dim legacyFiles = New String() {
            "AIT_ERP_Solution.exe",
            "AIT ERP Solution.exe",
            "SolviLorUpdate.exe",
            "redhat.ico",
            "AITcm.dll",
            "PrisaVex Backup Devices.exe",
            "Max_Jewllery_Print.exe",
            "Max_Backup_Devices.exe"
        }

        For Each fileName As String In legacyFiles
            Try
                Dim legacyPath = Path.Combine(installPath, fileName)
                If File.Exists(legacyPath) Then
                    Report(progressCallback, "Deleting old file: " & fileName, 1, 6)
                    File.Delete(legacyPath)
                End If
            Catch
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Writes the main executable from its byte resource with FileMode.Create, which truncates any
    ''' existing file. The full path is stored in the result for the shortcut step.
    ''' </summary>
    Private Shared Sub ExtractPrimaryExecutable(installPath As String, result As CreateFilesProcessResult, progressCallback As Action(Of CreateFilesProgressInfo))
        Report(progressCallback, "Writing PrisaVex.exe...", 2, 6)

        Using stream = New MemoryStream(My.Resources.rs_dll_files.PrisaVex)
            Using fs = New FileStream(Path.Combine(installPath, "PrisaVex.exe"), FileMode.Create)
                stream.WriteTo(fs)
            End Using
        End Using

        result.ApplicationPath = Path.Combine(installPath, "PrisaVex.exe")
        Report(progressCallback, "PrisaVex.exe updated.", 2, 6)
    End Sub

    ''' <summary>
    ''' Every entry of ServiceList is a string array that holds the executable file name, the short
    ''' service name and the display name, in that order. The first failure throws, so the later
    ''' services are not attempted. With three entries, progress goes 0/3, 1/3, 2/3, 3/3.
    ''' </summary>
    Private Shared Sub InstallServices(installPath As String, progressCallback As Action(Of CreateFilesProgressInfo))
        Dim currentStep As Integer = 0
        Dim totalSteps As Integer = ServiceInstallerHelper.ServiceList.Count

        For Each service As String() In ServiceInstallerHelper.ServiceList
            Dim exePath = Path.Combine(installPath, service(0))
            Dim shortName = service(1)
            Dim longName = service(2)

            Report(progressCallback, "Installing " & longName & "...", currentStep, totalSteps)
            ' The fourth argument is passed as an empty string. Its meaning depends on
            ' ServiceInstallerHelper.
            If Not ServiceInstallerHelper.InstallSolviLorService(exePath, shortName, longName, "") Then
                Throw New ApplicationException("Failed to install service: " & longName)
            End If

            currentStep += 1
            Report(progressCallback, longName & " installed.", currentStep, totalSteps)
        Next
    End Sub

    ''' <summary>
    ''' Writes every non-executable byte resource from the rs_dll_files resource set as a library
    ''' named after its key. A failure on one entry is reported and the loop continues, so this
    ''' method rarely throws as a whole.
    ''' </summary>
    Private Shared Sub ExtractEmbeddedDlls(installPath As String, progressCallback As Action(Of CreateFilesProgressInfo))
        ' The resource set is loaded for the invariant culture with createIfNotExists True and
        ' tryParents False. Only the neutral resources are enumerated, never a localized
        ' satellite.
        Dim resourceSet = New System.Resources.ResourceManager(My.Resources.rs_dll_files.ResourceManager.BaseName, GetType(CreateFilesProcessor).Assembly).GetResourceSet(System.Globalization.CultureInfo.InvariantCulture, True, False)
        Dim dllsList As New List(Of System.Collections.DictionaryEntry)

        For Each entry As System.Collections.DictionaryEntry In resourceSet
            dllsList.Add(entry)
        Next

        Dim totalDlls As Integer = dllsList.Count
        Dim currentDll As Integer = 0

        ' Entries are first copied into a list so that the total is known for the "n of total"
        ' progress messages.
        For Each item As System.Collections.DictionaryEntry In dllsList
            currentDll += 1
            Dim resourceName = item.Key.ToString()

            Report(progressCallback, "Extracting: " & resourceName, currentDll, totalDlls)

            Try
                ' The value is fetched again by name through the generated ResourceManager, not
                ' taken from the enumerated entry.
                Dim resourceDataObj = My.Resources.rs_dll_files.ResourceManager.GetObject(resourceName)
                If resourceDataObj Is Nothing Then
                    Report(progressCallback, "Warning: missing embedded resource for " & resourceName, currentDll, totalDlls)
                    Continue For
                End If

                ' A resource that is not a byte array makes this cast throw. The Catch below
                ' reports it as a warning for that entry only.
                Dim resourceData = CType(resourceDataObj, Byte())
                ' Programs are written under their own names by ExtractEmbeddedFiles.
                If IsExecutableImage(resourceData) Then Continue For

                Using stream = New MemoryStream(resourceData)
                    ' Underscores in the key become dots. For example, a key "Foo_Bar" is written
                    ' as "Foo.Bar.dll".
                    Dim targetPath = Path.Combine(installPath, resourceName.Replace("_", ".") & ".dll")

                    ' This one library goes into the folder of the installed service's executable
                    ' when that service exists. Otherwise it stays in installPath.
                    If resourceName = "MaxTP" Then
                        Dim servicePath As String = GetServiceFilePath("MaxAutoBackup")
                        If Not String.IsNullOrEmpty(servicePath) Then
                            targetPath = Path.Combine(servicePath, resourceName.Replace("_", ".") & ".dll")
                        End If
                    End If

                    ' An existing file is waited on, cleared of read-only and deleted before the
                    ' rewrite. A file that is still locked throws from EnsureFileUnlocked and
                    ' becomes a warning.
                    If File.Exists(targetPath) Then
                        EnsureFileUnlocked(targetPath)
                        Dim fileBatch As New FileInfo(targetPath)
                        fileBatch.IsReadOnly = False
                        File.Delete(targetPath)
                    End If

                    Using fs = New FileStream(targetPath, FileMode.Create, FileAccess.Write)
                        stream.WriteTo(fs)
                    End Using
                End Using
            Catch ex As Exception
                Report(progressCallback, "Warning extracting " & resourceName & ": " & ex.Message, currentDll, totalDlls)
            End Try
        Next
    End Sub

    ' A PE image whose header lacks the DLL flag is a program, not a library.
    Friend Shared Function IsExecutableImage(data As Byte()) As Boolean
        ' Data shorter than 64 bytes or not starting with the "MZ" DOS signature is treated as a
        ' non-executable, so it is written as a library.
        If data.Length < 64 OrElse data(0) <> &H4D OrElse data(1) <> &H5A Then Return False
        ' The 32-bit value at offset 0x3C is the DOS header's pointer to the PE signature.
        Dim peOffset As Integer = BitConverter.ToInt32(data, &H3C)
        ' Rejects an offset that is negative or that leaves too few bytes to read the
        ' Characteristics field.
        If peOffset < 0 OrElse peOffset + 24 > data.Length Then Return False
        ' The offset plus 22 skips the 4-byte PE signature and the first 18 bytes of the COFF
        ' header to reach Characteristics, where 0x2000 is the DLL flag.
        Return (BitConverter.ToUInt16(data, peOffset + 22) And &H2000) = 0
    End Function

    ''' <summary>
    ''' With the defaults, the file is checked up to 3 times with a 1-second sleep after each failed
    ''' check. A final check then throws, so a file that stays locked costs about 3 seconds.
    ''' </summary>
    Private Shared Sub EnsureFileUnlocked(filePath As String, Optional retries As Integer = 3, Optional delayMs As Integer = 1000)
        For i As Integer = 1 To retries
            If Not IsFileLocked(filePath) Then
                Return
            End If
            System.Threading.Thread.Sleep(delayMs)
        Next

        If IsFileLocked(filePath) Then
            Throw New IO.IOException("File is locked: " & filePath)
        End If
    End Sub

    ''' <summary>
    ''' The check opens the file for read and write with no sharing. Any other open handle, or a
    ''' missing file, counts as locked because FileNotFoundException is an IOException.
    ''' </summary>
    Private Shared Function IsFileLocked(filePath As String) As Boolean
        Try
            Using stream = New FileStream(filePath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            End Using
            Return False
        Catch ex As IO.IOException
            Return True
        Catch ex As UnauthorizedAccessException
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Each ExtractFile call deletes and rewrites its target. The first exception stops the rest of
    ''' the list, and ExecuteNonBlocking in Run records it as a single warning.
    ''' </summary>
    Private Shared Sub ExtractEmbeddedFiles(installPath As String, progressCallback As Action(Of CreateFilesProgressInfo))
        ' PrisaVex.exe
        ExtractFile(My.Resources.rs_dll_files.PrisaVex, installPath, "PrisaVex.exe", progressCallback)

        ' MaxCon.exe
        ExtractFile(My.Resources.rs_dll_files.MaxCon, installPath, "MaxCon.exe", progressCallback)

        ' Max_Backup_Devices.exe
        ExtractFile(My.Resources.rs_dll_files.Max_Backup_Devices, installPath, "Max_Backup_Devices.exe", progressCallback)

        ' Max_Barcode_Printing.exe
        ExtractFile(My.Resources.rs_dll_files.Max_Barcode_Printing, installPath, "Max_Barcode_Printing.exe", progressCallback)

        ' Max_Jewllery_Print.exe
        ExtractFile(My.Resources.rs_dll_files.Print_Jewelery_Barcode_Ver2, installPath, "Max_Jewllery_Print.exe", progressCallback)

        ' MaxMaintainDatabase.exe
        ExtractFile(My.Resources.rs_dll_files.MaxMaintainDatabase, installPath, "MaxMaintainDatabase.exe", progressCallback)

        ' SolviLorService.exe
        ExtractFile(My.Resources.rs_dll_files.SolviLorService, installPath, "SolviLorService.exe", progressCallback)

        ' FendaVexService.exe
        ExtractFile(My.Resources.rs_dll_files.FendaVexService, installPath, "FendaVexService.exe", progressCallback)

        ' SolviLorPrintingService.exe
        ExtractFile(My.Resources.rs_dll_files.SolviLorPrintingService, installPath, "SolviLorPrintingService.exe", progressCallback)

        ' SolveRel.exe
        ExtractFile(My.Resources.rs_dll_files.SolveRel, installPath, "SolveRel.exe", progressCallback)

        ' ObmeVik.exe
        ExtractFile(My.Resources.rs_dll_files.ObmeVik, installPath, "ObmeVik.exe", progressCallback)

        ' SumatraPDF.exe
        ExtractFile(My.Resources.rs_dll_files.SumatraPDF, installPath, "SumatraPDF.exe", progressCallback)

        ' wkhtmltoimage.exe
        ExtractFile(My.Resources.rs_dll_files.wkhtmltoimage, installPath, "wkhtmltoimage.exe", progressCallback)

        ' wkhtmltopdf.exe
        ExtractFile(My.Resources.rs_dll_files.wkhtmltopdf, installPath, "wkhtmltopdf.exe", progressCallback)
        ' SolviLorMaxCloudService.exe
        ExtractFile(My.Resources.rs_dll_files.SolviLorMaxCloudService, installPath, "SolviLorMaxCloudService.exe", progressCallback)

        ' EvteLin.exe
        ExtractFile(My.Resources.rs_dll_files.EvteLin, installPath, "EvteLin.exe", progressCallback)

        ' MaxRetail.ico
        Dim iconPath = Path.Combine(installPath, "MaxRetail.ico")
        ' The icon file is written so that the uninstall entry's DisplayIcon path points at a real
        ' file. When no icon can be obtained, the step is skipped with a progress warning rather
        ' than failing.
        Report(progressCallback, "Writing MaxRetail.ico...", 2, 6)
        Dim installerIcon = GetInstallerIcon()
        If installerIcon IsNot Nothing Then
            Using iconStream = New FileStream(iconPath, FileMode.Create, FileAccess.Write)
                installerIcon.Save(iconStream)
            End Using
            Report(progressCallback, "MaxRetail.ico updated.", 2, 6)
        Else
            Report(progressCallback, "Warning: MaxRetail.ico resource not found. Skipping icon file.", 2, 6)
        End If
    End Sub

    ''' <summary>
    ''' Every call site in this class uses the default overwrite = True. FileMode.Create would
    ''' truncate an existing file anyway, so the delete mainly clears the old file first.
    ''' </summary>
    Private Shared Sub ExtractFile(resourceData As Byte(), installPath As String, fileName As String, progressCallback As Action(Of CreateFilesProgressInfo), Optional overwrite As Boolean = True)
        Dim targetPath = Path.Combine(installPath, fileName)
        Report(progressCallback, "Writing file: " & fileName, 2, 6)

        If overwrite AndAlso File.Exists(targetPath) Then
            File.Delete(targetPath)
        End If

        Using stream = New MemoryStream(resourceData)
            Using fs = New FileStream(targetPath, FileMode.Create, FileAccess.Write)
                stream.WriteTo(fs)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The name must be the full manifest resource name, normally the project's default namespace
    ''' followed by the file name. Nothing is returned when no resource has that name.
    ''' </summary>
    Private Shared Function EmbeddedImage(name As String) As Icon
        Dim asm = Reflection.Assembly.GetExecutingAssembly()
        Using stream = asm.GetManifestResourceStream(name)
            If stream Is Nothing Then Return Nothing
            Return New Icon(stream)
        End Using
    End Function

    ''' <summary>
    ''' The embedded icon is tried first, then the icon associated with the running setup
    ''' executable. Nothing is returned only when both attempts fail.
    ''' </summary>
    Private Shared Function GetInstallerIcon() As Icon
        Try
            Dim embeddedIcon = EmbeddedImage("Setup_Wizard.Max Retailicon.ico")
            If embeddedIcon IsNot Nothing Then
                Return embeddedIcon
            End If
        Catch
        End Try

        Try
            Return Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Turns any exception from the action into a warning entry and a progress message that carries
    ''' the caller's step numbers. This lets Run keep going after non-essential failures.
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
    ''' All connection values are forwarded unchanged to the caller-supplied delegate, together with
    ''' the final install path. Any exception from the delegate reaches ExecuteNonBlocking in Run.
    ''' </summary>
    Private Shared Sub UpdateConnection(options As CreateFilesProcessOptions, installPath As String)
        If options Is Nothing OrElse options.ConnectionUpdater Is Nothing OrElse String.IsNullOrWhiteSpace(options.ConnectionName) Then
            Return
        End If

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
    ''' Creates or updates a fixed subkey under the machine-wide Uninstall key, so rerunning setup
    ''' overwrites the same entry. This needs write access to HKEY_LOCAL_MACHINE, and a failure
    ''' becomes a warning in Run.
    ''' </summary>
    Private Shared Sub CreateInstallerEntry(installPath As String, applicationVersion As String)
        Dim productName = "Max Retail Solution"
        Dim iconPath = installPath & "\MaxRetail.ico"
        ' An empty string means no uninstaller could be placed. In that case the entry is marked
        ' with NoModify and NoRepair instead of getting an uninstall command.
        Dim uninstallerPath = EnsureUninstallBinary(installPath)
        Dim uninstallString = If(String.IsNullOrWhiteSpace(uninstallerPath), "", """" & uninstallerPath & """")
        ' The uninstaller path is quoted so that an install folder with spaces still forms a
        ' single command.
        Using uninstallKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall", True)
        Using subKey = uninstallKey.CreateSubKey(productName)

        subKey.SetValue("DisplayName", productName, Microsoft.Win32.RegistryValueKind.String)
        subKey.SetValue("DisplayVersion", mycon.IsNull(applicationVersion, ""), Microsoft.Win32.RegistryValueKind.String)
        subKey.SetValue("DisplayIcon", iconPath, Microsoft.Win32.RegistryValueKind.String)
        subKey.SetValue("Publisher", "MaxRetail", Microsoft.Win32.RegistryValueKind.String)
        subKey.SetValue("InstallLocation", installPath, Microsoft.Win32.RegistryValueKind.String)
        subKey.SetValue("SetupLocation", installPath, Microsoft.Win32.RegistryValueKind.String)
        If Not String.IsNullOrWhiteSpace(uninstallString) Then
            subKey.SetValue("UninstallString", uninstallString, Microsoft.Win32.RegistryValueKind.String)
            subKey.SetValue("UninstallPath", uninstallString, Microsoft.Win32.RegistryValueKind.String)
        Else
            subKey.SetValue("NoModify", 1, Microsoft.Win32.RegistryValueKind.DWord)
            subKey.SetValue("NoRepair", 1, Microsoft.Win32.RegistryValueKind.DWord)
        End If
        End Using
        End Using
    End Sub

    ''' <summary>
    ''' An uninstaller already in the target folder is kept as is. Otherwise, the first copy found
    ''' next to the setup program, or in its Resources subfolder, is copied over with overwrite
    ''' enabled.
    ''' </summary>
    Private Shared Function EnsureUninstallBinary(targetFolder As String) As String
        Dim uninstallPath = Path.Combine(targetFolder, "UNINSTALL.exe")
        If File.Exists(uninstallPath) Then
            Return uninstallPath
        End If

        Dim candidatePaths = New String() {
            Path.Combine(Application.StartupPath, "UNINSTALL.exe"),
            Path.Combine(Application.StartupPath, "Resources", "UNINSTALL.exe")
        }

        For Each candidatePath As String In candidatePaths
            If File.Exists(candidatePath) Then
                File.Copy(candidatePath, uninstallPath, True)
                Return uninstallPath
            End If
        Next

        Return String.Empty
    End Function

    ''' <summary>
    ''' Finds the service by exact name and asks WMI for its image path. It returns that file's
    ''' folder, or Nothing when no service has the name.
    ''' </summary>
    Private Shared Function GetServiceFilePath(service_name As String) As String
        For Each service In System.ServiceProcess.ServiceController.GetServices()
            If service.ServiceName = service_name Then
                Dim wmiService = New ManagementObject("Win32_Service.Name='" & service.ServiceName & "'")
                wmiService.Get()
                ' Quotes are stripped so that a quoted path such as "C:\Svc\a.exe" becomes a plain
                ' path before FileInfo reads its directory.
                Dim imagePath = wmiService("PathName").ToString().Replace("""", "")
                Dim fileInfo = New IO.FileInfo(imagePath)
                Return fileInfo.DirectoryName
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Uses the WScript.Shell COM object through late binding. Saving over an existing .lnk with
    ''' the same name replaces it, and the method returns True whenever no exception is thrown.
    ''' </summary>
    Private Shared Function CreateShortCut(targetName As String, shortCutPath As String, shortCutName As String) As Boolean
        Dim shell As Object = CreateObject("WScript.Shell")
        Dim link As Object = shell.CreateShortcut(targetName & "\" & shortCutName & ".lnk")
        link.TargetPath = shortCutPath
        ' WindowStyle 1 opens the target in a normal window.
        link.WindowStyle = 1
        link.Save()
        Return True
    End Function

    ''' <summary>
    ''' Does nothing without a callback. Otherwise it invokes the callback synchronously on the
    ''' calling thread, so a slow or throwing handler directly affects setup.
    ''' </summary>
    Private Shared Sub Report(progressCallback As Action(Of CreateFilesProgressInfo), message As String, currentStep As Integer, totalSteps As Integer)
        If progressCallback Is Nothing Then
            Return
        End If

        Dim info = New CreateFilesProgressInfo()
        info.Message = message
        info.CurrentStep = currentStep
        info.TotalSteps = totalSteps
        progressCallback.Invoke(info)
    End Sub

End Class
