' Restores a SQL Server database either from a .bak file or by attaching a single .mdf/.ldf pair,
' reporting the outcome as a BackupOperationResult. The Async methods only run the matching
' synchronous method on the thread pool. Both restore paths validate input and open one connection
' to master. They find the server's data folder from master's own data file and place the restored
' files there as <target>.mdf and <target>_log.ldf. Errors, including exceptions from
' ValidateConnection, are logged and turned into Fail results. Cancellation is observed only
' before the server-side work starts.
Imports System.Data.SqlClient
Imports System.IO

Public Class SqlRestoreService
    Public Function RestoreBakAsync(
        bakSourcePath As String,
        targetDb As String,
        connectionInfo As SqlConnectionInfo,
        token As Threading.CancellationToken,
        Optional progress As IProgress(Of BackupProgressInfo) = Nothing
    ) As Task(Of BackupOperationResult)
        ' As with the other wrapper, a token already canceled at start yields a canceled task
        ' instead of a Fail result.
        Return Task.Run(
            Function()
                Return RestoreBak(bakSourcePath, targetDb, connectionInfo, token, progress)
            End Function,
            token
        )
    End Function

    Public Function RestoreMdfLdfAsync(
        folderPath As String,
        targetDb As String,
        connectionInfo As SqlConnectionInfo,
        token As Threading.CancellationToken,
        Optional progress As IProgress(Of BackupProgressInfo) = Nothing
    ) As Task(Of BackupOperationResult)
        Return Task.Run(
            Function()
                Return RestoreMdfLdf(folderPath, targetDb, connectionInfo, token, progress)
            End Function,
            token
        )
    End Function

    Public Function RestoreBak(
        bakSourcePath As String,
        targetDb As String,
        connectionInfo As SqlConnectionInfo,
        token As Threading.CancellationToken,
        Optional progress As IProgress(Of BackupProgressInfo) = Nothing
    ) As BackupOperationResult
        ' Declared outside the Try so the Finally block can delete the working copy on every exit
        ' path, including a failure after the copy was made.
        Dim restoreWorkingCopyPath As String = Nothing

        Try
            ' A blank DatabaseName is accepted here, because targetDb names the database being
            ' restored.
            ValidateConnection(connectionInfo)

            If String.IsNullOrWhiteSpace(bakSourcePath) Then
                Return BackupOperationResult.Fail("Backup file is required.")
            End If

            If String.IsNullOrWhiteSpace(targetDb) Then
                Return BackupOperationResult.Fail("Target database is required.")
            End If

            ' The server reads this private copy, not the caller's file; CopyBackupToTemp decides
            ' its name.
            restoreWorkingCopyPath = CopyBackupToTemp(bakSourcePath)

            token.ThrowIfCancellationRequested()

            Using restoreConnection As New SqlConnection(connectionInfo.ToConnectionString("master"))
                restoreConnection.Open()

                Dim dataFolder As String = GetSqlDataFolder(restoreConnection)
                If String.IsNullOrWhiteSpace(dataFolder) Then
                    Throw New Exception("Cannot determine SQL data folder.")
                End If

                ' Reads the backup's logical file names on the same connection; the MOVE clauses
                ' below need them.
                Dim logicalNames = GetBackupLogicalNames(restoreConnection, restoreWorkingCopyPath)
                If logicalNames Is Nothing Then
                    Throw New Exception("Backup logical names not found.")
                End If

                ' For example, targetDb "Sales" with data folder D:\SqlData gives
                ' D:\SqlData\Sales.mdf and D:\SqlData\Sales_log.ldf, whatever the files inside the
                ' backup were called.
                Dim mdfPath As String = Path.Combine(dataFolder, targetDb & ".mdf")
                Dim ldfPath As String = Path.Combine(dataFolder, targetDb & "_log.ldf")
                Dim quotedTargetDb As String = BackupFileNameUtility.QuoteSqlIdentifier(targetDb)

                If progress IsNot Nothing Then
                    progress.Report(New BackupProgressInfo() With {
                        .Message = "Restoring database backup..."
                    })
                End If

                ' One batch does the whole restore. A missing target is first created empty so
                ' that the following ALTER DATABASE has something to act on; that CREATE runs
                ' through EXEC, with the quoted name nested inside a string literal. SINGLE_USER
                ' WITH ROLLBACK IMMEDIATE drops other sessions and rolls back their work. REPLACE
                ' lets the backup overwrite the existing database. MOVE relocates the logical data
                ' and log files to the paths above, and multi-user access is restored at the end.
                Dim restoreSql As String =
                    "USE master;" & vbLf &
                    "IF DB_ID(" & BackupFileNameUtility.QuoteSqlLiteral(targetDb) & ") IS NULL" & vbLf &
                    "BEGIN" & vbLf &
                    "    EXEC (" & BackupFileNameUtility.QuoteSqlLiteral("CREATE DATABASE " & quotedTargetDb) & ");" & vbLf &
                    "END;" & vbLf &
                    "ALTER DATABASE " & quotedTargetDb & " SET SINGLE_USER WITH ROLLBACK IMMEDIATE;" & vbLf &
                    "RESTORE DATABASE " & quotedTargetDb &
                    " FROM DISK = " & BackupFileNameUtility.QuoteSqlLiteral(restoreWorkingCopyPath) & vbLf &
                    "WITH REPLACE," & vbLf &
                    "     MOVE " & BackupFileNameUtility.QuoteSqlLiteral(logicalNames.Item1) &
                    " TO " & BackupFileNameUtility.QuoteSqlLiteral(mdfPath) & "," & vbLf &
                    "     MOVE " & BackupFileNameUtility.QuoteSqlLiteral(logicalNames.Item2) &
                    " TO " & BackupFileNameUtility.QuoteSqlLiteral(ldfPath) & "," & vbLf &
                    "     STATS = 5;" & vbLf &
                    "ALTER DATABASE " & quotedTargetDb & " SET MULTI_USER;"

                ExecuteNonQuery(restoreConnection, restoreSql)
            End Using

            Return BackupOperationResult.Ok("Restore completed.")
        Catch ex As OperationCanceledException
            ' Reached from ThrowIfCancellationRequested; the Finally block still deletes the
            ' working copy.
            Return BackupOperationResult.Fail("Restore canceled.")
        Catch ex As Exception
            BackupLogger.Error("SqlRestoreService.RestoreBak", ex)
            Return BackupOperationResult.Fail(ex.Message)
        Finally
            ' Cleanup errors are swallowed, so deleting the working copy can never replace the
            ' result already chosen.
            Try
                If Not String.IsNullOrWhiteSpace(restoreWorkingCopyPath) AndAlso File.Exists(restoreWorkingCopyPath) Then
                    File.Delete(restoreWorkingCopyPath)
                End If
            Catch
            End Try
        End Try
    End Function

    Public Function RestoreMdfLdf(
        folderPath As String,
        targetDb As String,
        connectionInfo As SqlConnectionInfo,
        token As Threading.CancellationToken,
        Optional progress As IProgress(Of BackupProgressInfo) = Nothing
    ) As BackupOperationResult
        Try
            ValidateConnection(connectionInfo)

            If String.IsNullOrWhiteSpace(folderPath) Then
                Return BackupOperationResult.Fail("Folder path is required.")
            End If

            If String.IsNullOrWhiteSpace(targetDb) Then
                Return BackupOperationResult.Fail("Target database is required.")
            End If

            If Not Directory.Exists(folderPath) Then
                Return BackupOperationResult.Fail("Folder not found: " & folderPath)
            End If

            ' Only the top level of the folder is searched, and exactly one file of each kind must
            ' be present. For example, two .mdf files fail before any server work. The source file
            ' names do not matter, because each file is copied to a target-named path.
            Dim mdfFiles As String() = Directory.GetFiles(folderPath, "*.mdf", SearchOption.TopDirectoryOnly)
            Dim ldfFiles As String() = Directory.GetFiles(folderPath, "*.ldf", SearchOption.TopDirectoryOnly)

            If mdfFiles.Length = 0 Then
                Return BackupOperationResult.Fail("No MDF file found in selected folder.")
            End If

            If ldfFiles.Length = 0 Then
                Return BackupOperationResult.Fail("No LDF file found in selected folder.")
            End If

            If mdfFiles.Length > 1 Then
                Return BackupOperationResult.Fail("More than one MDF file found.")
            End If

            If ldfFiles.Length > 1 Then
                Return BackupOperationResult.Fail("More than one LDF file found.")
            End If

            ' Connecting to master rather than the target lets that database be detached while
            ' this connection stays open.
            Using restoreConnection As New SqlConnection(connectionInfo.ToConnectionString("master"))
                restoreConnection.Open()

                Dim dataFolder As String = GetSqlDataFolder(restoreConnection)
                If String.IsNullOrWhiteSpace(dataFolder) Then
                    Throw New Exception("Cannot determine SQL data folder.")
                End If

                Dim mdfPath As String = Path.Combine(dataFolder, targetDb & ".mdf")
                Dim ldfPath As String = Path.Combine(dataFolder, targetDb & "_log.ldf")
                Dim quotedTargetDb As String = BackupFileNameUtility.QuoteSqlIdentifier(targetDb)

                If progress IsNot Nothing Then
                    progress.Report(New BackupProgressInfo() With {
                        .Message = "Preparing MDF/LDF restore..."
                    })
                End If

                ' This is the last cancellation check; from the detach onward, the steps either
                ' run to the end or fail.
                token.ThrowIfCancellationRequested()

                ' Detaches an existing database of that name so the server releases its files; if
                ' none exists, the batch does nothing.
                Dim detachSql As String =
                    "USE master;" & vbLf &
                    "IF DB_ID(" & BackupFileNameUtility.QuoteSqlLiteral(targetDb) & ") IS NOT NULL" & vbLf &
                    "BEGIN" & vbLf &
                    "    ALTER DATABASE " & quotedTargetDb & " SET SINGLE_USER WITH ROLLBACK IMMEDIATE;" & vbLf &
                    "    EXEC sp_detach_db @dbname = " & BackupFileNameUtility.QuoteSqlLiteral(targetDb) & ";" & vbLf &
                    "END;"

                ExecuteNonQuery(restoreConnection, detachSql)

                ' Built before the file swap because the rollback path reuses it to re-attach the
                ' old files.
                Dim attachSql As String =
                    "CREATE DATABASE " & quotedTargetDb & " ON" & vbLf &
                    "(FILENAME = " & BackupFileNameUtility.QuoteSqlLiteral(mdfPath) & ")," & vbLf &
                    "(FILENAME = " & BackupFileNameUtility.QuoteSqlLiteral(ldfPath) & ")" & vbLf &
                    "FOR ATTACH;" & vbLf &
                    "ALTER DATABASE " & quotedTargetDb & " SET MULTI_USER;"

                ' The random suffix keeps set-aside files from clashing with leftovers of earlier
                ' runs; for example, Sales.mdf becomes Sales.mdf.<32 hex digits>.old.
                Dim asideSuffix As String = "." & Guid.NewGuid().ToString("N") & ".old"
                Dim mdfAsidePath As String = Nothing
                Dim ldfAsidePath As String = Nothing

                Try
                    ' This must follow the detach, because the server holds the files open while the
                    ' database is attached. The old files are moved aside so they can be put back.
                    If File.Exists(mdfPath) Then
                        File.Move(mdfPath, mdfPath & asideSuffix)
                        mdfAsidePath = mdfPath & asideSuffix
                    End If
                    If File.Exists(ldfPath) Then
                        File.Move(ldfPath, ldfPath & asideSuffix)
                        ldfAsidePath = ldfPath & asideSuffix
                    End If

                    ' Overwrite is allowed, though the moves above have cleared both destinations
                    ' whenever old files existed.
                    File.Copy(mdfFiles(0), mdfPath, True)
                    File.Copy(ldfFiles(0), ldfPath, True)

                    If progress IsNot Nothing Then
                        progress.Report(New BackupProgressInfo() With {
                            .Message = "Attaching restored database..."
                        })
                    End If

                    ExecuteNonQuery(restoreConnection, attachSql)
                Catch ex As Exception
                    Try
                        If mdfAsidePath IsNot Nothing Then
                            If File.Exists(mdfPath) Then File.Delete(mdfPath)
                            File.Move(mdfAsidePath, mdfPath)
                        End If
                        If ldfAsidePath IsNot Nothing Then
                            If File.Exists(ldfPath) Then File.Delete(ldfPath)
                            File.Move(ldfAsidePath, ldfPath)
                        End If
                        If mdfAsidePath IsNot Nothing Then
                            ExecuteNonQuery(restoreConnection, attachSql)
                        End If
                    Catch rollbackEx As Exception
                        BackupLogger.Error("SqlRestoreService.RestoreMdfLdf", rollbackEx)
                    End Try
                    Throw
                End Try

                ' Reached only after a successful attach, so the set-aside originals are no longer
                ' needed; failing to delete them does not fail the restore.
                Try
                    If mdfAsidePath IsNot Nothing AndAlso File.Exists(mdfAsidePath) Then File.Delete(mdfAsidePath)
                    If ldfAsidePath IsNot Nothing AndAlso File.Exists(ldfAsidePath) Then File.Delete(ldfAsidePath)
                Catch
                End Try
            End Using

            Return BackupOperationResult.Ok("Restore completed.")
        Catch ex As OperationCanceledException
            Return BackupOperationResult.Fail("Restore canceled.")
        Catch ex As Exception
            BackupLogger.Error("SqlRestoreService.RestoreMdfLdf", ex)
            Return BackupOperationResult.Fail(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Throws rather than returning a result, so both restore methods rely on their general Catch
    ''' to report these errors.
    ''' </summary>
    Private Shared Sub ValidateConnection(connectionInfo As SqlConnectionInfo)
        If connectionInfo Is Nothing Then
            Throw New ArgumentNullException(NameOf(connectionInfo))
        End If

        If String.IsNullOrWhiteSpace(connectionInfo.ServerName) Then
            Throw New ArgumentException("SQL Server name is required.")
        End If
    End Sub

    ''' <summary>
    ''' Runs in master, the connection's initial catalog, so sys.database_files lists master's own
    ''' files, and the directory of its data file is used. For example, D:\SqlData\master.mdf gives
    ''' D:\SqlData. Returns Nothing if no such row exists.
    ''' </summary>
    Private Shared Function GetSqlDataFolder(cn As SqlConnection) As String
        Using cmd As New SqlCommand(
            vbLf &
            "SELECT TOP 1 physical_name" & vbLf &
            "FROM sys.database_files" & vbLf &
            "WHERE name = 'master' AND type_desc = 'ROWS';",
            cn)

            cmd.CommandTimeout = 0
            Dim s As String = Convert.ToString(cmd.ExecuteScalar())

            If String.IsNullOrWhiteSpace(s) Then Return Nothing
            Return Path.GetDirectoryName(s)
        End Using
    End Function

    ''' <summary>
    ''' Returns the first data ('D') and first log ('L') logical names listed by RESTORE
    ''' FILELISTONLY and ignores other file types. It returns Nothing when the backup lists no files
    ''' or lacks either kind, and RestoreBak then throws.
    ''' </summary>
    Private Shared Function GetBackupLogicalNames(cn As SqlConnection, bakPath As String) As Tuple(Of String, String)
        Dim dt As New DataTable()
        Dim sql As String = "RESTORE FILELISTONLY FROM DISK = " & BackupFileNameUtility.QuoteSqlLiteral(bakPath)

        Using cmd As New SqlCommand(sql, cn)
            cmd.CommandTimeout = 0
            Using da As New SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using

        If dt.Rows.Count = 0 Then Return Nothing

        Dim dataName As String = Nothing
        Dim logName As String = Nothing

        For Each r As DataRow In dt.Rows
            ' Convert.ToString turns DBNull into an empty string, so a row without a type matches
            ' neither kind.
            Dim t As String = Convert.ToString(r("Type"))
            Dim ln As String = Convert.ToString(r("LogicalName"))

            If String.Equals(t, "D", StringComparison.OrdinalIgnoreCase) AndAlso dataName Is Nothing Then
                dataName = ln
            End If

            If String.Equals(t, "L", StringComparison.OrdinalIgnoreCase) AndAlso logName Is Nothing Then
                logName = ln
            End If
        Next

        If String.IsNullOrWhiteSpace(dataName) OrElse String.IsNullOrWhiteSpace(logName) Then Return Nothing

        Return Tuple.Create(dataName, logName)
    End Function

    ''' <summary>
    ''' Copies the backup into a folder under the machine-wide application data folder, adding a
    ''' GUID to the name; for example, Sales.bak becomes Sales_&lt;32 hex digits&gt;.bak. Concurrent
    ''' restores of the same file therefore never share a copy. A missing source throws
    ''' FileNotFoundException with the full path.
    ''' </summary>
    Private Shared Function CopyBackupToTemp(ByVal src As String) As String
        Dim full As String = Path.GetFullPath(src)
        If Not File.Exists(full) Then Throw New FileNotFoundException("Backup file not found.", full)

        Dim tempFolder As String = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
            "SolviLor",
            "Restore")

        If Not Directory.Exists(tempFolder) Then Directory.CreateDirectory(tempFolder)

        Dim copyPath As String = Path.Combine(
            tempFolder,
            Path.GetFileNameWithoutExtension(full) & "_" & Guid.NewGuid().ToString("N") & Path.GetExtension(full))

        File.Copy(full, copyPath, True)

        Return copyPath
    End Function

    ''' <summary>
    ''' Runs a batch with no command timeout, since restores, detaches and attaches can take
    ''' arbitrarily long.
    ''' </summary>
    Private Shared Sub ExecuteNonQuery(cn As SqlConnection, sql As String)
        Using cmd As New SqlCommand(sql, cn)
            cmd.CommandTimeout = 0
            cmd.ExecuteNonQuery()
        End Using
    End Sub
End Class
