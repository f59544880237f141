' Runs the file-copy step of a setup wizard: the user picks an install folder, then CreateFiles
' checks that the main program is not running and stops the related services. It then writes the
' main executable, an optional desktop shortcut, a zipped file set, a fixed list of executables
' and every byte-array resource that is not an executable image into that folder. When every step
' succeeds it installs the services, writes an uninstall registry entry and opens the finish form.
' The stopped services are started again whether or not setup failed. The folder chosen in the
' text box is copied into filepth first, and the extraction helpers read that field.
Imports System.IO
Imports System.Management
Imports System.Reflection
Imports System.Resources
Imports System.ServiceProcess

Public Class frm_create_files

    ''' <summary>
    ''' Full path of the main executable, set by CreateFiles after that file is written and used as
    ''' the desktop shortcut target.
    ''' </summary>
    Public Application_path As String
    ''' <summary>
    ''' When True, CreateFiles skips Create_Login.
    ''' </summary>
    Public Is_Upgrade As Boolean = False
    ''' <summary>
    ''' Install folder copied from TextBox1 at the start of CreateFiles; ExtractFile builds its
    ''' output paths from this field, not from a parameter.
    ''' </summary>
    Private filepth As String

    ''' <summary>
    ''' Version text written to the uninstall entry and passed to the stored connection update after
    ''' the DLL extraction.
    ''' </summary>
    Public Application_Version As String

    ''' <summary>
    ''' The close is always cancelled here, so this form never closes itself; a Yes answer only asks
    ''' Form1 to close.
    ''' </summary>
    Private Sub frm_welcome_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = True
        If MsgBox("Are you sure ,you want to cancel installing application?", vbYesNo) = vbYes Then
            Form1.Close()
        End If
    End Sub
    ''' <summary>
    ''' Matches by case-insensitive substring, so the first manifest resource whose full name
    ''' contains resourceName is written, e.g. "logo" matches "Setup_Wizard.logo.png". Only that
    ''' first match is handled; if nothing matches, no file is created.
    ''' </summary>
    Public Sub SaveToDisk(resourceName As String, fileName As String)
        Dim executingAssembly As Assembly = Assembly.GetExecutingAssembly()
        For Each resourceFullName In executingAssembly.GetManifestResourceNames
            If resourceFullName.ToLower.IndexOf(resourceName.ToLower) <> -1 Then
                Using s As System.IO.Stream = executingAssembly.GetManifestResourceStream(resourceFullName)
                    If s IsNot Nothing Then
                        Using br As New System.IO.BinaryReader(s)
                            Dim data As Byte() = br.ReadBytes(s.Length)
                            Using bw As New System.IO.FileStream(fileName, System.IO.FileMode.Create)
                                Using s2 As New IO.BinaryWriter(bw)
                                    s2.Write(data)

                                    Exit For
                                End Using
                            End Using
                        End Using
                    End If
                End Using
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Enter runs the Next step and Escape runs the Cancel step, so the keyboard drives the same
    ''' handlers as the buttons.
    ''' </summary>
    Private Sub frm_create_files_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                btn_next_Click(sender, New System.EventArgs())
            Case Keys.Escape
                btn_cancel_Click(sender, New System.EventArgs())
        End Select
    End Sub
    ''' <summary>
    ''' A default folder is proposed only when the text box is empty, so a path typed before the
    ''' form loads is kept.
    ''' </summary>
    Private Sub frm_create_files_Load(sender As Object, e As EventArgs) Handles Me.Load
        If TextBox1.Text = "" Then
            Dim Program_Files As String
            ' Works toward the 32-bit program folder. When the special folder already contains
            ' "x86" it is kept; otherwise "C:\Program Files" becomes "C:\Program Files (x86)".
            If My.Computer.FileSystem.SpecialDirectories.ProgramFiles.Contains("x86") = True Then
                Program_Files = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
            Else
                Program_Files = My.Computer.FileSystem.SpecialDirectories.ProgramFiles.Replace("\Program Files", "\Program Files (x86)")
            End If

            ' If the derived (x86) folder does not exist on this machine, the plain Program Files
            ' folder is used instead.
            If Not Directory.Exists(Program_Files) Then
                TextBox1.Text = Path.Combine(My.Computer.FileSystem.SpecialDirectories.ProgramFiles, "SolviLor W.L.L\Max ERP Solution")
            Else
                TextBox1.Text = Path.Combine(Program_Files, "SolviLor W.L.L\Max ERP Solution")
            End If

        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim dia_fold As DialogResult = FolderBrowserDialog1.ShowDialog
        If dia_fold = System.Windows.Forms.DialogResult.OK Then
            ' The fixed vendor and product subfolders are always appended, so the chosen folder
            ' becomes their parent rather than the install folder itself.
            TextBox1.Text = Path.Combine(FolderBrowserDialog1.SelectedPath, "SolviLor W.L.L\Max ERP Solution")
        End If
    End Sub
    ''' <summary>
    ''' Writes a .lnk file named ShortCutName into the TargetName folder that points at
    ''' ShortCutPath; WindowStyle 1 opens it in a normal window. Errors are shown and reported as
    ''' False rather than thrown.
    ''' </summary>
    Private Function CreateShortCut(ByVal TargetName As String, ByVal ShortCutPath As String, ByVal ShortCutName As String) As Boolean
        Try
            Dim objShortCut = CreateObject("WScript.Shell").CreateShortcut(TargetName & "\" & ShortCutName & ".lnk")
            objShortCut.TargetPath = ShortCutPath
            objShortCut.WindowStyle = 1
            objShortCut.Save()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' A running service gets a normal stop with a 10 second wait and then returns. If the service
    ''' is not running, or the stop or wait throws (the empty catch swallows that), the code falls
    ''' through and kills every process whose name matches the service's executable.
    ''' </summary>
    Public Sub StopService(ByVal serviceName As String)
        Try
            Using sc As New ServiceProcess.ServiceController(serviceName)
                If sc.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    sc.Stop()
                    sc.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(10))
                    Return
                End If
            End Using
        Catch
            ' Ignore if service doesn't exist
        End Try
        Dim query As String
        Try
            ' Backslashes and single quotes are escaped so the name fits inside the quoted WQL
            ' string literal.
            Dim safeName As String = If(serviceName, "").Replace("\", "\\").Replace("'", "\'")
            query = $"SELECT * FROM Win32_Service WHERE Name='{safeName}'"

            Using searcher As New Management.ManagementObjectSearcher(query)
                For Each svc As ManagementObject In searcher.Get()
                    Dim pathName As String = svc("PathName").ToString()
                    If Not String.IsNullOrEmpty(pathName) Then
                        ' Extract the executable path (it might be enclosed in quotes and have args)
                        Dim exePath As String = pathName.Trim()
                        ' Recovers the executable from the registered command line. "\"C:\A
                        ' B\svc.exe\" -x" gives C:\A B\svc.exe, and "C:\dir\svc.exe -x" is cut
                        ' just after ".exe". Otherwise the path is cut at the first space.
                        If exePath.StartsWith("""") Then
                            exePath = exePath.Substring(1).Split(""""c)(0)
                        ElseIf exePath.IndexOf(".exe", StringComparison.OrdinalIgnoreCase) >= 0 Then
                            exePath = exePath.Substring(0, exePath.IndexOf(".exe", StringComparison.OrdinalIgnoreCase) + 4)
                        ElseIf exePath.Contains(" ") Then
                            exePath = exePath.Split(" "c)(0)
                        End If

                        ' Kill processes matching the EXE name
                        Dim processName = IO.Path.GetFileNameWithoutExtension(exePath)
                        ' Process names carry no extension, so GetFileNameWithoutExtension turns
                        ' C:\dir\svc.exe into svc for the lookup. Each killed process gets up to 5
                        ' seconds to exit.
                        For Each proc In Diagnostics.Process.GetProcessesByName(processName)
                            proc.Kill()
                            proc.WaitForExit(5000)
                        Next
                    End If
                Next
            End Using
        Catch ex As Exception
            MsgBox("StopService: " & ex.Message, MsgBoxStyle.Critical, "StopService")
        End Try

    End Sub

    Private Sub btn_next_Click(sender As Object, e As EventArgs) Handles btn_next.Click
        CreateFiles()
    End Sub
    ''' <summary>
    ''' Each step runs in order inside one Try. The first exception shows a message, sets
    ''' setupFailed and skips every later extraction step. The Finally block then decides which
    ''' closing steps run.
    ''' </summary>
    Public Sub CreateFiles()
        Dim setupFailed As Boolean = False
        Try
            Dim runningProcess As Process
            ' Loops until the main program is not running or the user agrees to kill it. Answering
            ' No re-checks and asks again, so setup goes no further while the program runs and the
            ' user declines.
            While True
                filepth = TextBox1.Text
                runningProcess = code.Get_Runing_Process("PrisaVex")
                If runningProcess IsNot Nothing Then
                    If Not (MsgBox("PrisaVex is currently running. You must close it to continue. Press 'Yes' to close and continue setup.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                        Continue While
                    End If

                    runningProcess.Kill()
                End If
                Exit While
            End While

            ' Stop relevant services BEFORE any file operations
            ServiceInstallerHelper.StopAllSolviLorServices()

            ' Setup async Progress (log-only, no label access)

            Dim appProgress = New Progress(Of String)(Sub(msg) Console.WriteLine(msg))

            If Directory.Exists(filepth) = False Then
                Directory.CreateDirectory(filepth)
            End If
            ' Fresh installs only; an upgrade skips this step.
            If Is_Upgrade = False Then
                Create_Login()
            End If
            Try
                ' Delete exe files that may be locked
                Dim exeFilesToDelete As String() = {"AIT_ERP_Solution.exe", "AIT ERP Solution.exe", "SolviLorUpdate.exe", "redhat.ico", "AITcm.dll", "PrisaVex Backup Devices.exe", "Max_Jewllery_Print.exe", "Max_Backup_Devices.exe", "SolviLorUpdate.exe", "Max_Backup_Devices.exe"}
                For Each fileName In exeFilesToDelete
                    Try
                        Dim filePath As String = Path.Combine(filepth, fileName)
                        If File.Exists(filePath) Then
                            File.Delete(filePath)
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception

            End Try

            ' Writes the main executable first so that Application_path and the optional shortcut
            ' can refer to a real file.
            Using memStream As New MemoryStream(My.Resources.rs_dll_files.PrisaVex)

                Using fileStream As FileStream = New FileStream(Path.Combine(filepth, "PrisaVex.exe"), FileMode.Create)
                    memStream.WriteTo(fileStream)
                End Using
            End Using
            Application_path = Path.Combine(filepth, "PrisaVex.exe")
            If CheckBox1.Checked = True Then
                CreateShortCut(My.Computer.FileSystem.SpecialDirectories.Desktop, Application_path, "PrisaVex")
            End If
            ' The embedded archive is unpacked into the install folder before the named
            ' executables and the DLL resources are written.
            ZipFromResources.ExtractEmbeddedZip(My.Resources.Resources.CprFiles, filepth)

            ExtractEmbeddedFiles(filepth)
            ExtractEmbeddedDllsWithProgress(filepth)

        Catch ex As Exception
            MsgBox("Setup Error: " & ex.Message)
            setupFailed = True
        Finally

            ' This Finally block runs even after a failed step. The stopped services are restarted
            ' either way; install, uninstall entry and finish page only follow a successful setup.
            If Not setupFailed Then
                InstallAndStartServices(filepth)


                Createinstaller()
            End If
            ServiceInstallerHelper.StartAllSolviLorServices()
            If Not setupFailed Then
                frm_finish.Show()
                frm_finish.BringToFront()
                frm_finish.Activate()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Stops a service only when it is neither Stopped nor StopPending, then waits up to timeoutMs
    ''' (10 s by default). Every outcome, including an exception, is reported through progress
    ''' instead of being thrown.
    ''' </summary>
    Private Sub StopServiceWithProgress(serviceName As String, progress As IProgress(Of String), Optional timeoutMs As Integer = 10000)
        Try
            Using sc As New ServiceController(serviceName)
                If sc.Status <> ServiceControllerStatus.Stopped AndAlso sc.Status <> ServiceControllerStatus.StopPending Then
                    progress.Report($"Stopping {serviceName}...")

                    sc.Stop()
                    sc.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromMilliseconds(timeoutMs))

                    progress.Report($"{serviceName} stopped")
                Else
                    progress.Report($"{serviceName} already stopped")
                End If
            End Using
        Catch ex As Exception
            progress.Report($"Error stopping {serviceName}: {ex.Message}")
        End Try
    End Sub


    ''' <summary>
    ''' Service installation runs in a modal progress dialog that receives the install folder. Any
    ''' exception is shown here, so CreateFiles still goes on to the registry entry and the service
    ''' restart.
    ''' </summary>
    Private Sub InstallAndStartServices(filepth As String)
        Try
            Using frm As New FrmServiceProgress(filepth)
                frm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            MsgBox("InstallAndStartServices: " & ex.Message, MsgBoxStyle.Critical, "InstallAndStartServices")
        End Try
    End Sub

    ''' <summary>
    ''' Makes two passes over the invariant-culture resource set. The first only counts entries to
    ''' size the progress bar; after Reset the second writes each byte-array resource that is not an
    ''' executable image as a DLL. Executables are left to ExtractEmbeddedFiles, which writes them
    ''' by explicit name.
    ''' </summary>
    Private Sub ExtractEmbeddedDllsWithProgress(filepth As String)
        Dim resman As New ResourceManager(My.Resources.rs_dll_files.ResourceManager.BaseName, Me.GetType().Assembly)
        Dim dllEnum As IDictionaryEnumerator = resman.GetResourceSet(System.Globalization.CultureInfo.InvariantCulture, True, False).GetEnumerator()

        ProgressBar1.Maximum = 0
        While dllEnum.MoveNext()
            ProgressBar1.Maximum += 1
        End While

        ProgressBar1.Value = 0
        dllEnum.Reset()

        ' An error on one entry is shown and the loop continues. The Finally block advances the
        ' bar even when an entry is left through Continue While.
        While dllEnum.MoveNext()
            Try
                Dim resourceKey As String = dllEnum.Key.ToString()
                Label2.Text = $"Extracting: {resourceKey}"

                ' Get resource object instead of calling GetStream
                Dim resourceObj As Object = My.Resources.rs_dll_files.ResourceManager.GetObject(resourceKey)
                If resourceObj Is Nothing Then
                    ProgressBar1.Value += 1
                    Continue While
                End If

                If Not TypeOf resourceObj Is Byte() OrElse CreateFilesProcessor.IsExecutableImage(DirectCast(resourceObj, Byte())) Then
                    Continue While
                End If

                ' Handle storing as byte array
                Using ms As New MemoryStream(CType(resourceObj, Byte()))
                    ' The resource key becomes the file name, with underscores changed to dots and
                    ' ".dll" added, e.g. "Newtonsoft_Json" gives Newtonsoft.Json.dll.
                    Dim dllPath As String = Path.Combine(filepth, resourceKey.Replace("_", ".") & ".dll")

                    ' This one entry goes into the folder of the installed backup service's
                    ' executable when that service exists; otherwise it stays in the install
                    ' folder.
                    If resourceKey = "MaxTP" Then
                        ' Get the service path for MaxAutoBackup
                        Dim maxAutoBackupPath As String = GetServiceFilePath("MaxAutoBackup")
                        If Not String.IsNullOrEmpty(maxAutoBackupPath) Then
                            dllPath = Path.Combine(maxAutoBackupPath, resourceKey.Replace("_", ".") & ".dll")
                        End If
                    End If

                    ' An existing file must be unlocked, made writable and deleted before
                    ' rewriting. If the user cancels the unlock prompt, that entry is skipped and
                    ' the old file stays.
                    If File.Exists(dllPath) Then
                        If Not WaitForFileUnlock(dllPath) Then Continue While

                        Dim dllInfo = New FileInfo(dllPath)
                        dllInfo.IsReadOnly = False
                        File.Delete(dllPath)
                    End If

                    Using fw As New FileStream(dllPath, FileMode.Create, FileAccess.Write)
                        ms.WriteTo(fw)
                    End Using
                End Using

            Catch ex As Exception
                MsgBox($"❌ Error extracting [{dllEnum.Key}]: {ex.Message}{vbCrLf}Source: {ex.Source}{vbCrLf}{ex.StackTrace}", MsgBoxStyle.Critical)

            Finally
                ProgressBar1.Value += 1
            End Try
        End While

        ' The stored connection is rewritten only when a connection object exists, passing the new
        ' version and install folder with the remaining fields unchanged.
        If IsNothing(mycon.con) = False Then
            code.frm_conn.Update_Connection(mycon.con.Connectionname, mycon.con.servername, mycon.con.databasename, mycon.con.userid, mycon.con.password, code.frmcreatefiles.Application_Version, filepth, "RETA")
        End If

    End Sub

    ' ✅ Check if file is in use and allow retry
    Private Function WaitForFileUnlock(filePath As String, Optional retries As Integer = 3, Optional delayMs As Integer = 1000) As Boolean
        ' Each locked attempt asks Retry or Cancel and then sleeps delayMs. With the defaults that
        ' is up to 3 prompts with 1 second pauses, followed by one last lock check whose result is
        ' returned.
        For attempt As Integer = 1 To retries
            If Not IsFileLocked(filePath) Then
                Return True
            Else
                If MsgBox($"⚠ File is in use: {filePath}{vbCrLf}" &
                      $"Attempt.{vbCrLf}" &
                      "Please close the app using it and click Retry.",
                      MsgBoxStyle.RetryCancel Or MsgBoxStyle.Exclamation, "File In Use") = MsgBoxResult.Cancel Then

                    Return False ' User cancelled
                End If
                Threading.Thread.Sleep(delayMs)

            End If
        Next
        Return Not IsFileLocked(filePath)
    End Function

    ' ✅ Check if a file is being used by another process
    Private Function IsFileLocked(filePath As String) As Boolean
        Try
            ' An exclusive read-write open succeeds only if no other handle is open. IOException
            ' and UnauthorizedAccessException both count as locked; other exceptions reach the
            ' caller.
            Using stream As FileStream = File.Open(filePath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                ' If open is successful, not locked
            End Using
            Return False
        Catch ex As IOException
            Return True ' In use
        Catch ex As UnauthorizedAccessException
            Return True ' Access denied
        End Try
    End Function

    ''' <summary>
    ''' The target path is built from the filepth field, so CreateFiles must have set it first. With
    ''' overwrite True an existing file is deleted before the write. FileMode.Create also truncates
    ''' a file that is not deleted.
    ''' </summary>
    Public Sub ExtractFile(resourceData As Byte(), fileName As String, Optional overwrite As Boolean = True)
        Dim fullPath As String = Path.Combine(filepth, fileName)
        Try
            If overwrite = True Then
                If File.Exists(fullPath) Then
                    'Delete Extarct Files
                    File.Delete(fullPath)

                End If
            End If

            Using memStream As New MemoryStream(resourceData)

                Using fileStream As FileStream = New FileStream(fullPath, FileMode.Create, FileAccess.Write)
                    memStream.WriteTo(fileStream)
                End Using
            End Using
        Catch ex As Exception
            ' Write failures are logged to the console and passed on to the caller.
            Console.WriteLine($"❌ Failed to write {fileName}: {ex.Message}")
            ' Rethrowing lets CreateFiles see the failure, which stops the remaining steps and
            ' marks setup as failed.
            Throw
        End Try
    End Sub


    '=======// extract files from memory
    Private Sub ExtractEmbeddedFiles(filepth As String)

        ' Each call rethrows on failure, so a failed write here stops the list. The main
        ' executable is written again here, replacing the copy made earlier in CreateFiles.
        ExtractFile(My.Resources.rs_dll_files.PrisaVex, "PrisaVex.exe", True)
        ExtractFile(My.Resources.rs_dll_files.MaxCon, "MaxCon.exe", True)
        ExtractFile(My.Resources.rs_dll_files.Max_Backup_Devices, "Max_Backup_Devices.exe", True)
        ExtractFile(My.Resources.rs_dll_files.Max_Barcode_Printing, "Max_Barcode_Printing.exe", True)
        ExtractFile(My.Resources.rs_dll_files.Print_Jewelery_Barcode_Ver2, "Max_Jewllery_Print.exe", True)
        ExtractFile(My.Resources.rs_dll_files.MaxMaintainDatabase, "MaxMaintainDatabase.exe", True)
        ExtractFile(My.Resources.rs_dll_files.SolviLorService, "SolviLorService.exe", True)
        ExtractFile(My.Resources.rs_dll_files.FendaVexService, "FendaVexService.exe", True)
        ExtractFile(My.Resources.rs_dll_files.SolviLorPrintingService, "SolviLorPrintingService.exe", True)
        ExtractFile(My.Resources.rs_dll_files.SolveRel, "SolveRel.exe", True)
        ExtractFile(My.Resources.rs_dll_files.ObmeVik, "ObmeVik.exe", True)
        ExtractFile(My.Resources.rs_dll_files.SumatraPDF, "SumatraPDF.exe", True)
        ExtractFile(My.Resources.rs_dll_files.wkhtmltoimage, "wkhtmltoimage.exe", True)
        ExtractFile(My.Resources.rs_dll_files.wkhtmltopdf, "wkhtmltopdf.exe", True)
        ExtractFile(My.Resources.rs_dll_files.SolviLorMaxCloudService, "SolviLorMaxCloudService.exe", True)

        ' Use different resource property or method 
        Try
            ' The manifest resource name must match exactly, including its namespace prefix. The
            ' saved icon is the file that the uninstall entry's DisplayIcon points to, and an icon
            ' failure is only logged.
            Dim iconImage = EmbeddedImage("Setup_Wizard.Max Retailicon.ico")
            Dim iconPath As String = Path.Combine(filepth, "MaxRetail.ico")
            Using fw As New FileStream(iconPath, FileMode.Create, FileAccess.Write)
                iconImage.Save(fw)
            End Using
            iconImage.Dispose()
        Catch ex As Exception
            Console.WriteLine("❌ Failed to extract icon: " & ex.Message)
        End Try
    End Sub


    '=========================================================

    Public Function EmbeddedImage(ByVal Name As String) As Icon
        ' Builds an Icon from a manifest resource stream looked up by its full name.
        Return New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Name))
    End Function
    ''' <summary>
    ''' Finds the service by exact, case-sensitive name, reads its PathName through WMI, strips
    ''' quotes and returns the folder. For example "\"C:\Svc\b.exe\"" gives C:\Svc. Nothing is
    ''' returned when the service is missing or a lookup throws.
    ''' </summary>
    Public Function GetServiceFilePath(ByVal service_name As String) As String
        Try

            Dim arrSvcs As ServiceProcess.ServiceController() = ServiceProcess.ServiceController.GetServices()
            For Each arrSvc In arrSvcs

                If arrSvc.ServiceName = service_name Then

                    Dim svcObject As New Management.ManagementObject("Win32_Service.Name='" & arrSvc.ServiceName & "'")
                    svcObject.Get()
                    Dim svcPath As String = svcObject("PathName").ToString
                    svcPath = svcPath.Replace("""", "")
                    Return New IO.FileInfo(svcPath).DirectoryName
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Acts as a restart: a running or paused service is stopped first, then started, with up to 20
    ''' seconds allowed for each state change. Errors are shown, not thrown.
    ''' </summary>
    Public Sub StartService(ByVal service_name As String)
        Try
            Dim svc As New System.ServiceProcess.ServiceController(service_name)
            svc.Refresh()

            If svc.Status = ServiceProcess.ServiceControllerStatus.Running OrElse svc.Status = ServiceProcess.ServiceControllerStatus.Paused Then
                svc.Stop() ' Stop the service if it's running or paused
                svc.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(20))
            End If


            ' Start the service
            svc.Start()
            svc.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running, TimeSpan.FromSeconds(20))
        Catch ex As Exception
            MsgBox($"Error starting service '{service_name}': {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Returns a MemoryStream, not a byte array. It copies chunks until Read returns 0, and the
    ''' stream's Position is left at the end, so a caller must rewind it before reading.
    ''' </summary>
    Public Function StreamToByteArray(ByVal inputStream As IO.Stream) As IO.MemoryStream

        Dim downbuffer = New Byte(inputStream.Length) {}
        Dim s As New IO.MemoryStream

        Dim bytes As Integer = inputStream.Read(downbuffer, 0, downbuffer.Length)
        Do While bytes > 0
            s.Write(downbuffer, 0, bytes)
            bytes = inputStream.Read(downbuffer, 0, downbuffer.Length)
        Loop

        s.Flush()
        Return s
    End Function

    Private Sub Create_Login()

    End Sub


    ''' <summary>
    ''' Goes back to the server form and hides this one without closing it.
    ''' </summary>
    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        code.frmserver.Show()
        Me.Hide()

    End Sub
    ''' <summary>
    ''' Writes the Programs and Features entry under HKLM Uninstall, in a subkey named after the
    ''' display name. CreateSubKey opens the key if it already exists, so running again overwrites
    ''' the values. Opening the parent key for writing needs administrator rights; a failure is
    ''' shown and setup still finishes.
    ''' </summary>
    Private Sub Createinstaller()
        Try

            Dim locations As String = TextBox1.Text

            Dim displayName As String = "Max Retail Solution"
            ' An Application_Version that is Nothing is stored as an empty string by the IsNull
            ' helper.
            Dim displayVersion As String = mycon.IsNull(Application_Version, "")
            Dim displayIcon As String = locations & "\MaxRetail.ico"
            Dim publisher As String = "MaxRetail"
            Dim uninstallString As String = ""
            Dim uninstallPath As String = ""
            Dim installLocation As String = locations
            Dim setupLocation As String = TextBox1.Text
            Dim registryKey As Microsoft.Win32.RegistryKey
            registryKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall", True).CreateSubKey(displayName)

            registryKey.SetValue("DisplayName", displayName, Microsoft.Win32.RegistryValueKind.String)
            registryKey.SetValue("DisplayVersion", displayVersion, Microsoft.Win32.RegistryValueKind.String)
            registryKey.SetValue("DisplayIcon", displayIcon, Microsoft.Win32.RegistryValueKind.String)
            registryKey.SetValue("Publisher", publisher, Microsoft.Win32.RegistryValueKind.String)
            registryKey.SetValue("UninstallString", uninstallString, Microsoft.Win32.RegistryValueKind.String)
            registryKey.SetValue("UninstallPath", uninstallPath, Microsoft.Win32.RegistryValueKind.String)
            registryKey.SetValue("InstallLocation", installLocation, Microsoft.Win32.RegistryValueKind.String)
            registryKey.SetValue("SetupLocation", setupLocation, Microsoft.Win32.RegistryValueKind.String)


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


End Class
