' Saves serialized LabelTemplate snapshots as XML files in two folders under local application
' data: AutoRecovery for automatic saves, and Backups for manual snapshots and pre-save copies of
' template files. Each write builds a timestamped, sanitized file name and adds a numeric suffix
' if that name is taken. It then prunes the folder to its newest 80 or 120 XML files by last write
' time. ListSnapshots scans both folders, tries to deserialize each file to read its code and
' name, and returns the entries newest first; LoadTemplate and DeleteSnapshot act on one of those
' entries. Every folder accessor creates its folder on demand.
Imports System.Globalization
Imports System.IO
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Serialization

Namespace Services
    ''' <summary>
    ''' Versioned auto-recovery snapshots for the Barcode Label Designer.
    ''' Snapshots are XML files stored under %LOCALAPPDATA%\BarcodeTemplateSuite.
    ''' </summary>
    Public Class RecoverySnapshot
        ''' <summary>
        ''' Full path of the snapshot file; LoadTemplate and DeleteSnapshot use it directly.
        ''' </summary>
        Public Property FilePath As String = ""
        Public Property DisplayName As String = ""
        Public Property TemplateCode As String = ""
        Public Property TemplateName As String = ""
        ''' <summary>
        ''' Built from the snapshot's own file name with underscores turned into spaces, not from
        ''' the path of the template's file.
        ''' </summary>
        Public Property SourceFile As String = ""
        ''' <summary>
        ''' Holds the folder label "Auto save" or "Backup", not the kind prefix used in the file
        ''' name.
        ''' </summary>
        Public Property SnapshotKind As String = ""
        Public Property LastWriteTime As DateTime
        Public Property SizeBytes As Long
    End Class

    Public Module DesignerAutoRecovery
        Private Const ProductFolderName As String = "BarcodeTemplateSuite"
        Private Const AutoSaveFolderName As String = "AutoRecovery"
        Private Const BackupFolderName As String = "Backups"
        ''' <summary>
        ''' Per-folder limits that PruneOldSnapshots applies after each write.
        ''' </summary>
        Private Const MaxAutoSaveFiles As Integer = 80
        Private Const MaxBackupFiles As Integer = 120

        ''' <summary>
        ''' Creates the folder on every call; CreateDirectory does nothing when the folder already
        ''' exists.
        ''' </summary>
        Public Function RootFolder() As String
            Dim rootPath As String = Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                ProductFolderName)

            Directory.CreateDirectory(rootPath)
            Return rootPath
        End Function

        Public Function AutoSaveFolder() As String
            Return EnsureFolder(Path.Combine(RootFolder(), AutoSaveFolderName))
        End Function

        Public Function BackupFolder() As String
            Return EnsureFolder(Path.Combine(RootFolder(), BackupFolderName))
        End Function

        Public Function HasRecoverableSnapshots() As Boolean
            ' Goes through ListSnapshots, so every snapshot file is read and deserialized just to
            ' answer yes or no.
            Return ListSnapshots().Count > 0
        End Function

        Public Function SaveAutoSnapshot(template As LabelTemplate,
                                         serializer As XmlTemplateSerializer,
                                         sourceFileName As String) As String
            Dim snapshotPath As String = SaveSnapshot(template, serializer, sourceFileName, AutoSaveFolder(), "autosave")
            PruneOldSnapshots(AutoSaveFolder(), MaxAutoSaveFiles)
            Return snapshotPath
        End Function

        Public Function SaveManualSnapshot(template As LabelTemplate,
                                           serializer As XmlTemplateSerializer,
                                           sourceFileName As String,
                                           snapshotKind As String) As String
            ' A blank kind becomes "manual"; the kind is then sanitized and used as the file name
            ' prefix.
            Dim safeKind As String = If(String.IsNullOrWhiteSpace(snapshotKind), "manual", snapshotKind.Trim())
            Dim snapshotPath As String = SaveSnapshot(template, serializer, sourceFileName, BackupFolder(), safeKind)
            PruneOldSnapshots(BackupFolder(), MaxBackupFiles)
            Return snapshotPath
        End Function

        ''' <summary>
        ''' Creates a copy of an existing template file before it is overwritten.
        ''' This gives the user a recovery point before a normal Save or Save As.
        ''' </summary>
        Public Sub BackupExistingTemplateFile(fileName As String)
            If String.IsNullOrWhiteSpace(fileName) OrElse Not File.Exists(fileName) Then
                Return
            End If

            ' For example, a file named Shelf Tag.xml gives
            ' Shelf_Tag_<yyyyMMdd_HHmmss>_before-save.xml.
            Dim backupName As String = String.Format(
                CultureInfo.InvariantCulture,
                "{0}_{1:yyyyMMdd_HHmmss}_before-save.xml",
                SanitizeFileName(Path.GetFileNameWithoutExtension(fileName)),
                DateTime.Now)

            Dim backupPath As String = MakeUniquePath(Path.Combine(BackupFolder(), backupName))
            File.Copy(fileName, backupPath, False)
            ' File.Copy keeps the source's old write time. Stamping the copy with the current time
            ' makes pruning treat it as the newest file, so it is not deleted straight away.
            File.SetLastWriteTimeUtc(backupPath, DateTime.UtcNow)
            PruneOldSnapshots(BackupFolder(), MaxBackupFiles)
        End Sub

        Public Function ListSnapshots() As List(Of RecoverySnapshot)
            Dim result As New List(Of RecoverySnapshot)()
            AddSnapshotsFromFolder(result, AutoSaveFolder(), "Auto save")
            AddSnapshotsFromFolder(result, BackupFolder(), "Backup")
            ' Entries from both folders are merged and sorted by local last write time, newest
            ' first.
            Return result.OrderByDescending(Function(item) item.LastWriteTime).ToList()
        End Function

        Public Function LoadTemplate(snapshot As RecoverySnapshot,
                                     serializer As XmlTemplateSerializer) As LabelTemplate
            If snapshot Is Nothing Then
                Throw New ArgumentNullException(NameOf(snapshot))
            End If

            If serializer Is Nothing Then
                Throw New ArgumentNullException(NameOf(serializer))
            End If

            ' Reads FilePath as given, so a file that has been deleted meanwhile makes the read
            ' throw.
            Return serializer.Deserialize(File.ReadAllText(snapshot.FilePath))
        End Function

        Public Sub DeleteSnapshot(snapshot As RecoverySnapshot)
            If snapshot IsNot Nothing AndAlso
               Not String.IsNullOrWhiteSpace(snapshot.FilePath) AndAlso
               File.Exists(snapshot.FilePath) Then
                File.Delete(snapshot.FilePath)
            End If
        End Sub

        Public Sub OpenRecoveryFolder()
            Dim folder As String = RootFolder()
            Directory.CreateDirectory(folder)
            Process.Start(folder)
        End Sub

        Private Function SaveSnapshot(template As LabelTemplate,
                                      serializer As XmlTemplateSerializer,
                                      sourceFileName As String,
                                      folder As String,
                                      snapshotKind As String) As String
            If template Is Nothing Then
                Throw New ArgumentNullException(NameOf(template))
            End If

            If serializer Is Nothing Then
                Throw New ArgumentNullException(NameOf(serializer))
            End If

            Directory.CreateDirectory(folder)

            ' The template's trimmed code wins, then the source file name without its extension,
            ' then "Untitled".
            Dim templateCode As String = SafeTemplateCode(template, sourceFileName)
            Dim sourceName As String = "unsaved"
            If Not String.IsNullOrWhiteSpace(sourceFileName) Then
                sourceName = SanitizeFileName(Path.GetFileNameWithoutExtension(sourceFileName))
            End If

            ' For example, kind "autosave", code "LBL01" and source "C:\x\Shelf Tag.xml" give
            ' autosave_LBL01_Shelf_Tag_<yyyyMMdd_HHmmss>.xml; with no source file the middle part
            ' becomes LBL01_unsaved.
            Dim fileName As String = String.Format(
                CultureInfo.InvariantCulture,
                "{0}_{1}_{2:yyyyMMdd_HHmmss}.xml",
                SanitizeFileName(snapshotKind),
                SanitizeFileName(templateCode & "_" & sourceName),
                DateTime.Now)

            ' Two saves within the same second get names ending in _2, _3 and so on, instead of
            ' overwriting each other.
            Dim snapshotPath As String = MakeUniquePath(Path.Combine(folder, fileName))
            File.WriteAllText(snapshotPath, serializer.Serialize(template))
            Return snapshotPath
        End Function

        Private Sub AddSnapshotsFromFolder(items As List(Of RecoverySnapshot),
                                           folder As String,
                                           kind As String)
            If items Is Nothing OrElse String.IsNullOrWhiteSpace(folder) OrElse Not Directory.Exists(folder) Then
                Return
            End If

            Dim serializer As New XmlTemplateSerializer()
            For Each filePath As String In Directory.GetFiles(folder, "*.xml")
                Try
                    Dim info As New FileInfo(filePath)
                    Dim templateCode As String = ""
                    Dim templateName As String = ""
                    Dim template As LabelTemplate = Nothing

                    ' A file that cannot be deserialized is still listed, with an empty code and
                    ' name, so it can still be seen and deleted.
                    Try
                        template = serializer.Deserialize(File.ReadAllText(filePath))
                    Catch
                        template = Nothing
                    End Try

                    If template IsNot Nothing Then
                        templateCode = If(template.TemplateCode, "")
                        ' Uses TemplateNameEn unless it is blank, then falls back to
                        ' TemplateNameAr, then to "".
                        templateName = If(String.IsNullOrWhiteSpace(template.TemplateNameEn), If(template.TemplateNameAr, ""), template.TemplateNameEn)
                    End If

                    items.Add(New RecoverySnapshot() With {
                        .FilePath = filePath,
                        .DisplayName = Path.GetFileName(filePath),
                        .TemplateCode = templateCode,
                        .TemplateName = templateName,
                        .SourceFile = SourceFromFileName(filePath),
                        .SnapshotKind = kind,
                        .LastWriteTime = info.LastWriteTime,
                        .SizeBytes = info.Length
                    })
                Catch
                End Try
            Next
        End Sub

        Private Function SourceFromFileName(fileName As String) As String
            If String.IsNullOrWhiteSpace(fileName) Then
                Return ""
            End If

            Dim name As String = Path.GetFileNameWithoutExtension(fileName)
            If String.IsNullOrWhiteSpace(name) Then
                Return ""
            End If

            ' For example, autosave_LBL01_unsaved_<timestamp> becomes "autosave LBL01 unsaved
            ' <timestamp>" with the date and time parts split apart.
            Return name.Replace("_", " ")
        End Function

        Private Function SafeTemplateCode(template As LabelTemplate,
                                          sourceFileName As String) As String
            If template IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(template.TemplateCode) Then
                Return template.TemplateCode.Trim()
            End If

            If Not String.IsNullOrWhiteSpace(sourceFileName) Then
                Return Path.GetFileNameWithoutExtension(sourceFileName)
            End If

            Return "Untitled"
        End Function

        ''' <summary>
        ''' For example, if a.xml exists it tries a_2.xml, then a_3.xml, returning the first name
        ''' that does not exist.
        ''' </summary>
        Private Function MakeUniquePath(candidatePath As String) As String
            If String.IsNullOrWhiteSpace(candidatePath) OrElse Not File.Exists(candidatePath) Then
                Return candidatePath
            End If

            Dim folder As String = Path.GetDirectoryName(candidatePath)
            Dim baseName As String = Path.GetFileNameWithoutExtension(candidatePath)
            Dim extension As String = Path.GetExtension(candidatePath)
            Dim index As Integer = 2
            Dim result As String = Path.Combine(folder, baseName & "_" & index.ToString(CultureInfo.InvariantCulture) & extension)

            While File.Exists(result)
                index += 1
                result = Path.Combine(folder, baseName & "_" & index.ToString(CultureInfo.InvariantCulture) & extension)
            End While

            Return result
        End Function

        Private Function SanitizeFileName(value As String) As String
            ' A blank value becomes "template". Every invalid file name character and every space
            ' then turns into an underscore.
            Dim safe As String = If(String.IsNullOrWhiteSpace(value), "template", value.Trim())
            For Each invalid As Char In Path.GetInvalidFileNameChars()
                safe = safe.Replace(invalid, "_"c)
            Next

            safe = safe.Replace(" "c, "_"c)
            ' Replace works through the text without overlapping matches, so "a___b" first becomes
            ' "a__b"; the loop repeats until it reaches "a_b".
            While safe.Contains("__")
                safe = safe.Replace("__", "_")
            End While

            ' The 90-character cap applies to each sanitized piece on its own, so a full snapshot
            ' name can be longer.
            If safe.Length > 90 Then
                safe = safe.Substring(0, 90)
            End If

            Return safe
        End Function

        Private Function EnsureFolder(folder As String) As String
            Directory.CreateDirectory(folder)
            Return folder
        End Function

        Private Sub PruneOldSnapshots(folder As String, maxFiles As Integer)
            If String.IsNullOrWhiteSpace(folder) OrElse maxFiles <= 0 OrElse Not Directory.Exists(folder) Then
                Return
            End If

            ' Files are sorted by UTC write time, newest first; everything after the first
            ' maxFiles entries is deleted.
            Dim files = Directory.GetFiles(folder, "*.xml").
                Select(Function(filePath) New FileInfo(filePath)).
                OrderByDescending(Function(info) info.LastWriteTimeUtc).
                ToList()

            For Each oldFile In files.Skip(maxFiles)
                Try
                    ' A failed delete is ignored, and the file is tried again the next time the
                    ' folder is pruned.
                    oldFile.Delete()
                Catch
                End Try
            Next
        End Sub
    End Module
End Namespace
