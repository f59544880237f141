' Keeps Crystal Reports .rpt files as binary rows in a SQL Server table and moves them between
' disk and database. Each public method opens its own connection with GetConnection and returns
' early when that yields Nothing. Errors are caught and give back an empty, false, zero or partial
' result instead of throwing. Saving buffers a file in 128 KB chunks and upserts it keyed by file
' name. Extraction writes each row back under that stored name, so a saved file returns with the
' same name, while listing and deleting work from report_id or report_name without reading the
' binary column.
Option Strict On

Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Threading
Imports System.Threading.Tasks

''' <summary>
''' Store for Crystal Reports (.rpt) files in dbo.sys_crystal_reports:
'''   report_id, report_name, rpt_bytes, file_size, created_time, updated_time
'''
''' The list query reads only the catalogue columns; the binary content is read
''' only when the reports are extracted to a folder.
''' </summary>
Public NotInheritable Class CrystalReportStore

    ''' <summary>
    ''' The private constructor stops instances from being created, since every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns the catalogue only -- no BLOBs.
    ''' Columns: report_id, report_name, file_size, created_time, updated_time
    ''' </summary>
    Public Shared Async Function GetReportsAsync(
            Optional ct As CancellationToken = Nothing) As Task(Of DataTable)

        Dim dt As New DataTable()
        ' The invariant culture fixes how the table compares and formats values, whatever the
        ' caller's thread culture is.
        dt.Locale = System.Globalization.CultureInfo.InvariantCulture

        ' Any exception lands in the empty Catch, so the caller gets whatever was loaded so far,
        ' possibly an empty table.
        Try
            Using sqlConn As SqlConnection = GetConnection(60)
                ' With no connection the table comes back with no columns and no rows.
                If sqlConn Is Nothing Then Return dt

                Dim sql As String =
                    vbCrLf &
                    "SELECT report_id, report_name, file_size, created_time, updated_time" & vbCrLf &
                    "FROM dbo.sys_crystal_reports" & vbCrLf &
                    "ORDER BY report_name;"

                Using cmd As SqlCommand = New SqlCommand(sql, sqlConn)
                    cmd.CommandTimeout = 120
                    Using rdr As SqlDataReader = Await cmd.ExecuteReaderAsync(ct).ConfigureAwait(False)
                        ' Load builds the columns from the reader's schema, so the table holds
                        ' exactly the five selected columns in that order.
                        dt.Load(rdr)
                    End Using
                End Using
            End Using
        Catch
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Loads a .rpt file from disk and stores it in dbo.sys_crystal_reports
    ''' (full size, no truncation). The row is matched by file name and is
    ''' inserted or updated.
    ''' progress: optional 0-100 callback. Returns True on success.
    ''' </summary>
    Public Shared Async Function SaveRptFileAsync(
            fullPath As String,
            Optional progress As System.IProgress(Of Integer) = Nothing,
            Optional ct As CancellationToken = Nothing) As Task(Of Boolean)

        ' All three checks return False before any file handle or connection is opened.
        If String.IsNullOrWhiteSpace(fullPath) Then Return False
        If Not File.Exists(fullPath) Then Return False
        If Not String.Equals(
            Path.GetExtension(fullPath),
            ".rpt", StringComparison.OrdinalIgnoreCase) Then Return False

        ' Only the bare file name is kept, so files with the same name in different folders map to
        ' the same row and overwrite each other.
        Dim fileName As String = Path.GetFileName(fullPath)

        Dim fs As FileStream = Nothing
        Dim ms As MemoryStream = Nothing

        Try
            If progress Is Nothing Then
            Else
                progress.Report(0)
            End If

            ' The 131072-byte (128 KB) stream buffer matches the chunk size below, and
            ' FileShare.Read still lets other readers open the file.
            fs = New FileStream(
                     fullPath, FileMode.Open, FileAccess.Read,
                     FileShare.Read, 131072, useAsync:=True)

            Dim fileSize As Long = fs.Length
            ' An empty file is rejected, so no zero-length row is ever stored.
            If fileSize <= 0 Then Return False

            ' MemoryStream capacity is an Integer, so the Long length is clamped before CInt to
            ' avoid an overflow in the conversion.
            ms = New MemoryStream(CInt(Math.Min(fileSize, Integer.MaxValue)))
            ' VB array bounds are inclusive, so chunk(131071) holds 131072 bytes.
            Dim chunk(131071) As Byte
            Dim totalRead As Long = 0
            Dim bytesRead As Integer

            Do
                ct.ThrowIfCancellationRequested()
                bytesRead = Await fs.ReadAsync(chunk, 0, chunk.Length, ct).ConfigureAwait(False)
                If bytesRead > 0 Then
                    Await ms.WriteAsync(chunk, 0, bytesRead, ct).ConfigureAwait(False)
                    totalRead += bytesRead
                    ' read phase: 0..70%
                    Dim pct As Integer = CInt(Math.Truncate((CDec(totalRead) * 70D) / CDec(fileSize)))
                    ' The read phase maps onto 0 to 70 percent, computed in Decimal and truncated.
                    ' For a 300,000-byte file the chunks report 30, 61 and then 70.
                    If pct < 0 Then pct = 0
                    If pct > 70 Then pct = 70
                    If progress Is Nothing Then
                    Else
                        progress.Report(pct)
                    End If
                End If
            Loop While bytesRead > 0

            ' ToArray copies out exactly the bytes written, so the parameter carries no unused
            ' capacity.
            Dim buf() As Byte = ms.ToArray()

            If progress Is Nothing Then
            Else
                ' 75 marks the end of reading; no further report comes until the database write
                ' finishes at 100.
                progress.Report(75)
            End If

            Using sqlConn As SqlConnection = GetConnection(60)
                ' Returning here still passes through the Finally block, so both streams are
                ' released.
                If sqlConn Is Nothing Then Return False

                ' MERGE upserts by report_name; report_id is assigned by the table.
                Dim sql As String =
                    vbCrLf &
                    "MERGE dbo.sys_crystal_reports AS T" & vbCrLf &
                    "USING (SELECT @report_name AS report_name) AS S" & vbCrLf &
                    "ON (T.report_name = S.report_name)" & vbCrLf &
                    "WHEN MATCHED THEN" & vbCrLf &
                    "  UPDATE SET rpt_bytes=@rpt_bytes, file_size=@file_size, updated_time=GETDATE()" & vbCrLf &
                    "WHEN NOT MATCHED THEN" & vbCrLf &
                    "  INSERT (report_name, rpt_bytes, file_size) VALUES (@report_name, @rpt_bytes, @file_size);"

                Using cmd As SqlCommand = New SqlCommand(sql, sqlConn)
                    cmd.CommandTimeout = 120
                    cmd.Parameters.Add("@report_name", SqlDbType.NVarChar, 255).Value = fileName
                    ' A size of -1 declares varbinary(max), so the whole buffer is sent without
                    ' truncation.
                    cmd.Parameters.Add("@rpt_bytes", SqlDbType.VarBinary, -1).Value = buf
                    ' file_size records the bytes actually read into the buffer, not the length
                    ' reported when the file was opened.
                    cmd.Parameters.Add("@file_size", SqlDbType.BigInt).Value = CLng(buf.Length)
                    Await cmd.ExecuteNonQueryAsync(ct).ConfigureAwait(False)
                End Using
            End Using

            If progress Is Nothing Then
            Else
                progress.Report(100)
            End If

            Return True

        Catch
            ' Every failure, including cancellation raised by ThrowIfCancellationRequested or the
            ' async calls, is reported as False.
            Return False
        Finally
            ' The Finally block disposes both streams on every exit path, including the early
            ' Returns, and ignores errors while disposing.
            If fs IsNot Nothing Then
                Try
                    fs.Dispose()
                Catch
                End Try
            End If
            If ms IsNot Nothing Then
                Try
                    ms.Dispose()
                Catch
                End Try
            End If
        End Try
    End Function

    ''' <summary>
    ''' Extracts all .rpt BLOBs from dbo.sys_crystal_reports and writes
    ''' them as physical files to outputFolder.
    ''' Reads the rows one by one with a DataReader and writes each file
    ''' asynchronously. Returns the count of files successfully written.
    ''' progress: optional callback.
    ''' </summary>
    Public Shared Async Function ExtractAllToFolderAsync(
            outputFolder As String,
            Optional progress As System.IProgress(Of Integer) = Nothing,
            Optional ct As CancellationToken = Nothing) As Task(Of Integer)

        If String.IsNullOrWhiteSpace(outputFolder) Then Return 0

        Try
            ' CreateDirectory does nothing when the folder already exists; any failure here means
            ' nothing can be written, so 0 is returned.
            Directory.CreateDirectory(outputFolder)
        Catch
            Return 0
        End Try

        Dim savedCount As Integer = 0

        Try
            Using sqlConn As SqlConnection = GetConnection(60)
                If sqlConn Is Nothing Then Return 0

                Dim sql As String =
                    vbCrLf &
                    "SELECT report_name, rpt_bytes, file_size" & vbCrLf &
                    "FROM dbo.sys_crystal_reports" & vbCrLf &
                    "ORDER BY report_name;"

                ' The row count makes the progress a percentage of all reports.
                Dim totalCount As Integer = 0
                ' The count runs on the same connection before the reader opens, as a separate
                ' query, so it can differ from the rows actually read.
                Using countCmd As New SqlCommand("SELECT COUNT(*) FROM dbo.sys_crystal_reports;", sqlConn)
                    totalCount = CInt(Await countCmd.ExecuteScalarAsync(ct).ConfigureAwait(False))
                End Using

                Using cmd As SqlCommand = New SqlCommand(sql, sqlConn)
                    cmd.CommandTimeout = 120
                    Using rdr As SqlDataReader = Await cmd.ExecuteReaderAsync(ct).ConfigureAwait(False)
                        Dim processed As Integer = 0

                        While Await rdr.ReadAsync(ct).ConfigureAwait(False)
                            ct.ThrowIfCancellationRequested()

                            Dim reportName As String = rdr.GetString(0)
                            ' The stored report_name becomes the output file name inside
                            ' outputFolder.
                            Dim outPath As String = Path.Combine(outputFolder, reportName)

                            ' Clearing the attributes lets a read-only file be deleted. If
                            ' deletion still fails, FileMode.Create below either truncates the
                            ' file or throws.
                            If File.Exists(outPath) Then
                                Try
                                    File.SetAttributes(outPath, FileAttributes.Normal)
                                    File.Delete(outPath)
                                Catch
                                End Try
                            End If

                            ' The whole BLOB is read into memory per row and then written in one
                            ' call.
                            Dim buf() As Byte = CType(rdr("rpt_bytes"), Byte())

                            Using fs As New FileStream(
                                      outPath, FileMode.Create, FileAccess.Write,
                                      FileShare.Read, 131072, useAsync:=True)
                                Await fs.WriteAsync(buf, 0, buf.Length, ct).ConfigureAwait(False)
                            End Using

                            ' Both counters rise only after the write completes, so a failed write
                            ' is never counted.
                            savedCount += 1
                            processed += 1
                            If progress Is Nothing Then
                            Else
                                ' Percent is processed*100 integer-divided by the count; with 4
                                ' reports, rows report 25, 50, 75 and 100. Max(1, ...) avoids
                                ' dividing by zero, and Min caps the value at 100 if more rows
                                ' arrive than were counted.
                                progress.Report(CInt(Math.Min(100L, (CLng(processed) * 100L) \ CLng(Math.Max(1, totalCount)))))
                            End If
                        End While
                    End Using
                End Using
            End Using
        Catch
        End Try

        ' An exception mid-loop stops extraction, and the count of files already written is
        ' returned.
        Return savedCount
    End Function

    ''' <summary>
    ''' Deletes a report from dbo.sys_crystal_reports, by id when reportId &gt; 0,
    ''' otherwise by name.
    ''' Also attempts to remove any physical cache file if cacheFolder is provided.
    ''' Returns True if at least one row was deleted.
    ''' </summary>
    Public Shared Async Function DeleteReportAsync(
            reportId As Integer,
            reportName As String,
            Optional cacheFolder As String = Nothing,
            Optional ct As CancellationToken = Nothing) As Task(Of Boolean)

        ' Result is driven by whether rows were actually deleted from the table.

        If reportId <= 0 AndAlso String.IsNullOrWhiteSpace(reportName) Then Return False

        Try
            Using sqlConn As SqlConnection = GetConnection(60)
                If sqlConn Is Nothing Then Return False

                ' One statement covers both modes. With @id 7 only report_id 7 matches and the
                ' name is ignored; with @id 0 and name "a.rpt" the row is matched by name.
                Dim sql As String =
                    vbCrLf &
                    "DELETE FROM dbo.sys_crystal_reports" & vbCrLf &
                    "WHERE (@id > 0 AND report_id = @id)" & vbCrLf &
                    "   OR (@id <= 0 AND report_name = @name);"

                Using cmd As SqlCommand = New SqlCommand(sql, sqlConn)
                    cmd.CommandTimeout = 120
                    cmd.Parameters.Add("@id", SqlDbType.Int).Value = reportId
                    ' A Nothing name becomes an empty string so the parameter always has a value.
                    ' This only happens when reportId is positive, because the earlier guard
                    ' rejects a missing name otherwise.
                    cmd.Parameters.Add("@name", SqlDbType.NVarChar, 255).Value =
                        If(reportName, "")
                    Dim deletedRows As Integer = Await cmd.ExecuteNonQueryAsync(ct).ConfigureAwait(False)

                    ' When no row matched, the method returns before touching the cache folder.
                    If deletedRows <= 0 Then Return False
                End Using

            End Using

            ' Remove physical cache file if a cache folder was supplied
            If Not String.IsNullOrWhiteSpace(cacheFolder) AndAlso
               Not String.IsNullOrWhiteSpace(reportName) Then
                ' The cache file is removed only when a name was given, even if the row was
                ' deleted by id. A failure here is ignored and the result stays True.
                Try
                    Dim cachePath As String = Path.Combine(cacheFolder, reportName)
                    If File.Exists(cachePath) Then File.Delete(cachePath)
                Catch
                End Try
            End If

            Return True
        Catch
            Return False
        End Try
    End Function

End Class
