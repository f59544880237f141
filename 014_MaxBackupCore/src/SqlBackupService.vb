' Takes a full, copy-only SQL Server backup of one database to a .bak file and reports the outcome
' as a BackupOperationResult instead of throwing. BackupDatabaseAsync only moves the synchronous
' BackupDatabase onto the thread pool. BackupDatabase validates input, resolves the folder and
' file path, reports progress before and after a single BACKUP DATABASE command, and turns
' cancellation and errors into failed results.
Imports System.Data.SqlClient
Imports System.IO

Public Class SqlBackupService
    Public Function BackupDatabaseAsync(
        connectionInfo As SqlConnectionInfo,
        backupFolder As String,
        token As Threading.CancellationToken,
        Optional companyName As String = Nothing,
        Optional progress As IProgress(Of BackupProgressInfo) = Nothing
    ) As Task(Of BackupOperationResult)
        ' Passing the token to Task.Run means a token already canceled before the work starts
        ' yields a canceled task, not a Fail result; later cancellation is handled inside
        ' BackupDatabase.
        Return Task.Run(
            Function()
                Return BackupDatabase(connectionInfo, backupFolder, token, companyName, progress)
            End Function,
            token
        )
    End Function

    Public Function BackupDatabase(
        connectionInfo As SqlConnectionInfo,
        backupFolder As String,
        token As Threading.CancellationToken,
        Optional companyName As String = Nothing,
        Optional progress As IProgress(Of BackupProgressInfo) = Nothing
    ) As BackupOperationResult
        Try
            If connectionInfo Is Nothing Then
                Return BackupOperationResult.Fail("Connection details are required.")
            End If

            If String.IsNullOrWhiteSpace(connectionInfo.ServerName) Then
                Return BackupOperationResult.Fail("SQL Server name is required.")
            End If

            If String.IsNullOrWhiteSpace(connectionInfo.DatabaseName) Then
                Return BackupOperationResult.Fail("Database name is required.")
            End If

            ' A blank folder falls back to the application's base directory; otherwise surrounding
            ' spaces are trimmed, and the folder is created if missing.
            Dim normalizedBackupFolder As String =
                If(String.IsNullOrWhiteSpace(backupFolder),
                   AppDomain.CurrentDomain.BaseDirectory,
                   backupFolder.Trim())

            If Not Directory.Exists(normalizedBackupFolder) Then
                Directory.CreateDirectory(normalizedBackupFolder)
            End If

            Dim backupFilePath As String =
                BackupFileNameUtility.BuildBackupFilePath(
                    connectionInfo.DatabaseName,
                    normalizedBackupFolder,
                    companyName)

            Dim quotedDatabaseName As String =
                BackupFileNameUtility.QuoteSqlIdentifier(connectionInfo.DatabaseName)

            ' The file path goes in as a parameter, but the database name is spliced in already
            ' quoted. INIT overwrites any backup sets already in the file, and COPY_ONLY leaves
            ' the server's regular backup sequence untouched.
            Dim backupSql As String =
                "BACKUP DATABASE " & quotedDatabaseName &
                " TO DISK = @backupFile WITH INIT, COPY_ONLY, STATS = 5"

            If progress IsNot Nothing Then
                progress.Report(New BackupProgressInfo() With {
                    .Message = "Starting SQL backup..."
                })
            End If

            ' Cancellation is checked only here; once the connection opens, the backup runs to
            ' completion.
            token.ThrowIfCancellationRequested()

            ' The connection opens on master rather than on the database being backed up.
            Using sqlConnection As New SqlConnection(connectionInfo.ToConnectionString("master"))
                sqlConnection.Open()

                Using sqlCommand As New SqlCommand(backupSql, sqlConnection)
                    sqlCommand.CommandType = CommandType.Text
                    ' Zero removes the command timeout, since a large backup can run far longer
                    ' than the default.
                    sqlCommand.CommandTimeout = 0
                    sqlCommand.Parameters.Add("@backupFile", SqlDbType.NVarChar, 4000).Value = backupFilePath
                    sqlCommand.ExecuteNonQuery()
                End Using
            End Using

            If progress IsNot Nothing Then
                progress.Report(New BackupProgressInfo() With {
                    .Message = "SQL backup completed."
                })
            End If

            Return New BackupOperationResult() With {
                .Success = True,
                .Message = "Backup completed.",
                .BackupFilePath = backupFilePath
            }
        Catch ex As OperationCanceledException
            Return BackupOperationResult.Fail("Backup canceled.")
        Catch ex As Exception
            BackupLogger.Error("SqlBackupService.BackupDatabase", ex)
            Return BackupOperationResult.Fail(ex.Message)
        End Try
    End Function
End Class
