' Each test instance creates its own temporary folder in its constructor and deletes it with its
' contents in Dispose, so tests never share files. MakeFiles gives files times one minute apart in
' argument order, making later arguments newer. Remaining lists the names in ordinal order so that
' comparisons are stable. The tests cover how BackupRetentionService.ApplyRetention picks files by
' company, database name and extension, and how BackupFileNameUtility builds file names and quotes
' identifiers and literals.
Imports System.IO
Imports Xunit

Public Class RetentionAndFileNameTests
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "MaxBackupTests_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

    ' Files are made oldest first, each with its own creation and write time.
    Private Sub MakeFiles(ParamArray names As String())
        ' The base time lies names.Length hours back, so every file ends in the past, one minute
        ' after the one before it.
        Dim baseTime = DateTime.UtcNow.AddHours(-names.Length)
        For i As Integer = 0 To names.Length - 1
            Dim filePath = Path.Combine(folder, names(i))
            File.WriteAllText(filePath, names(i))
            File.SetCreationTimeUtc(filePath, baseTime.AddMinutes(i))
            File.SetLastWriteTimeUtc(filePath, baseTime.AddMinutes(i))
        Next
    End Sub

    Private Function Remaining() As String()
        Return Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray()
    End Function

    <Fact>
    Public Sub ApplyRetention_KeepsTheNewestFilesOfTheDatabasePerExtension()
        MakeFiles("Shop Sales 1.bak", "Sales 2.bak", "Shop Sales 3.bak", "Shop Sales 4.bak",
                  "Shop Sales 1.zip", "Shop Sales 2.zip", "Other 1.bak", "Shop Sales 5.txt")

        Call New BackupRetentionService().ApplyRetention(folder, "Sales", "Shop", 2)

        ' Traced: of the three "Shop Sales" .bak files the oldest, 1, goes and 3 and 4 stay;
        ' "Sales 2.bak" lacks the company part, the two .zip files fit the count, and the other
        ' files do not match.
        Assert.Equal({"Other 1.bak", "Shop Sales 1.zip", "Shop Sales 2.zip", "Shop Sales 3.bak", "Shop Sales 4.bak", "Shop Sales 5.txt"}, Remaining())
    End Sub

    <Fact>
    Public Sub ApplyRetention_LeavesTheFilesOfADatabaseWhoseNameStartsWithItsOwn()
        MakeFiles("Shop ait_erp 1.bak", "Shop ait 1.bak", "Shop ait_erp 2.bak", "Shop ait 2.bak",
                  "Shop ait_erp 3.bak", "Shop ait 3.bak", "Shop ait_erp 4.bak")

        Call New BackupRetentionService().ApplyRetention(folder, "ait", "Shop", 2)

        ' "Shop ait 1.bak" is the oldest of three and is deleted; all four ait_erp files stay as
        ' another database's.
        Assert.Equal({"Shop ait 2.bak", "Shop ait 3.bak", "Shop ait_erp 1.bak", "Shop ait_erp 2.bak", "Shop ait_erp 3.bak", "Shop ait_erp 4.bak"}, Remaining())
    End Sub

    <Fact>
    Public Sub ApplyRetention_KeepsOneFileForACountBelowOneAndDeletesNothingWithoutADatabase()
        MakeFiles("Sales 1.bak", "Sales 2.bak", "Sales 3.bak")

        Call New BackupRetentionService().ApplyRetention(folder, "", "", 1)
        ' With an empty database name nothing is deleted.
        Assert.Equal(3, Remaining().Length)

        ' A count of 0 acts as 1, keeping only the newest file, Sales 3.
        Call New BackupRetentionService().ApplyRetention(folder, "Sales", "", 0)
        Assert.Equal({"Sales 3.bak"}, Remaining())
    End Sub

    <Fact>
    Public Sub BuildBackupFilePath_GivesACleanNameThatRetentionCountsAsTheDatabases()
        Dim built = BackupFileNameUtility.BuildBackupFilePath("Sales/2024", folder, "Shop: Main")

        Assert.Equal(folder, Path.GetDirectoryName(built))
        ' "/" and ":" become "_", followed by two digit groups of eight and six.
        Assert.Matches("^Shop_ Main Sales_2024 \d{8}_\d{6}\.bak$", Path.GetFileName(built))

        MakeFiles("Shop_ Main Sales_2024 old.bak", Path.GetFileName(built))
        ' The old file has the same cleaned prefix and was made first, so a count of 1 deletes it
        ' and keeps the built file.
        Call New BackupRetentionService().ApplyRetention(folder, "Sales/2024", "Shop: Main", 1)
        Assert.Equal({Path.GetFileName(built)}, Remaining())
    End Sub

    <Fact>
    Public Sub QuoteSql_DoublesTheClosingCharacter()
        ' "]" is doubled inside the brackets, and "'" is doubled inside N'...'.
        Assert.Equal("[Sales]]X]", BackupFileNameUtility.QuoteSqlIdentifier("Sales]X"))
        Assert.Equal("N'C:\O''Neil\a.bak'", BackupFileNameUtility.QuoteSqlLiteral("C:\O'Neil\a.bak"))
    End Sub
End Class
