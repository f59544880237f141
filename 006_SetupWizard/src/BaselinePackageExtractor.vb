' Builds a baseline package from an open database. Extract checks the options and chooses the
' version, defaulting to the invariant date plus "-baseline". It refuses an existing package
' folder. Over one connection it then reads, in six reported steps, the user tables (rebuilt as
' CREATE TABLE from catalog views), the functions, views, procedures and triggers (from
' sys.sql_modules), and the named seed tables (as INSERT scripts). WriteScripts writes each script
' with a closing GO and adds a manifest entry with its order and checksum; objects with no text
' become warnings. Any exception becomes a failed result rather than being thrown.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports System.Text

''' <summary>
''' Writes a baseline package from an existing database: one script per table, function, view,
''' procedure and trigger, INSERT scripts for the seed tables, manifest.json with each script's
''' SHA-256, and a validation report. The layout is the one UpgradePackageRunner reads:
''' OutputRoot\baseline\&lt;version&gt;\manifest.json.
''' </summary>
Public NotInheritable Class BaselinePackageExtractor
    ''' <summary>
    ''' This timeout is set on every command except the identity count in BuildSeedScript.
    ''' </summary>
    Private Const CommandTimeoutSeconds As Integer = 120

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The callback may be Nothing. Every failure, invalid options included, comes back as
    ''' Succeeded False with ErrorMessage set.
    ''' </summary>
    Public Shared Function Extract(options As BaselineExtractionOptions, progressCallback As Action(Of UpgradeProgressInfo)) As BaselineExtractionResult
        Dim result As New BaselineExtractionResult()
        Try
            ' This throw is inside the Try, so a missing options object is also returned as a
            ' failed result.
            If options Is Nothing Then Throw New ArgumentNullException(NameOf(options))
            If String.IsNullOrWhiteSpace(options.ConnectionString) Then Throw New ApplicationException("ConnectionString is required.")
            If String.IsNullOrWhiteSpace(options.OutputRoot) Then Throw New ApplicationException("Output folder is required: use --outputPath or --packageRoot.")

            ' The invariant culture fixes the digits and separators of the default
            ' "yyyy.MM.dd-baseline" name whatever the machine's culture. A given version is
            ' trimmed before it becomes a folder name.
            Dim version = If(String.IsNullOrWhiteSpace(options.BaselineVersion), DateTime.Now.ToString("yyyy.MM.dd", CultureInfo.InvariantCulture) & "-baseline", options.BaselineVersion.Trim())
            Dim packageFolder = Path.Combine(options.OutputRoot, "baseline", version)
            ' An earlier package is never mixed with a new one.
            If Directory.Exists(packageFolder) Then Throw New ApplicationException("Baseline package folder already exists: " & packageFolder)

            ' ExecutionOrder names the same folders, in the same order, as the starting orders 100
            ' to 600 that the WriteScripts calls below use. CreatedAt is UTC with a trailing Z.
            Dim manifest As New UpgradePackageManifest() With {
                .PackageVersion = version,
                .PackageType = "baseline",
                .CreatedAt = DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ", CultureInfo.InvariantCulture),
                .SourceDatabase = options.SourceDatabaseName,
                .ExecutionOrder = New List(Of String) From {"tables", "functions", "views", "procedures", "triggers", "seed"},
                .Scripts = New List(Of UpgradePackageScript)()}
            Dim warnings As New List(Of String)()

            Using cn As New SqlConnection(options.ConnectionString)
                cn.Open()
                Report(progressCallback, "Connected to " & cn.DataSource & " / " & cn.Database, 0, 6)

                ' Objects shipped by SQL Server are excluded. The fourth column is NULL because
                ' the definition is built afterwards by BuildCreateTable.
                Dim tables = ReadObjects(cn, "SELECT o.object_id, s.name, o.name, NULL FROM sys.tables o JOIN sys.schemas s ON s.schema_id = o.schema_id WHERE o.is_ms_shipped = 0 ORDER BY s.name, o.name")
                For Each table In tables
                    table.Definition = BuildCreateTable(cn, table)
                Next
                ' Each type starts at its own hundred. For example, the third table written gets
                ' order 102 and the first function gets 200.
                result.TableCount = WriteScripts(packageFolder, "tables", 100, tables, manifest, warnings)
                Report(progressCallback, "Tables: " & result.TableCount.ToString(), 1, 6)

                ' FN, IF and TF are the scalar, inline table-valued and multi-statement
                ' table-valued function type codes.
                result.FunctionCount = WriteScripts(packageFolder, "functions", 200, ReadModules(cn, "'FN','IF','TF'"), manifest, warnings)
                Report(progressCallback, "Functions: " & result.FunctionCount.ToString(), 2, 6)
                result.ViewCount = WriteScripts(packageFolder, "views", 300, ReadModules(cn, "'V'"), manifest, warnings)
                Report(progressCallback, "Views: " & result.ViewCount.ToString(), 3, 6)
                result.ProcedureCount = WriteScripts(packageFolder, "procedures", 400, ReadModules(cn, "'P'"), manifest, warnings)
                Report(progressCallback, "Procedures: " & result.ProcedureCount.ToString(), 4, 6)
                result.TriggerCount = WriteScripts(packageFolder, "triggers", 500, ReadModules(cn, "'TR'"), manifest, warnings)
                Report(progressCallback, "Triggers: " & result.TriggerCount.ToString(), 5, 6)

                Dim seeds As New List(Of DatabaseObject)()
                If options.SeedTables IsNot Nothing Then
                    For Each seedTable In options.SeedTables
                        ' A seed table that cannot be resolved is a warning only, so the package
                        ' is still produced without it.
                        Dim seed = FindTable(cn, seedTable)
                        If seed Is Nothing Then
                            warnings.Add("Seed table not found: " & seedTable)
                            Continue For
                        End If
                        seed.Definition = BuildSeedScript(cn, seed)
                        seeds.Add(seed)
                    Next
                End If
                ' With no seed tables, WriteScripts returns 0 and no seed folder is created.
                result.SeedTableCount = WriteScripts(packageFolder, "seed", 600, seeds, manifest, warnings)
                Report(progressCallback, "Seed tables: " & result.SeedTableCount.ToString(), 6, 6)
            End Using

            result.PackagePath = packageFolder
            result.ManifestPath = Path.Combine(packageFolder, "manifest.json")
            ' The manifest is saved only after every WriteScripts call, so it lists all the
            ' scripts written.
            UpgradePackageJson.SaveManifest(result.ManifestPath, manifest)
            result.WarningCount = warnings.Count
            result.ValidationReportPath = Path.Combine(packageFolder, "validation-report.txt")
            ' The report needs the counts and warnings gathered above, so it is written last;
            ' Succeeded is set only after it.
            WriteValidationReport(result, manifest, warnings)
            result.Succeeded = True
        Catch ex As Exception
            result.Succeeded = False
            result.ErrorMessage = ex.Message
            ' Steps 0 of 0 mark the failure message as outside the six-step sequence.
            Report(progressCallback, "Baseline extraction failed: " & ex.Message, 0, 0)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' One row of a catalog query. Definition holds the script text that WriteScripts writes, or
    ''' Nothing.
    ''' </summary>
    Private NotInheritable Class DatabaseObject
        Public Property ObjectId As Integer
        Public Property SchemaName As String
        Public Property Name As String
        Public Property Definition As String

        Public ReadOnly Property QuotedName As String
            Get
                ' Gives [schema].[name] with any "]" doubled. For example, schema dbo and name a]b
                ' give [dbo].[a]]b].
                Return QuoteName(SchemaName) & "." & QuoteName(Name)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The query must return four columns: an int object id, schema name, object name and a
    ''' nullable definition. Parameters are optional.
    ''' </summary>
    Private Shared Function ReadObjects(cn As SqlConnection, sql As String, ParamArray parameters As SqlParameter()) As List(Of DatabaseObject)
        Dim objects As New List(Of DatabaseObject)()
        Using cmd As New SqlCommand(sql, cn)
            cmd.CommandTimeout = CommandTimeoutSeconds
            cmd.Parameters.AddRange(parameters)
            Using reader = cmd.ExecuteReader()
                While reader.Read()
                    objects.Add(New DatabaseObject() With {
                        .ObjectId = reader.GetInt32(0),
                        .SchemaName = reader.GetString(1),
                        .Name = reader.GetString(2),
                        .Definition = If(reader.IsDBNull(3), Nothing, reader.GetString(3))})
                End While
            End Using
        End Using
        Return objects
    End Function

    ''' <summary>
    ''' The modules of the given object types, in creation order so that one a later module uses
    ''' exists first. An encrypted module has no definition and is reported as a warning.
    ''' </summary>
    Private Shared Function ReadModules(cn As SqlConnection, typeList As String) As List(Of DatabaseObject)
        ' typeList is pasted into the SQL text, so it must be a comma list of quoted type codes,
        ' such as "'FN','IF','TF'".
        Return ReadObjects(cn, "SELECT o.object_id, s.name, o.name, m.definition FROM sys.objects o JOIN sys.schemas s ON s.schema_id = o.schema_id JOIN sys.sql_modules m ON m.object_id = o.object_id WHERE o.is_ms_shipped = 0 AND o.type IN (" & typeList & ") ORDER BY o.create_date, o.object_id")
    End Function

    Private Shared Function FindTable(cn As SqlConnection, tableName As String) As DatabaseObject
        ' OBJECT_ID accepts one-part or two-part names. Joining sys.tables means a name that
        ' resolves to a view or procedure is reported as not found.
        Dim found = ReadObjects(cn, "SELECT o.object_id, s.name, o.name, NULL FROM sys.tables o JOIN sys.schemas s ON s.schema_id = o.schema_id WHERE o.object_id = OBJECT_ID(@name)", New SqlParameter("@name", tableName.Trim()))
        Return If(found.Count = 0, Nothing, found(0))
    End Function

    ''' <summary>
    ''' Builds the CREATE TABLE script from the table's columns and its primary key only, in
    ''' column_id order.
    ''' </summary>
    Private Shared Function BuildCreateTable(cn As SqlConnection, table As DatabaseObject) As String
        Dim columns As New List(Of String)()
        Const columnSql As String =
            "SELECT c.name, t.name, c.max_length, c.precision, c.scale, c.is_nullable, c.is_identity, " &
            "CONVERT(bigint, ic.seed_value), CONVERT(bigint, ic.increment_value), dc.definition, cc.definition " &
            "FROM sys.columns c JOIN sys.types t ON t.user_type_id = c.user_type_id " &
            "LEFT JOIN sys.identity_columns ic ON ic.object_id = c.object_id AND ic.column_id = c.column_id " &
            "LEFT JOIN sys.default_constraints dc ON dc.parent_object_id = c.object_id AND dc.parent_column_id = c.column_id " &
            "LEFT JOIN sys.computed_columns cc ON cc.object_id = c.object_id AND cc.column_id = c.column_id " &
            "WHERE c.object_id = @id ORDER BY c.column_id"
        Using cmd As New SqlCommand(columnSql, cn)
            cmd.CommandTimeout = CommandTimeoutSeconds
            cmd.Parameters.AddWithValue("@id", table.ObjectId)
            Using reader = cmd.ExecuteReader()
                While reader.Read()
                    Dim column As New StringBuilder("    " & QuoteName(reader.GetString(0)) & " ")
                    ' A computed column gets only its AS expression. Type, identity, nullability
                    ' and default apply to stored columns alone.
                    If Not reader.IsDBNull(10) Then
                        column.Append("AS " & reader.GetString(10))
                    Else
                        ' The getters match the catalog types: max_length is smallint, and
                        ' precision and scale are tinyint.
                        column.Append(FormatType(reader.GetString(1), reader.GetInt16(2), reader.GetByte(3), reader.GetByte(4)))
                        ' The seed and increment are converted to bigint in the query so that they
                        ' can be read with GetInt64, giving for example IDENTITY(1,1).
                        If reader.GetBoolean(6) Then column.Append(" IDENTITY(" & reader.GetInt64(7).ToString(CultureInfo.InvariantCulture) & "," & reader.GetInt64(8).ToString(CultureInfo.InvariantCulture) & ")")
                        column.Append(If(reader.GetBoolean(5), " NULL", " NOT NULL"))
                        If Not reader.IsDBNull(9) Then column.Append(" DEFAULT " & reader.GetString(9))
                    End If
                    columns.Add(column.ToString())
                End While
            End Using
        End Using

        Dim keyColumns As New List(Of String)()
        Dim keyName As String = Nothing
        ' Ordering by key_ordinal keeps the column order of a composite key. Each row repeats the
        ' index name, so keyName ends up as that name.
        Using cmd As New SqlCommand("SELECT i.name, c.name FROM sys.indexes i JOIN sys.index_columns ic ON ic.object_id = i.object_id AND ic.index_id = i.index_id JOIN sys.columns c ON c.object_id = ic.object_id AND c.column_id = ic.column_id WHERE i.object_id = @id AND i.is_primary_key = 1 ORDER BY ic.key_ordinal", cn)
            cmd.CommandTimeout = CommandTimeoutSeconds
            cmd.Parameters.AddWithValue("@id", table.ObjectId)
            Using reader = cmd.ExecuteReader()
                While reader.Read()
                    keyName = reader.GetString(0)
                    keyColumns.Add(QuoteName(reader.GetString(1)))
                End While
            End Using
        End Using
        ' A table without a primary key gets no constraint line.
        If keyColumns.Count > 0 Then
            columns.Add("    CONSTRAINT " & QuoteName(keyName) & " PRIMARY KEY (" & String.Join(", ", keyColumns) & ")")
        End If

        ' The result has one line per column and a closing parenthesis on its own line; the
        ' columns are separated by a comma and a newline.
        Return "CREATE TABLE " & table.QuotedName & " (" & Environment.NewLine & String.Join("," & Environment.NewLine, columns) & Environment.NewLine & ")"
    End Function

    ''' <summary>
    ''' max_length is in bytes and -1 means MAX. nvarchar and nchar use two bytes per character, so
    ''' max_length 100 becomes nvarchar(50). Scale gives the fractional-second digits of the time
    ''' types. Any other type name is returned unchanged.
    ''' </summary>
    Private Shared Function FormatType(typeName As String, maxLength As Short, precision As Byte, scale As Byte) As String
        Select Case typeName.ToLowerInvariant()
            Case "varchar", "char", "varbinary", "binary"
                Return typeName & "(" & If(maxLength = -1, "MAX", maxLength.ToString(CultureInfo.InvariantCulture)) & ")"
            Case "nvarchar", "nchar"
                Return typeName & "(" & If(maxLength = -1, "MAX", (maxLength \ 2).ToString(CultureInfo.InvariantCulture)) & ")"
            Case "decimal", "numeric"
                Return typeName & "(" & precision.ToString(CultureInfo.InvariantCulture) & "," & scale.ToString(CultureInfo.InvariantCulture) & ")"
            Case "datetime2", "time", "datetimeoffset"
                Return typeName & "(" & scale.ToString(CultureInfo.InvariantCulture) & ")"
            Case Else
                Return typeName
        End Select
    End Function

    ''' <summary>
    ''' One INSERT per row of the table; identity values are kept.
    ''' </summary>
    Private Shared Function BuildSeedScript(cn As SqlConnection, table As DatabaseObject) As String
        Dim script As New StringBuilder()
        Dim hasIdentity As Boolean
        Using cmd As New SqlCommand("SELECT COUNT(*) FROM sys.identity_columns WHERE object_id = @id", cn)
            cmd.Parameters.AddWithValue("@id", table.ObjectId)
            hasIdentity = CInt(cmd.ExecuteScalar()) > 0
        End Using

        ' IDENTITY_INSERT must be ON for the INSERTs to carry their original identity values.
        If hasIdentity Then script.AppendLine("SET IDENTITY_INSERT " & table.QuotedName & " ON")
        ' The name was resolved through OBJECT_ID and is quoted, so only an existing table is read.
        Using cmd As New SqlCommand("SELECT * FROM " & table.QuotedName, cn)
            cmd.CommandTimeout = CommandTimeoutSeconds
            Using reader = cmd.ExecuteReader()
                Dim names As New List(Of String)()
                ' The column list comes from the names the reader returns, so it follows the
                ' table's SELECT * order.
                For i = 0 To reader.FieldCount - 1
                    names.Add(QuoteName(reader.GetName(i)))
                Next
                Dim columnList = String.Join(", ", names)
                ' An empty table without identity gives an empty script, which WriteScripts skips
                ' with a warning. With identity, only the two SET lines are written.
                While reader.Read()
                    Dim values As New List(Of String)()
                    For i = 0 To reader.FieldCount - 1
                        values.Add(SqlLiteral(reader.GetValue(i)))
                    Next
                    script.AppendLine("INSERT INTO " & table.QuotedName & " (" & columnList & ") VALUES (" & String.Join(", ", values) & ")")
                End While
            End Using
        End Using
        If hasIdentity Then script.AppendLine("SET IDENTITY_INSERT " & table.QuotedName & " OFF")
        Return script.ToString()
    End Function

    Private Shared Function SqlLiteral(value As Object) As String
        ' Both Nothing and DBNull become the NULL keyword.
        If value Is Nothing OrElse IsDBNull(value) Then Return "NULL"
        ' Strings get the N prefix and doubled quotes: it's becomes N'it''s'.
        If TypeOf value Is String Then Return "N'" & CStr(value).Replace("'", "''") & "'"
        If TypeOf value Is Boolean Then Return If(CBool(value), "1", "0")
        ' The ISO form with T does not depend on the server's language or date format settings.
        If TypeOf value Is Date Then Return "'" & CDate(value).ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture) & "'"
        If TypeOf value Is DateTimeOffset Then Return "'" & CType(value, DateTimeOffset).ToString("yyyy-MM-ddTHH:mm:ss.fffzzz", CultureInfo.InvariantCulture) & "'"
        If TypeOf value Is Guid OrElse TypeOf value Is TimeSpan Then Return "'" & value.ToString() & "'"
        ' Binary becomes a hex literal without dashes. For example, bytes 1 and 171 give 0x01AB.
        If TypeOf value Is Byte() Then Return "0x" & BitConverter.ToString(CType(value, Byte())).Replace("-", "")
        ' Numbers use the invariant culture, so 12.5 stays "12.5" and does not become "12,5".
        Return Convert.ToString(value, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Writes one file per object that has text, adds its manifest entry and returns the number of
    ''' files written.
    ''' </summary>
    Private Shared Function WriteScripts(packageFolder As String, scriptType As String, firstOrder As Integer, objects As List(Of DatabaseObject), manifest As UpgradePackageManifest, warnings As List(Of String)) As Integer
        Dim written = 0
        For Each databaseObject In objects
            If String.IsNullOrWhiteSpace(databaseObject.Definition) Then
                warnings.Add("No definition (encrypted or empty), skipped: " & scriptType & " " & databaseObject.QuotedName)
                Continue For
            End If

            Dim fileName = SafeFileName(databaseObject.SchemaName & "." & databaseObject.Name) & ".sql"
            ' The manifest path always uses "/", while fullPath uses the system's separator.
            Dim relativePath = scriptType & "/" & fileName
            Dim fullPath = Path.Combine(packageFolder, scriptType, fileName)
            Directory.CreateDirectory(Path.GetDirectoryName(fullPath))
            ' The text is written as UTF-8 without a BOM, with trailing whitespace trimmed and a
            ' GO line added, because CREATE VIEW, PROCEDURE, FUNCTION and TRIGGER must each start
            ' their own batch.
            File.WriteAllText(fullPath, databaseObject.Definition.TrimEnd() & Environment.NewLine & "GO" & Environment.NewLine, New UTF8Encoding(False))

            manifest.Scripts.Add(New UpgradePackageScript() With {
                .Order = firstOrder + written,
                .ScriptType = scriptType,
                .Name = databaseObject.SchemaName & "." & databaseObject.Name,
                .Path = relativePath,
                .ChecksumSha256 = UpgradePackageJson.ComputeSha256(fullPath)})
            written += 1
        Next
        Return written
    End Function

    ''' <summary>
    ''' The report is a header line, the count per type, the total scripts and warnings, then one
    ''' WARNING line for each warning.
    ''' </summary>
    Private Shared Sub WriteValidationReport(result As BaselineExtractionResult, manifest As UpgradePackageManifest, warnings As List(Of String))
        Dim report As New StringBuilder()
        report.AppendLine("Baseline package " & manifest.PackageVersion & " from " & manifest.SourceDatabase & " at " & manifest.CreatedAt)
        report.AppendLine("tables=" & result.TableCount & ", functions=" & result.FunctionCount & ", views=" & result.ViewCount & ", procedures=" & result.ProcedureCount & ", triggers=" & result.TriggerCount & ", seedTables=" & result.SeedTableCount)
        report.AppendLine("scripts=" & manifest.Scripts.Count & ", warnings=" & warnings.Count)
        For Each warning In warnings
            report.AppendLine("WARNING: " & warning)
        Next
        File.WriteAllText(result.ValidationReportPath, report.ToString(), New UTF8Encoding(False))
    End Sub

    Private Shared Function QuoteName(name As String) As String
        ' Works like T-SQL QUOTENAME with brackets: the name is wrapped in [ ] and each "]" is
        ' doubled.
        Return "[" & name.Replace("]", "]]") & "]"
    End Function

    Private Shared Function SafeFileName(name As String) As String
        ' GetInvalidFileNameChars depends on the platform, so the same object name can give
        ' different file names on Windows and elsewhere.
        For Each invalidChar In Path.GetInvalidFileNameChars()
            name = name.Replace(invalidChar, "_"c)
        Next
        Return name
    End Function

    Private Shared Sub Report(progressCallback As Action(Of UpgradeProgressInfo), message As String, currentStep As Integer, totalSteps As Integer)
        ' Reporting is optional: with no callback, progress is skipped.
        If progressCallback Is Nothing Then Return
        progressCallback.Invoke(New UpgradeProgressInfo() With {.Message = message, .CurrentStep = currentStep, .TotalSteps = totalSteps})
    End Sub
End Class
