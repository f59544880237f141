Imports System.IO

Namespace MaxBackup.Core
    ''' <summary>
    ''' Backup file names and the quoting of names spliced into backup and restore SQL.
    ''' </summary>
    Public NotInheritable Class BackupFileNameUtility
        ' The characters Windows refuses in a file name, the same on every platform so that names
        ' built here match the ones retention looks for.
        Private Shared ReadOnly InvalidChars As Char() = ("""<>|:*?\/" & New String(Enumerable.Range(0, 32).Select(Function(i) ChrW(i)).ToArray())).ToCharArray()

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Replaces each character a file name cannot hold with "_" and trims the ends;
        ''' "Shop: Main" gives "Shop_ Main".
        ''' </summary>
        Public Shared Function CleanFileName(name As String) As String
            Dim chars = If(name, String.Empty).ToCharArray()
            For i As Integer = 0 To chars.Length - 1
                If Array.IndexOf(InvalidChars, chars(i)) >= 0 Then chars(i) = "_"c
            Next
            Return New String(chars).Trim()
        End Function

        ''' <summary>
        ''' "&lt;company&gt; &lt;database&gt; yyyyMMdd_HHmmss.bak" in the folder, or
        ''' "&lt;database&gt; yyyyMMdd_HHmmss.bak" without a company: the prefixes that
        ''' BackupRetentionService counts as this database's files.
        ''' </summary>
        Public Shared Function BuildBackupFilePath(databaseName As String, folder As String, companyName As String) As String
            Dim prefix = (CleanFileName(companyName) & " " & CleanFileName(databaseName)).Trim()
            Return Path.Combine(folder, prefix & " " & DateTime.Now.ToString("yyyyMMdd_HHmmss") & ".bak")
        End Function

        ''' <summary>
        ''' A bracketed identifier; a "]" inside is doubled, so "a]b" gives "[a]]b]".
        ''' </summary>
        Public Shared Function QuoteSqlIdentifier(name As String) As String
            Return "[" & If(name, String.Empty).Replace("]", "]]") & "]"
        End Function

        ''' <summary>
        ''' A Unicode string literal; a "'" inside is doubled, so "O'Neil" gives "N'O''Neil'".
        ''' </summary>
        Public Shared Function QuoteSqlLiteral(value As String) As String
            Return "N'" & If(value, String.Empty).Replace("'", "''") & "'"
        End Function
    End Class
End Namespace
