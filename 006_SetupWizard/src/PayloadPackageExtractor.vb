' Installs a deployment payload by reading a JSON manifest and a ZIP from the embedded payload
' folder, checking each listed entry, then writing it under the install path. Extract loads and
' checks the manifest. ValidateArchive then opens the ZIP to check each entry's size and SHA-256
' and returns only the entries that passed. A second pass over the ZIP writes those entries out,
' reporting progress per file. Ordinary entries are written through a temp file and a rename,
' while entries marked as nested archives are unpacked into the install folder. Failures on
' required entries throw, and failures on optional ones become warnings in the result.
Imports System.IO
Imports System.IO.Compression
Imports System.Management
Imports System.Runtime.Serialization.Json
Imports System.Security.Cryptography
Imports System.ServiceProcess
Imports System.Threading

Public NotInheritable Class PayloadPackageExtractor
    Private Const PayloadZipFileName As String = "MaxRetailPayload.zip"
    Private Const PayloadManifestFileName As String = "payload.manifest.json"
    ''' <summary>
    ''' InstallTarget value that sends a file to the folder of a Windows service's executable
    ''' instead of the install path.
    ''' </summary>
    Private Const MaxAutoBackupServiceTarget As String = "maxAutoBackupServicePath"
    ''' <summary>
    ''' FileType value marking an entry as a ZIP to be unpacked rather than written as a single
    ''' file.
    ''' </summary>
    Private Const CprArchiveType As String = "cprArchive"

    ''' <summary>
    ''' The class has only shared members, so it is never instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns the number of entries written, any warnings and the application path;
    ''' progressCallback may be Nothing. The ZIP is opened twice, once to validate and once to
    ''' extract, so totalSteps counts only entries that passed validation. Example: a manifest with
    ''' 5 files where one optional file fails its hash gives totalSteps 4 and one warning.
    ''' </summary>
    Public Shared Function Extract(installPath As String,
                                   progressCallback As Action(Of CreateFilesProgressInfo)) As PayloadPackageExtractResult
        If String.IsNullOrWhiteSpace(installPath) Then
            Throw New ArgumentException("installPath is required.", "installPath")
        End If

        Dim payloadFolder = EmbeddedSetupPackageStore.GetPayloadFolder()
        Dim zipPath = Path.Combine(payloadFolder, PayloadZipFileName)
        Dim manifestPath = Path.Combine(payloadFolder, PayloadManifestFileName)

        If Not File.Exists(zipPath) Then
            Throw New FileNotFoundException("Embedded deployment payload ZIP was not extracted.", zipPath)
        End If
        If Not File.Exists(manifestPath) Then
            Throw New FileNotFoundException("Embedded deployment payload manifest was not extracted.", manifestPath)
        End If

        Dim manifest = LoadManifest(manifestPath)
        ValidateManifest(manifest)

        Dim result As New PayloadPackageExtractResult()
        Dim files = ValidateArchive(zipPath, manifest, result.Warnings)

        Dim totalSteps = files.Count
        Dim currentStep = 0

        Using archive = ZipFile.OpenRead(zipPath)
            For Each payloadFile In files
                currentStep += 1
                Report(progressCallback, "Extracting payload: " & payloadFile.Target, currentStep, totalSteps)

                ' The entry is looked up again because this is a second opened archive; a required
                ' entry missing here means the ZIP changed between the two passes.
                Dim entry = FindEntry(archive, payloadFile.Source)
                If entry Is Nothing Then
                    If payloadFile.Required Then
                        Throw New ApplicationException("Validated payload entry disappeared: " & payloadFile.Source)
                    End If
                    result.Warnings.Add("Optional payload entry disappeared: " & payloadFile.Source)
                    Continue For
                End If

                If IsCprArchive(payloadFile) Then
                    ' Nested archives are unpacked straight into installPath; their Target and
                    ' InstallTarget are not used.
                    ExtractNestedZipEntry(entry, installPath)
                Else
                    Dim targetPath = ResolveTargetPath(installPath, payloadFile)
                    WriteEntryAtomically(entry, targetPath)
                End If
                ' Counts manifest entries, so a nested archive holding many files adds one.
                result.ExtractedCount += 1
            Next
        End Using

        ' Built from installPath whether or not that executable was among the extracted files.
        result.ApplicationPath = Path.Combine(installPath, "PrisaVex.exe")
        Return result
    End Function

    ''' <summary>
    ''' A failure on a required entry rethrows and aborts the whole install. A failure on an
    ''' optional entry, or on a Nothing entry, adds the exception message to warnings and leaves the
    ''' entry out. Manifest order is kept, which fixes the extraction order.
    ''' </summary>
    Private Shared Function ValidateArchive(zipPath As String,
                                            manifest As PayloadPackageManifest,
                                            warnings As List(Of String)) As List(Of PayloadPackageFile)
        Dim validFiles As New List(Of PayloadPackageFile)()

        Using archive = ZipFile.OpenRead(zipPath)
            For Each payloadFile In manifest.Files
                Try
                    ValidateManifestFile(payloadFile)

                    Dim entry = FindEntry(archive, payloadFile.Source)
                    If entry Is Nothing Then
                        Throw New ApplicationException("Payload ZIP is missing entry: " & payloadFile.Source)
                    End If

                    ' Compares the uncompressed length with the manifest size before doing the
                    ' costlier full hash.
                    If entry.Length <> payloadFile.Size Then
                        Throw New ApplicationException("Payload entry size mismatch: " & payloadFile.Source)
                    End If

                    Dim hash = ComputeSha256(entry)
                    ' Compared case-insensitively because ComputeSha256 yields lowercase hex while
                    ' the manifest may use either case.
                    If Not String.Equals(hash, payloadFile.Sha256, StringComparison.OrdinalIgnoreCase) Then
                        Throw New ApplicationException("Payload entry checksum mismatch: " & payloadFile.Source)
                    End If

                    validFiles.Add(payloadFile)
                Catch ex As Exception
                    If payloadFile IsNot Nothing AndAlso payloadFile.Required Then
                        Throw
                    End If
                    warnings.Add(ex.Message)
                End Try
            Next
        End Using

        Return validFiles
    End Function

    ''' <summary>
    ''' Rejects the manifest as a whole: only schema version 1 with at least one file is accepted,
    ''' otherwise nothing is extracted.
    ''' </summary>
    Private Shared Sub ValidateManifest(manifest As PayloadPackageManifest)
        If manifest Is Nothing Then
            Throw New ApplicationException("Deployment payload manifest is empty.")
        End If
        If manifest.SchemaVersion <> 1 Then
            Throw New ApplicationException("Unsupported deployment payload manifest schema version: " & manifest.SchemaVersion.ToString())
        End If
        If manifest.Files Is Nothing OrElse manifest.Files.Count = 0 Then
            Throw New ApplicationException("Deployment payload manifest has no files.")
        End If
    End Sub

    ''' <summary>
    ''' Runs inside ValidateArchive's Try, so a bad optional entry becomes a warning only. Size must
    ''' be positive, so zero-length files cannot be listed.
    ''' </summary>
    Private Shared Sub ValidateManifestFile(payloadFile As PayloadPackageFile)
        If payloadFile Is Nothing Then
            Throw New ApplicationException("Deployment payload manifest contains an empty file entry.")
        End If
        ValidateRelativeName(payloadFile.Source, "source")
        ValidateRelativeName(payloadFile.Target, "target")
        If payloadFile.Size <= 0L Then
            Throw New ApplicationException("Deployment payload file size is invalid: " & payloadFile.Source)
        End If
        If String.IsNullOrWhiteSpace(payloadFile.Sha256) Then
            Throw New ApplicationException("Deployment payload file checksum is missing: " & payloadFile.Source)
        End If
    End Sub

    ''' <summary>
    ''' Forward slashes become the platform separator so ZIP-style names split correctly. Empty
    ''' names, rooted names and names with any ".." segment are rejected. Example: "bin/../x.dll"
    ''' splits into "bin", "..", "x.dll" and throws.
    ''' </summary>
    Private Shared Sub ValidateRelativeName(value As String, label As String)
        Dim normalized = (If(value, String.Empty)).Trim().Replace("/"c, Path.DirectorySeparatorChar)
        If normalized.Length = 0 OrElse Path.IsPathRooted(normalized) Then
            Throw New ApplicationException("Deployment payload " & label & " path is invalid: " & value)
        End If

        Dim parts = normalized.Split(Path.DirectorySeparatorChar)
        For Each part In parts
            If part = ".." Then
                Throw New ApplicationException("Deployment payload " & label & " path cannot contain parent traversal: " & value)
            End If
        Next
    End Sub

    ''' <summary>
    ''' DataContractJsonSerializer maps the JSON onto PayloadPackageManifest; malformed JSON throws
    ''' from ReadObject before ValidateManifest runs.
    ''' </summary>
    Private Shared Function LoadManifest(manifestPath As String) As PayloadPackageManifest
        Using stream As New FileStream(manifestPath, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim serializer As New DataContractJsonSerializer(GetType(PayloadPackageManifest))
            Return DirectCast(serializer.ReadObject(stream), PayloadPackageManifest)
        End Using
    End Function

    ''' <summary>
    ''' Linear, case-insensitive match on FullName, so Source must include any folder path inside
    ''' the ZIP. Returns the first match, or Nothing when there is none.
    ''' </summary>
    Private Shared Function FindEntry(archive As ZipArchive, entryName As String) As ZipArchiveEntry
        For Each entry In archive.Entries
            If String.Equals(entry.FullName, entryName, StringComparison.OrdinalIgnoreCase) Then
                Return entry
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The root defaults to installPath. If InstallTarget names the service target and the
    ''' service's executable folder is found, that folder becomes the root; otherwise the file falls
    ''' back to installPath. The root gets exactly one trailing separator, so the prefix check
    ''' cannot accept a sibling such as "C:\App2" for the root "C:\App".
    ''' </summary>
    Private Shared Function ResolveTargetPath(installPath As String, payloadFile As PayloadPackageFile) As String
        Dim rootPath = installPath
        If String.Equals(payloadFile.InstallTarget, MaxAutoBackupServiceTarget, StringComparison.OrdinalIgnoreCase) Then
            Dim serviceRoot = GetServiceFilePath("MaxAutoBackup")
            If Not String.IsNullOrWhiteSpace(serviceRoot) Then
                rootPath = serviceRoot
            End If
        End If

        Dim normalizedRoot = Path.GetFullPath(rootPath).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim targetPath = Path.GetFullPath(Path.Combine(normalizedRoot, payloadFile.Target.Replace("/"c, Path.DirectorySeparatorChar)))
        ' GetFullPath has already resolved any "." or ".." segments, so this catches targets that
        ' would land outside the root.
        If Not targetPath.StartsWith(normalizedRoot, StringComparison.OrdinalIgnoreCase) Then
            Throw New ApplicationException("Deployment payload target escapes the install folder: " & payloadFile.Target)
        End If
        Return targetPath
    End Function

    ''' <summary>
    ''' Copies into a uniquely named temp file beside the target and then swaps it in, so a failed
    ''' copy never leaves a partial file at targetPath. On any failure the temp file is deleted,
    ''' ignoring errors there, and the original exception is rethrown.
    ''' </summary>
    Private Shared Sub WriteEntryAtomically(entry As ZipArchiveEntry, targetPath As String)
        Dim directoryPath = Path.GetDirectoryName(targetPath)
        If Not String.IsNullOrWhiteSpace(directoryPath) Then
            Directory.CreateDirectory(directoryPath)
        End If

        ' The "N" format gives 32 hex digits without dashes; CreateNew below throws rather than
        ' overwrite an existing file of that name.
        Dim tempPath = targetPath & ".tmp-" & Guid.NewGuid().ToString("N")

        Try
            Using input = entry.Open(), output = New FileStream(tempPath, FileMode.CreateNew, FileAccess.Write, FileShare.None)
                input.CopyTo(output)
            End Using

            ' File.Move fails when the destination exists, so the old file is deleted first, after
            ' clearing read-only, which would block the delete and read as a lock, and waiting for
            ' locks.
            If File.Exists(targetPath) Then
                Dim existing As New FileInfo(targetPath)
                existing.IsReadOnly = False
                EnsureFileUnlocked(targetPath)
                File.Delete(targetPath)
            End If

            ' The temp file sits in the target's folder, so the move is a rename within one
            ' directory.
            File.Move(tempPath, targetPath)
        Catch
            Try
                If File.Exists(tempPath) Then
                    File.Delete(tempPath)
                End If
            Catch
            End Try
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Copies the whole inner ZIP into memory and reads it from there, so memory use grows with the
    ''' size of the nested archive.
    ''' </summary>
    Private Shared Sub ExtractNestedZipEntry(entry As ZipArchiveEntry, targetFolder As String)
        If entry Is Nothing Then
            Throw New ArgumentNullException("entry")
        End If
        If String.IsNullOrWhiteSpace(targetFolder) Then
            Throw New ArgumentException("targetFolder is required.", "targetFolder")
        End If

        Directory.CreateDirectory(targetFolder)
        Dim normalizedRoot = Path.GetFullPath(targetFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar

        Using zipStream = entry.Open()
            Using memory As New MemoryStream()
                zipStream.CopyTo(memory)
                memory.Position = 0L

                Using nestedArchive As New ZipArchive(memory, ZipArchiveMode.Read)
                    For Each nestedEntry In nestedArchive.Entries
                        ' An entry with an empty Name is a directory record; WriteEntryAtomically
                        ' creates folders as the files inside them need them.
                        If String.IsNullOrEmpty(nestedEntry.Name) Then
                            Continue For
                        End If

                        Dim targetPath = Path.GetFullPath(Path.Combine(normalizedRoot, nestedEntry.FullName.Replace("/"c, Path.DirectorySeparatorChar)))
                        ' Same prefix rule as ResolveTargetPath. The first escaping entry throws,
                        ' and files already written from this archive stay in place.
                        If Not targetPath.StartsWith(normalizedRoot, StringComparison.OrdinalIgnoreCase) Then
                            Throw New ApplicationException("Nested CPR archive entry escapes the install folder: " & nestedEntry.FullName)
                        End If

                        WriteEntryAtomically(nestedEntry, targetPath)
                    Next
                End Using
            End Using
        End Using
    End Sub

    Private Shared Function IsCprArchive(payloadFile As PayloadPackageFile) As Boolean
        Return payloadFile IsNot Nothing AndAlso String.Equals(payloadFile.FileType, CprArchiveType, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Polls up to retries times, sleeping delayMs after each locked check, then checks once more.
    ''' With the defaults that is at most three 1000 ms sleeps, about 3 s, before an IOException.
    ''' </summary>
    Private Shared Sub EnsureFileUnlocked(filePath As String, Optional retries As Integer = 3, Optional delayMs As Integer = 1000)
        For attempt = 1 To retries
            If Not IsFileLocked(filePath) Then Exit Sub
            Thread.Sleep(delayMs)
        Next
        If IsFileLocked(filePath) Then
            Throw New IOException("File is locked: " & filePath)
        End If
    End Sub

    ''' <summary>
    ''' Detects a lock by opening for read-write with no sharing. Any IOException or access denial
    ''' counts as locked, so a file the process cannot write also reads as locked. Other exceptions
    ''' propagate.
    ''' </summary>
    Private Shared Function IsFileLocked(filePath As String) As Boolean
        Try
            Using New FileStream(filePath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            End Using
            Return False
        Catch ex As IOException
            Return True
        Catch ex As UnauthorizedAccessException
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Hashes the decompressed entry contents and returns lowercase hex, two characters per byte,
    ''' 64 in all.
    ''' </summary>
    Private Shared Function ComputeSha256(entry As ZipArchiveEntry) As String
        Using sha = SHA256.Create(), stream = entry.Open()
            Dim hash = sha.ComputeHash(stream)
            Dim builder As New System.Text.StringBuilder(hash.Length * 2)
            For Each value In hash
                builder.Append(value.ToString("x2"))
            Next
            Return builder.ToString()
        End Using
    End Function

    ''' <summary>
    ''' Matches ServiceName exactly and case-sensitively, tries WMI first and falls back to sc.exe.
    ''' Returns the folder of the service executable, or Nothing if the service is absent or both
    ''' lookups fail.
    ''' </summary>
    Private Shared Function GetServiceFilePath(serviceName As String) As String
        Dim services = ServiceController.GetServices()
        For Each sc In services
            If sc.ServiceName = serviceName Then
                Dim filePath = GetServiceFilePathFromWmi(sc.ServiceName)
                If Not String.IsNullOrWhiteSpace(filePath) Then
                    Return filePath
                End If

                filePath = GetServiceFilePathFromSc(sc.ServiceName)
                If Not String.IsNullOrWhiteSpace(filePath) Then
                    Return filePath
                End If
            End If
        Next

        Return Nothing
    End Function

    Private Shared Function GetServiceFilePathFromWmi(serviceName As String) As String
        Try
            ' Single quotes become spaces so the name cannot end the quoted WMI key early.
            Dim queryString = "Win32_Service.Name='" + serviceName.Replace("'"c, " "c) + "'"
            Using managementObj As New ManagementObject(queryString)
                managementObj.Get()
                Return GetDirectoryFromBinaryPath(Convert.ToString(managementObj("PathName")))
            End Using
        Catch ex As ManagementException
            Return Nothing
        Catch ex As UnauthorizedAccessException
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs "sc qc" for the service and scans its output for the BINARY_PATH_NAME line. A non-zero
    ''' exit code, any exception, or no such line yields Nothing.
    ''' </summary>
    Private Shared Function GetServiceFilePathFromSc(serviceName As String) As String
        Try
            Using scProcess As New Process()
                scProcess.StartInfo.FileName = "sc.exe"
                scProcess.StartInfo.Arguments = "qc " + QuoteArgument(serviceName)
                scProcess.StartInfo.UseShellExecute = False
                scProcess.StartInfo.CreateNoWindow = True
                scProcess.StartInfo.RedirectStandardOutput = True
                scProcess.StartInfo.RedirectStandardError = True
                scProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                scProcess.Start()

                ' Standard error is appended to the output, so a matching line there would also be
                ' used.
                Dim output = scProcess.StandardOutput.ReadToEnd()
                output += Environment.NewLine + scProcess.StandardError.ReadToEnd()
                scProcess.WaitForExit()

                If scProcess.ExitCode <> 0 Then
                    Return Nothing
                End If

                For Each line In output.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
                    ' Splits at the first colon only, so a value holding a drive letter, such as
                    ' "C:\x.exe", stays intact.
                    Dim separatorIndex = line.IndexOf(":"c)
                    If separatorIndex < 0 Then
                        Continue For
                    End If

                    If String.Equals(line.Substring(0, separatorIndex).Trim(), "BINARY_PATH_NAME", StringComparison.OrdinalIgnoreCase) Then
                        Return GetDirectoryFromBinaryPath(line.Substring(separatorIndex + 1))
                    End If
                Next
            End Using
        Catch ex As Exception
            Return Nothing
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Takes the executable from a service command line and returns its folder. A quoted form keeps
    ''' the text up to the closing quote; an unquoted form is cut after the first ".exe", dropping
    ''' any arguments. Example: "C:\Svc\a.exe -run" gives "C:\Svc\a.exe" and the folder "C:\Svc". An
    ''' unquoted path without ".exe" is used whole.
    ''' </summary>
    Private Shared Function GetDirectoryFromBinaryPath(pathName As String) As String
        If String.IsNullOrWhiteSpace(pathName) Then
            Return Nothing
        End If

        Dim executablePath = pathName.Trim()
        If executablePath.StartsWith("""", StringComparison.Ordinal) Then
            Dim closingQuoteIndex = executablePath.IndexOf(""""c, 1)
            ' A value above 1 excludes an empty pair of quotes. With no closing quote the string
            ' is kept, and the Trim below strips the leading quote.
            If closingQuoteIndex > 1 Then
                executablePath = executablePath.Substring(1, closingQuoteIndex - 1)
            End If
        Else
            Dim exeIndex = executablePath.IndexOf(".exe", StringComparison.OrdinalIgnoreCase)
            If exeIndex >= 0 Then
                executablePath = executablePath.Substring(0, exeIndex + 4)
            End If
        End If

        executablePath = executablePath.Trim().Trim(""""c)
        If String.IsNullOrWhiteSpace(executablePath) Then
            Return Nothing
        End If

        Return New FileInfo(executablePath).DirectoryName
    End Function

    ''' <summary>
    ''' Inner quotes become spaces and the whole value is wrapped in quotes, so the name stays a
    ''' single argument.
    ''' </summary>
    Private Shared Function QuoteArgument(value As String) As String
        If value Is Nothing Then
            value = String.Empty
        End If

        Return """" + value.Replace(""""c, " "c).Trim() + """"
    End Function

    ''' <summary>
    ''' Does nothing when there is no callback; otherwise builds a new progress object for each call
    ''' and invokes the callback synchronously on the extracting thread.
    ''' </summary>
    Private Shared Sub Report(progressCallback As Action(Of CreateFilesProgressInfo),
                              message As String,
                              currentStep As Integer,
                              totalSteps As Integer)
        If progressCallback Is Nothing Then
            Return
        End If

        Dim progress As New CreateFilesProgressInfo()
        progress.Message = message
        progress.CurrentStep = currentStep
        progress.TotalSteps = totalSteps
        progressCallback.Invoke(progress)
    End Sub
End Class
