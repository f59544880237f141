' Pure upgrade engine – executes embedded SQL packages from a SqlConnection.
Public NotInheritable Class UpgradeDatabaseProcessor

    ''' <summary>
    ''' The private constructor and NotInheritable leave only the Shared members usable, and the
    ''' class keeps no instance state.
    ''' </summary>
    Private Sub New()
    End Sub

    ' Detects the highest version_id present in the embedded package.
    Public Shared Function GetLatestVersionId(ByVal resourceName As String) As String
        ' LoadUpgradeDataSet reads only ResourceName, so the "preview" connection string is never
        ' validated or used to connect.
        Dim ds As DataSet = LoadUpgradeDataSet(New UpgradeProcessOptions() With {
                .ConnectionString = "preview",
                .ResourceName = resourceName
            })

        ' An empty or table-less package yields an empty string.
        If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
            Return String.Empty
        End If

        Dim latestVersion As String = String.Empty

        For Each row As DataRow In ds.Tables(0).Rows
            Dim currentVersion As String = GetColumnValue(row, "version_id")
            ' This is an ordinal text comparison, not a numeric one: between "9" and "10", "9"
            ' wins. Empty or missing version_id values never exceed the empty start value, so they
            ' are never returned.
            If String.Compare(currentVersion, latestVersion, StringComparison.OrdinalIgnoreCase) > 0 Then
                latestVersion = currentVersion
            End If
        Next

        Return latestVersion
    End Function

    ' Executes the full embedded upgrade package.
    Public Shared Function Run(ByVal options As UpgradeProcessOptions,
                               ByVal progressCallback As Action(Of UpgradeProgressInfo)) As UpgradeProcessResult
        ' One result object collects step counts, errors and the cancel flag across every file
        ' type and the settings update.
        Dim result As New UpgradeProcessResult()

        Try
            ' Validation runs inside the Try, so missing options come back as a failed result
            ' rather than as an exception.
            ValidateOptions(options)

            Dim dst_database As DataSet = LoadUpgradeDataSet(options)

            Report(progressCallback, "Please Wait ... Updating Database Now", 0, 0)

            Dim dst_query As DataSet = PrepareQueryData(dst_database, options, progressCallback)
            ' PrepareQueryData sets state to False on every imported row, so this counts all rows
            ' that matched the upgrade date.
            Dim totalSteps As Integer = dst_query.Tables(0).Select("state = 'False'").Length
            result.TotalSteps = totalSteps
            ' When nothing matched, a total of 1 is reported, so consumers never receive a zero
            ' total from this call.
            Report(progressCallback, Nothing, 0, If(totalSteps > 0, totalSteps, 1))

            Using cn As New SqlClient.SqlConnection(options.ConnectionString)
                cn.Open()
                Dim targetDatabaseName As String = GetTargetDatabaseName(options)
                ' The switch must happen before any script runs, because FilterQuery has removed
                ' the scripts' own USE statements.
                If Not String.IsNullOrWhiteSpace(targetDatabaseName) Then cn.ChangeDatabase(targetDatabaseName)
                ' The array fixes the execution order: table and query scripts run before the
                ' views, procedures, functions and triggers that may reference them.
                Dim fileTypes As String() = {"Tables", "Query", "View", "StoredProcedure", "Function", "TRIGGER"}
                For Each fileType As String In fileTypes
                    ProcessFileTypeWithProgress(fileType, dst_query, cn, options, result, progressCallback)
                    ' A cancel stops the loop, and the remaining file types are skipped entirely.
                    If result.WasCanceled Then Exit For
                Next

                ' Settings are applied after any run that was not canceled, even if individual
                ' rows failed.
                If Not result.WasCanceled Then
                    Try
                        UpdateDatabaseSettings(cn, options)
                    Catch ex As Exception
                        ' A settings failure is counted like a row error, and rows already
                        ' committed stay in place.
                        result.HadFailure = True
                        result.ErrorCount += 1
                        Report(progressCallback, "Update settings failed: " & ex.Message, result.CompletedSteps, result.TotalSteps)
                    End Try
                End If
            End Using
        Catch ex As Exception
            ' The outer catch covers option validation, resource loading, preparation and opening
            ' the connection, so Run itself does not throw from these.
            result.HadFailure = True
            result.ErrorCount += 1
            Report(progressCallback, "Upgrade failed: " & ex.Message, result.CompletedSteps, result.TotalSteps)
        End Try

        Return result
    End Function


    ' Returns the list of database objects that fall within the selected upgrade date.
    Public Shared Function GetUpgradePreview(ByVal options As UpgradeProcessOptions) As List(Of UpgradePreviewItem)
        ' Unlike Run, this throws on invalid options or a missing resource instead of returning a
        ' result.
        ValidateOptions(options)

        Dim items As New List(Of UpgradePreviewItem)()
        Dim dst_database As DataSet = LoadUpgradeDataSet(options)
        If dst_database.Tables.Count = 0 OrElse dst_database.Tables(0).Rows.Count = 0 Then
            Return items
        End If

        ' This uses the same date filter as PrepareQueryData, so the preview lists the same rows
        ' that Run would execute.
        For Each row As DataRow In GetRowsMatchingUpgradeDate(dst_database.Tables(0), options.UpgradeDate)
            Dim item As New UpgradePreviewItem()
            item.FileName = GetObjectName(GetColumnValue(row, "file_name"))
            item.FileType = GetColumnValue(row, "file_type")
            item.CreateDate = ParseDateValue(row("create_date"))
            ' Direct indexing throws if the create_date or modifiy_date column is absent, unlike
            ' the GetColumnValue lookups around it. The literal must match the XML column name
            ' exactly.
            item.ModifyDate = ParseDateValue(row("modifiy_date"))
            item.VersionId = GetColumnValue(row, "version_id")
            item.FileId = GetColumnValue(row, "file_id")
            items.Add(item)
        Next

        Return items
    End Function


    ' Validates the minimum connection requirements for upgrade execution.
    Private Shared Sub ValidateOptions(ByVal options As UpgradeProcessOptions)
        If options Is Nothing Then
            Throw New ArgumentNullException(NameOf(options))
        End If

        If String.IsNullOrWhiteSpace(options.ConnectionString) Then
            Throw New ArgumentException("ConnectionString is required.")
        End If
    End Sub

    ' Loads the database upgrade dataset from the assembly resources.
    Private Shared Function LoadUpgradeDataSet(ByVal options As UpgradeProcessOptions) As DataSet
        Dim ds As New DataSet()

        ' The resource name must be the exact manifest name; when no such resource exists, the
        ' stream is Nothing and a FileNotFoundException is thrown.
        Using stream As System.IO.Stream = GetType(UpgradeDatabaseProcessor).Assembly.GetManifestResourceStream(options.ResourceName)
            If stream Is Nothing Then
                Throw New System.IO.FileNotFoundException("Upgrade resource not found.", options.ResourceName)
            End If

            ' XmlReadMode.Auto takes the schema from the XML, so column types such as dates may
            ' arrive as strings, which is why ParseDateValue is used.
            ds.ReadXml(stream, XmlReadMode.Auto)
        End Using

        Return ds
    End Function

    ' Processes one resource category while allowing cancellation between rows.
    Private Shared Sub ProcessFileTypeWithProgress(ByVal fileType As String, _
                                                    ByVal dst_query As DataSet, _
                                                    ByVal cn As SqlClient.SqlConnection, _
                                                    ByVal options As UpgradeProcessOptions, _
                                                    ByVal result As UpgradeProcessResult, _
                                                    ByVal progressCallback As Action(Of UpgradeProgressInfo))
        Dim sort As String = "file_id ASC"
        ' The filter is built by concatenation; fileType only comes from Run's fixed array. Rows
        ' are captured up front, so marking them done later does not change this loop.
        Dim rows() As DataRow = dst_query.Tables(0).Select("state = 'False' AND file_type = '" & fileType & "'", sort)

        For Each row As DataRow In rows
            ' Cancellation is checked only between rows, so a row that has started always commits
            ' or rolls back first.
            If IsCancellationRequested(options) Then
                result.WasCanceled = True
                Exit Sub
            End If

            Dim objectName As String = row("file_name").ToString()
            Dim rowSummary As String = BuildRowSummary(row, objectName)
            Report(progressCallback, "Processing " & fileType & " - " & rowSummary, result.CompletedSteps, result.TotalSteps)

            ' Each row gets its own transaction: a failure undoes only that row, and the loop
            ' moves on to the next row.
            Using tx As SqlClient.SqlTransaction = cn.BeginTransaction()
                Try
                    Select Case fileType
                        Case "Tables" : ProcessTables(row, cn, tx, objectName)
                        Case "Query" : ProcessQuery(row, cn, tx)
                        Case "View" : ProcessView(row, cn, tx)
                        Case "StoredProcedure" : ProcessStoredProcedure(row, cn, tx)
                        Case "Function" : ProcessFunction(row, cn, tx)
                        Case "TRIGGER" : ProcessTrigger(row, cn, tx)
                    End Select
                    tx.Commit()
                    row("state") = True
                    ' AcceptChanges keeps the in-memory row state as unchanged data after marking
                    ' the row done.
                    dst_query.AcceptChanges()
                    Report(progressCallback, "Completed " & fileType & " - " & rowSummary, result.CompletedSteps, result.TotalSteps)
                Catch ex As Exception
                    Try
                        ' Rollback errors are swallowed so that the original exception's message
                        ' is the one reported.
                        tx.Rollback()
                    Catch
                    End Try

                    result.HadFailure = True
                    result.ErrorCount += 1
                    Report(progressCallback, fileType & " - " & rowSummary & " - " & ex.Message, result.CompletedSteps, result.TotalSteps)
                Finally
                    ' This counts failed rows as well as successful ones, so CompletedSteps
                    ' reaches TotalSteps unless the run is canceled.
                    result.CompletedSteps += 1
                    Report(progressCallback, Nothing, result.CompletedSteps, result.TotalSteps)
                End Try
            End Using
        Next
    End Sub


    ' Rebuilds the query DataSet from the originally copied upgrade layout.
    Private Shared Function PrepareQueryData(ByVal dst_database As DataSet, ByVal options As UpgradeProcessOptions, ByVal progressCallback As Action(Of UpgradeProgressInfo)) As DataSet
        ' Copy keeps the schema and Clear drops the rows, so ImportRow below finds matching
        ' columns.
        Dim dst_query As DataSet = dst_database.Copy()
        dst_query.Tables(0).Clear()

        Try
            For Each row As DataRow In GetRowsMatchingUpgradeDate(dst_database.Tables(0), options.UpgradeDate)
                dst_query.Tables(0).ImportRow(row)
            Next


            ' A state column is added when the package lacks one; Run's Select on state depends on
            ' it.
            If dst_query.Tables(0).Columns.Contains("state") = False Then
                dst_query.Tables(0).Columns.Add("state", GetType(Boolean))
            End If

            For Each row As DataRow In dst_query.Tables(0).Rows
                row("state") = False
                ' The name is normalized here, before the drop commands pass it to OBJECT_ID.
                row("file_name") = GetObjectName(row("file_name").ToString())
                row("file_data") = FilterQuery(row("file_data").ToString(), options)
            Next

            dst_query.AcceptChanges()
            Return dst_query

        Catch ex As Exception
            ' On failure, whatever was imported or rewritten so far is returned, and Run goes on
            ' with that partial data.
            Report(progressCallback, "PrepareQueryData failed: " & ex.Message, 0, 0)
            Return dst_query
        End Try
    End Function

    ' Filters the embedded dataset by the optional upgrade date in create/modify columns.
    Private Shared Function GetRowsMatchingUpgradeDate(ByVal table As DataTable, ByVal upgradeDate As DateTime?) As IEnumerable(Of DataRow)
        If table Is Nothing Then
            Return Enumerable.Empty(Of DataRow)()
        End If

        Dim allRows As IEnumerable(Of DataRow) = table.Rows.Cast(Of DataRow)()
        If upgradeDate Is Nothing OrElse upgradeDate.HasValue = False Then
            Return allRows
        End If

        ' The time of day is dropped. A row qualifies if either its create or its modify date
        ' falls on or after the target day, so a row created earlier but modified on that day is
        ' included. Missing or unparseable dates never qualify.
        Dim targetDate As Date = upgradeDate.Value.Date
        Return allRows.Where(Function(row)
                                 Dim createDate As DateTime = ParseDateValue(If(table.Columns.Contains("create_date"), row("create_date"), Nothing))
                                 Dim modifiyDate As DateTime = ParseDateValue(If(table.Columns.Contains("modifiy_date"), row("modifiy_date"), Nothing))
                                 Return (createDate <> DateTime.MinValue AndAlso createDate.Date >= targetDate) OrElse
                                        (modifiyDate <> DateTime.MinValue AndAlso modifiyDate.Date >= targetDate)
                             End Function)
    End Function

    ''' <summary>
    ''' DBNull, Nothing and unparseable text all map to DateTime.MinValue, which callers treat as
    ''' "no date"; TryParse uses the current culture.
    ''' </summary>
    Private Shared Function ParseDateValue(ByVal value As Object) As DateTime
        If IsDBNull(value) OrElse value Is Nothing Then
            Return DateTime.MinValue
        End If

        Dim parsedDate As DateTime
        If DateTime.TryParse(value.ToString(), parsedDate) Then
            Return parsedDate
        End If

        Return DateTime.MinValue
    End Function

    ''' <summary>
    ''' Missing ids and dates are shown as "-", for example "Orders (FileId=-, Version=-, Create=-,
    ''' Modify=-)".
    ''' </summary>
    Private Shared Function BuildRowSummary(ByVal row As DataRow, ByVal objectName As String) As String
        Dim fileId As String = GetColumnValue(row, "file_id")
        Dim versionId As String = GetColumnValue(row, "version_id")
        Dim createText As String = GetSafeDateText(ParseDateValue(If(row.Table.Columns.Contains("create_date"), row("create_date"), Nothing)))
        Dim modifyText As String = GetSafeDateText(ParseDateValue(If(row.Table.Columns.Contains("modifiy_date"), row("modifiy_date"), Nothing)))
        Return String.Format("{0} (FileId={1}, Version={2}, Create={3}, Modify={4})",
                             objectName,
                             If(String.IsNullOrWhiteSpace(fileId), "-", fileId),
                             If(String.IsNullOrWhiteSpace(versionId), "-", versionId),
                             createText,
                             modifyText)
    End Function

    Private Shared Function GetSafeDateText(ByVal value As DateTime) As String
        If value = DateTime.MinValue Then
            Return "-"
        End If

        Return value.ToString("yyyy-MM-dd")
    End Function

    ''' <summary>
    ''' This returns an empty string for a missing row, table, column or null value, and never
    ''' throws for them.
    ''' </summary>
    Private Shared Function GetColumnValue(ByVal row As DataRow, ByVal columnName As String) As String
        If row Is Nothing OrElse row.Table Is Nothing OrElse row.Table.Columns.Contains(columnName) = False Then
            Return String.Empty
        End If

        If IsDBNull(row(columnName)) OrElse row(columnName) Is Nothing Then
            Return String.Empty
        End If

        Return row(columnName).ToString()
    End Function

    ' Normalizes the copied object names to their database-resource equivalents.
    Private Shared Function GetObjectName(ByVal vl As String) As String
        vl = vl.Replace("dbo_", "")
        vl = vl.Replace("_View", "")
        vl = vl.Replace("_StoredProcedure", "")
        vl = vl.Replace("_Table", "")
        vl = vl.Replace("_Function", "")
        vl = vl.Replace("_TRIGGER", "")
        vl = vl.Replace("dbo.", "")
        vl = vl.Replace("[", "")
        vl = vl.Replace("]", "")
        Return vl
    End Function

    ''' <summary>
    ''' Only the dbo schema is checked. An existing table skips the script entirely, so any changes
    ''' the script makes to an existing table are not applied.
    ''' </summary>
    Private Shared Sub ProcessTables(ByVal row As DataRow, ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal tableName As String)
        ' Skip table creation if it already exists so repeated runs stay idempotent.
        Using cmd As New SqlClient.SqlCommand("IF EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_SCHEMA='dbo' AND TABLE_NAME=@name) SELECT 1 ELSE SELECT 0", cn, tx)
            cmd.Parameters.AddWithValue("@name", tableName)
            If CInt(cmd.ExecuteScalar()) = 1 Then Exit Sub
        End Using
        Using scm As New SqlClient.SqlCommand(row("file_data").ToString(), cn, tx)
            ' Each script command gets a 120-second timeout instead of the provider default.
            scm.CommandTimeout = 120
            scm.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub ProcessQuery(ByVal row As DataRow, ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction)
        ' The text is split on every '#', so a '#' anywhere in the script, such as a temp-table
        ' prefix, also ends a statement.
        Dim statements() As String = row("file_data").ToString().Split("#")
        For Each stmt As String In statements
            ' Blank pieces, for example after a trailing '#', are skipped.
            If Not String.IsNullOrWhiteSpace(stmt) Then
                Using scm As New SqlClient.SqlCommand(stmt, cn, tx)
                    scm.CommandTimeout = 120
                    scm.ExecuteNonQuery()
                End Using
            End If
        Next
    End Sub

    Private Shared Sub ProcessView(ByVal row As DataRow, ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction)
        ' Recreate views idempotently by dropping any existing definition first.
        Using drop As New SqlClient.SqlCommand("DECLARE @sql nvarchar(max); IF OBJECT_ID(@objName, 'V') IS NOT NULL BEGIN SET @sql = N'DROP VIEW ' + QUOTENAME(@objName); EXEC sp_executesql @sql; END", cn, tx)
            drop.Parameters.AddWithValue("@objName", row("file_name").ToString())
            drop.ExecuteNonQuery()
        End Using
        ' The definition runs as its own command because CREATE VIEW must be the first statement
        ' in its batch; the same holds for the procedure, function and trigger variants below.
        Using create As New SqlClient.SqlCommand(row("file_data").ToString(), cn, tx)
            create.CommandTimeout = 120
            create.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub ProcessStoredProcedure(ByVal row As DataRow, ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction)
        ' Recreate procedures idempotently by dropping any existing definition first.
        Using drop As New SqlClient.SqlCommand("DECLARE @sql nvarchar(max); IF OBJECT_ID(@objName, 'P') IS NOT NULL BEGIN SET @sql = N'DROP PROCEDURE ' + QUOTENAME(@objName); EXEC sp_executesql @sql; END", cn, tx)
            drop.Parameters.AddWithValue("@objName", row("file_name").ToString())
            drop.ExecuteNonQuery()
        End Using
        Using create As New SqlClient.SqlCommand(row("file_data").ToString(), cn, tx)
            create.CommandTimeout = 120
            create.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub ProcessFunction(ByVal row As DataRow, ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction)
        ' Recreate scalar/table-valued functions idempotently by dropping any existing definition first.
        Using drop As New SqlClient.SqlCommand("DECLARE @sql nvarchar(max); IF OBJECT_ID(@objName, 'TF') IS NOT NULL OR OBJECT_ID(@objName, 'FN') IS NOT NULL OR OBJECT_ID(@objName, 'IF') IS NOT NULL BEGIN SET @sql = N'DROP FUNCTION ' + QUOTENAME(@objName); EXEC sp_executesql @sql; END", cn, tx)
            drop.Parameters.AddWithValue("@objName", row("file_name").ToString())
            drop.ExecuteNonQuery()
        End Using
        Using create As New SqlClient.SqlCommand(row("file_data").ToString(), cn, tx)
            create.CommandTimeout = 120
            create.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub ProcessTrigger(ByVal row As DataRow, ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction)
        ' Recreate triggers idempotently by dropping any existing definition first.
        Using drop As New SqlClient.SqlCommand("DECLARE @sql nvarchar(max); IF OBJECT_ID(@objName, 'TR') IS NOT NULL BEGIN SET @sql = N'DROP TRIGGER ' + QUOTENAME(@objName); EXEC sp_executesql @sql; END", cn, tx)
            drop.Parameters.AddWithValue("@objName", row("file_name").ToString())
            drop.ExecuteNonQuery()
        End Using
        Using create As New SqlClient.SqlCommand(row("file_data").ToString(), cn, tx)
            create.CommandTimeout = 120
            create.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub UpdateDatabaseSettings(ByVal cn As SqlClient.SqlConnection, ByVal options As UpgradeProcessOptions)
        ' Enable read-committed snapshot and snapshot isolation for the target database.
        Dim databaseName As String = QuoteIdentifier(GetTargetDatabaseName(options))
        ' QuoteIdentifier returns an empty string for a blank name, which skips the update.
        If String.IsNullOrWhiteSpace(databaseName) Then Exit Sub
        ' No transaction is passed because ALTER DATABASE cannot run inside a user transaction.
        ' The command can fail while other sessions use the database; Run catches that and counts
        ' it as one error.
        Using scm As New SqlClient.SqlCommand("USE [master]; ALTER DATABASE " & databaseName & " SET READ_COMMITTED_SNAPSHOT ON; ALTER DATABASE " & databaseName & " SET ALLOW_SNAPSHOT_ISOLATION ON;", cn)
            scm.CommandTimeout = 120
            scm.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Function FilterQuery(ByVal queryText As String, ByVal options As UpgradeProcessOptions) As String
        ' Drop the source databases' USE statements and strip non-portable SET commands before
        ' execution.
        Dim databaseName As String = GetTargetDatabaseName(options)
        ' Without a target name, the text is returned untouched, including its USE and GO lines.
        If String.IsNullOrWhiteSpace(databaseName) Then
            Return queryText
        End If

        ' USE lines naming either source database are removed; Run has already switched the
        ' connection to the target database.
        queryText = queryText.Replace("USE [ait2]", vbCrLf)
        queryText = queryText.Replace("USE [ait_erp]", vbCrLf)
        ' GO is a client-side batch separator that SqlCommand does not accept. Only GO at the
        ' start of a line, optionally after one space, is replaced.
        queryText = queryText.Replace(vbLf & "GO", vbCrLf)
        queryText = queryText.Replace(vbLf & " GO", vbCrLf)
        queryText = queryText.Replace("SET ANSI_NULLS ON", "")
        queryText = queryText.Replace("SET QUOTED_IDENTIFIER ON", "")
        queryText = queryText.Replace("SET QUOTED_IDENTIFIER OFF", "")
        queryText = queryText.Replace("SET ANSI_NULLS OFF", "")
        Return queryText
    End Function

    ' Resolves the desired runtime database name from the options.
    Private Shared Function GetTargetDatabaseName(ByVal options As UpgradeProcessOptions) As String
        If options Is Nothing Then
            Return String.Empty
        End If

        ' A non-blank TargetDatabaseName wins; otherwise FallbackDatabaseName is returned, even if
        ' it is blank or Nothing.
        If Not String.IsNullOrWhiteSpace(options.TargetDatabaseName) Then
            Return options.TargetDatabaseName
        End If

        Return options.FallbackDatabaseName
    End Function

    ' Applies bracket quoting for safe dynamic identifier use.
    Private Shared Function QuoteIdentifier(ByVal identifier As String) As String
        If String.IsNullOrWhiteSpace(identifier) Then
            Return String.Empty
        End If

        ' Closing brackets are doubled, so "a]b" becomes "[a]]b]".
        Return "[" & identifier.Replace("]", "]]") & "]"
    End Function

    Private Shared Function IsCancellationRequested(ByVal options As UpgradeProcessOptions) As Boolean
        If options Is Nothing OrElse options.CancellationRequested Is Nothing Then
            Return False
        End If

        ' The delegate is invoked once before each row is processed.
        Return options.CancellationRequested.Invoke()
    End Function

    ''' <summary>
    ''' With no callback this does nothing; a Nothing message signals a count-only progress update.
    ''' </summary>
    Private Shared Sub Report(ByVal progressCallback As Action(Of UpgradeProgressInfo), ByVal message As String, ByVal currentStep As Integer, ByVal totalSteps As Integer)
        If progressCallback Is Nothing Then
            Exit Sub
        End If

        progressCallback(New UpgradeProgressInfo() With {
            .Message = message,
            .CurrentStep = currentStep,
            .TotalSteps = totalSteps
        })
    End Sub

End Class
