' Restores a SQL Server backup file into a named database over SQL authentication. Restore copies
' the backup to a uniquely named file, opens a connection to master, reads the server's data
' folder and the backup's logical file names, then runs one batch that creates the database if
' absent, forces single-user, restores with REPLACE, moving the files to <db>.mdf and
' <db>_log.ldf, and returns to multi-user. The helpers show their own message box and return
' Nothing on error, which Restore treats as failure. Once the copy exists, it is deleted on every
' exit from the inner Try.
Imports System.Data.SqlClient
Imports System.IO

Public NotInheritable Class DatabaseRestore
    ''' <summary>
    ''' The private constructor stops instances, so the class is used only through its shared
    ''' members.
    ''' </summary>
    Private Sub New()
    End Sub

    ' serverName: SQL instance hosting the target DB
    ' targetDb: the database to restore into
    ' bakSourcePath: the BAK file to restore from
    ' userID / userPassword: SQL auth for the target server
    Public Shared Function Restore(bakSourcePath As String, targetDb As String, serverName As String, userPassword As String, userID As String) As Boolean
        Try
            ' Only the path and database name are checked here; a bad server name or bad
            ' credentials surface later as a Nothing connection.
            If String.IsNullOrWhiteSpace(bakSourcePath) OrElse String.IsNullOrWhiteSpace(targetDb) Then Return False

            ' RESTORE FROM DISK is opened by the SQL Server service, so the copy's path is the one
            ' the server must be able to resolve.
            Dim tempBak = CopyBackupToTemp(bakSourcePath)
            If String.IsNullOrWhiteSpace(tempBak) Then Return False

            Try
                ' Connect to MASTER (not the DB we restore)
                Using cn = GetMasterConnection(serverName, userID, userPassword)
                    ' Returning here still runs the Finally below, so the temporary copy is
                    ' removed.
                    If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return False

                    ' Find the SQL data folder (works even if DB doesn't exist yet)
                    Dim dataFolder = GetSqlDataFolder(cn)
                    ' The helper has already shown a message on a query error, so this throw leads
                    ' to a second box from the inner Catch and a False result.
                    If String.IsNullOrWhiteSpace(dataFolder) Then Throw New Exception("Cannot determine SQL data folder")

                    ' Use logical names from the BAK (robust to renamed files)
                    Dim names = GetBackupLogicalNames(cn, tempBak)
                    If names Is Nothing Then Throw New Exception("Backup logical names not found")

                    ' Item1 comes from the first row of Type D and Item2 from the first row of
                    ' Type L.
                    Dim dataLogical = names.Item1  ' rows
                    Dim logLogical = names.Item2  ' log

                    ' Target file paths
                    Dim mdfPath = IO.Path.Combine(dataFolder, targetDb & ".mdf")
                    Dim ldfPath = IO.Path.Combine(dataFolder, targetDb & "_log.ldf")

                    ' ONE batch, executed in MASTER:
                    '  - create DB if missing
                    '  - set SINGLE_USER, RESTORE ... REPLACE ..., set MULTI_USER
                    ' The statements are built dynamically from the parameters and run with EXEC.
                    Dim sql = "USE master;
IF DB_ID(@db) IS NULL
BEGIN
    DECLARE @create NVARCHAR(MAX)='CREATE DATABASE ' + QUOTENAME(@db);
    EXEC (@create);
END;
DECLARE @dyn NVARCHAR(MAX) =
'ALTER DATABASE ' + QUOTENAME(@db) + ' SET SINGLE_USER WITH ROLLBACK IMMEDIATE;
RESTORE DATABASE ' + QUOTENAME(@db) + ' FROM DISK = N''' + REPLACE(@bak, '''', '''''') + '''
WITH REPLACE,
     MOVE N''' + REPLACE(@dlog, '''', '''''') + ''' TO N''' + REPLACE(@mdf, '''', '''''') + ''',
     MOVE N''' + REPLACE(@llog, '''', '''''') + ''' TO N''' + REPLACE(@ldf, '''', '''''') + ''',
     STATS = 5;
ALTER DATABASE ' + QUOTENAME(@db) + ' SET MULTI_USER;';
EXEC sp_executesql @dyn;"

                    Using restoreCmd As New SqlCommand(sql, cn)
                        restoreCmd.Parameters.AddWithValue("@db", targetDb)
                        restoreCmd.Parameters.AddWithValue("@bak", tempBak)
                        restoreCmd.Parameters.AddWithValue("@dlog", dataLogical)
                        restoreCmd.Parameters.AddWithValue("@llog", logLogical)
                        restoreCmd.Parameters.AddWithValue("@mdf", mdfPath)
                        restoreCmd.Parameters.AddWithValue("@ldf", ldfPath)
                        ' A value of zero removes the client timeout, so a long restore is not cut
                        ' off.
                        restoreCmd.CommandTimeout = 0
                        ' Any SQL error raises an exception that is caught by the inner Catch.
                        restoreCmd.ExecuteNonQuery()
                    End Using
                End Using

                Return True

            Catch ex As Exception
                MsgBox("DatabaseRestore.Restore: " & ex.Message, MsgBoxStyle.Critical, "DatabaseRestore.Restore")
                Return False
            Finally
                ' Delete errors are swallowed so that they cannot replace the return value already
                ' chosen.
                Try
                    If File.Exists(tempBak) Then File.Delete(tempBak)
                Catch
                End Try
            End Try

        Catch ex As Exception
            ' This catches errors raised before the inner Try, such as in the input checks or the
            ' copy step.
            MsgBox("DatabaseRestore.Restore: " & ex.Message, MsgBoxStyle.Critical, "DatabaseRestore.Restore")
            Return False
        End Try
    End Function

    ' ============== helpers (MASTER-only) ==============

    Private Shared Function GetMasterConnection(serverName As String, userID As String, userPassword As String) As SqlConnection
        Try
            ' The caller owns the returned open connection, and Restore disposes it through its
            ' Using block.
            Dim csb As New SqlConnectionStringBuilder()
            csb.DataSource = serverName
            csb.InitialCatalog = "master"
            csb.UserID = userID
            csb.Password = userPassword
            csb.MultipleActiveResultSets = True
            csb.ConnectTimeout = 15
            Dim cs = csb.ConnectionString
            Dim cn As New SqlConnection(cs)
            cn.Open()
            Return cn
        Catch ex As Exception
            MsgBox("DatabaseRestore.GetMasterConnection: " & ex.Message, MsgBoxStyle.Critical, "DatabaseRestore.GetMasterConnection")
            Return Nothing
        End Try
    End Function

    ' Returns the folder of the master data file (no trailing slash)
    Private Shared Function GetSqlDataFolder(cn As SqlConnection) As String
        Try
            ' The connection's catalog is master, so this finds master's primary data file, whose
            ' directory then holds the restored files.
            Using cmd As New SqlCommand("
SELECT TOP 1 physical_name
FROM sys.database_files
WHERE name = 'master' AND type_desc = 'ROWS';", cn)
                cmd.CommandTimeout = 0
                Dim physicalPath = Convert.ToString(cmd.ExecuteScalar())
                ' Convert.ToString turns a missing row (Nothing) into an empty string, which is
                ' returned as Nothing.
                If String.IsNullOrWhiteSpace(physicalPath) Then Return Nothing
                ' For example, C:\Data\master.mdf gives C:\Data.
                Return IO.Path.GetDirectoryName(physicalPath)
            End Using
        Catch ex As Exception
            MsgBox("DatabaseRestore.GetSqlDataFolder: " & ex.Message, MsgBoxStyle.Critical, "DatabaseRestore.GetSqlDataFolder")
            Return Nothing
        End Try
    End Function

    ' Returns (DataLogical, LogLogical)
    Private Shared Function GetBackupLogicalNames(cn As SqlConnection, bakPath As String) As Tuple(Of String, String)
        Try
            Dim dt As New DataTable()
            ' FILELISTONLY returns one row per file in the backup, with LogicalName and Type
            ' columns; D marks data and L marks log.
            Using cmd As New SqlCommand("RESTORE FILELISTONLY FROM DISK = @p", cn)
                cmd.Parameters.AddWithValue("@p", bakPath)
                cmd.CommandTimeout = 0
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using

            If dt.Rows.Count = 0 Then Return Nothing

            Dim dataName As String = Nothing
            Dim logName As String = Nothing

            For Each r As DataRow In dt.Rows
                Dim fileType = Convert.ToString(r("Type"))
                Dim logical = Convert.ToString(r("LogicalName"))

                ' Only the first D row and the first L row are kept; any further files get no MOVE
                ' clause in the batch.
                If String.Equals(fileType, "D", StringComparison.OrdinalIgnoreCase) AndAlso dataName Is Nothing Then
                    dataName = logical
                End If
                If String.Equals(fileType, "L", StringComparison.OrdinalIgnoreCase) AndAlso logName Is Nothing Then
                    logName = logical
                End If
            Next

            ' Both names are required because the restore batch has one MOVE clause for each.
            If String.IsNullOrWhiteSpace(dataName) OrElse String.IsNullOrWhiteSpace(logName) Then Return Nothing
            Return Tuple.Create(dataName, logName)

        Catch ex As Exception
            MsgBox("DatabaseRestore.GetBackupLogicalNames: " & ex.Message, MsgBoxStyle.Critical, "DatabaseRestore.GetBackupLogicalNames")
            Return Nothing
        End Try
    End Function

    Private Shared Function CopyBackupToTemp(src As String) As String
        Try
            Dim full = Path.GetFullPath(src)
            If Not File.Exists(full) Then Throw New FileNotFoundException("Backup file not found", full)

            ' The folder is a fixed subfolder of the common application data folder and is created
            ' on first use.
            Dim tempFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SolviLor", "Restore")
            If Not Directory.Exists(tempFolder) Then Directory.CreateDirectory(tempFolder)

            ' Format "N" gives 32 hex digits with no hyphens, so backup.bak becomes backup_<32
            ' hex>.bak, and repeated restores of the same file never share a name.
            Dim dest = Path.Combine(tempFolder, Path.GetFileNameWithoutExtension(full) & "_" & Guid.NewGuid().ToString("N") & Path.GetExtension(full))
            File.Copy(full, dest, True)
            Return dest

        Catch ex As Exception
            MsgBox("DatabaseRestore.CopyBackupToTemp: " & ex.Message, MsgBoxStyle.Critical, "DatabaseRestore.CopyBackupToTemp")
            Return Nothing
        End Try
    End Function

End Class
