' Prunes old backup files in one folder, keeping only the newest few that belong to a given
' database and company. ApplyRetention checks the folder, sets the keep count and runs
' CleanPattern once for .bak files and once for .zip files. CleanPattern lists the top-level
' files, filters them with BelongsToDevice, sorts them newest first and deletes everything past
' the keep count. A file that cannot be deleted is logged, and the loop moves on to the next file.
Imports System.IO

Public Class BackupRetentionService
    Public Sub ApplyRetention(folderPath As String, databaseName As String, companyName As String, maxFileCount As Integer)
        If String.IsNullOrWhiteSpace(folderPath) OrElse Not Directory.Exists(folderPath) Then Return
        ' A count of zero or less becomes 1, so the newest matching file of each pattern always
        ' survives.
        Dim keep = Math.Max(1, maxFileCount)
        ' Each extension is counted on its own, so with keep = 3 up to three .bak files and three
        ' .zip files remain.
        CleanPattern(folderPath, "*.bak", databaseName, companyName, keep)
        CleanPattern(folderPath, "*.zip", databaseName, companyName, keep)
    End Sub

    Private Sub CleanPattern(folderPath As String, pattern As String, databaseName As String, companyName As String, keep As Integer)
        Dim files = Directory.EnumerateFiles(folderPath, pattern, SearchOption.TopDirectoryOnly).
            Select(Function(f) New FileInfo(f)).
            Where(Function(fi) BelongsToDevice(fi.Name, databaseName, companyName)).
            OrderByDescending(Function(fi) fi.CreationTimeUtc).
            ThenByDescending(Function(fi) fi.LastWriteTimeUtc).
            ToList()

        If files.Count <= keep Then Return

        ' Example: five matching files with keep = 2 delete indices 2, 3 and 4, which are the
        ' three oldest.
        For i As Integer = keep To files.Count - 1
            Try
                files(i).Delete()
            Catch ex As Exception
                BackupLogger.Warning("Backup retention could not delete " & files(i).FullName & ": " & ex.Message)
            End Try
        Next
    End Sub

    Private Shared Function BelongsToDevice(fileName As String, databaseName As String, companyName As String) As Boolean
        Dim databasePart = BackupFileNameUtility.CleanFileName(If(databaseName, String.Empty)).ToUpperInvariant()
        Dim companyPart = BackupFileNameUtility.CleanFileName(If(companyName, String.Empty)).ToUpperInvariant()
        Dim baseName = BackupFileNameUtility.CleanFileName(Path.GetFileNameWithoutExtension(If(fileName, String.Empty))).ToUpperInvariant()

        ' With an empty database name no file matches, so nothing is deleted.
        If databasePart.Length = 0 Then Return False

        ' Names are compared after CleanFileName and upper-casing. A file matches when its
        ' base name starts with the company and database names joined by a space, or with the
        ' database name, followed by a space either way (as BuildBackupFilePath names them).
        If companyPart.Length > 0 Then
            Dim fullPrefix = companyPart & " " & databasePart & " "
            If baseName.StartsWith(fullPrefix, StringComparison.OrdinalIgnoreCase) Then Return True
        End If

        ' Example: company "Acme" and database "Sales" accept names starting "ACME SALES " or
        ' "SALES ", but not "SALESX 1".
        Return baseName.StartsWith(databasePart & " ", StringComparison.OrdinalIgnoreCase)
    End Function
End Class
