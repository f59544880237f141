' Creates a new SQL Server database and brings it to a working state in one pass. The pass
' validates the options, creates the database over the master connection, applies the latest
' baseline package and then any pending migrations through UpgradePackageRunner, seeds company,
' currency and admin values, and finally hands the connection details to a caller-supplied
' delegate. Progress goes out through an optional callback, and cancellation is polled through
' options.CancellationRequested between stages. Run catches every exception and reports it in the
' returned FreshInstallResult rather than throwing. Seeding must come after the packages, because
' ExecuteIfTableExists silently skips any table the packages have not yet created.
Imports System.Data.SqlClient

Public NotInheritable Class FreshInstallProcessor
    ''' <summary>
    ''' Seed defaults. Branch code MN is written as both branch_code and prefix in
    ''' sys_branch_master, and it is the preferred branch when the sc_loc script picks one.
    ''' </summary>
    Private Const DefaultBranchCode As String = "MN"
    Private Const DefaultBranchName As String = "Main Branch"
    Private Const DefaultInventoryCode As String = "01"
    Private Const DefaultInventoryName As String = "Main Inventory"
    ''' <summary>
    ''' Fixed at creation, so the new database does not take the server's default collation.
    ''' </summary>
    Private Const DefaultDatabaseCollation As String = "SQL_Latin1_General_CP1_CI_AS"
    ''' <summary>
    ''' Denominator for every success-path progress report; the failure reports in Run send 0 of 0
    ''' instead.
    ''' </summary>
    Private Const TotalFreshInstallSteps As Integer = 5

    ''' <summary>
    ''' Passed to the runner as ExcludedPackageVersions for both the baseline run and the migration
    ''' run, so a fresh install skips these versions.
    ''' </summary>
    Private Shared ReadOnly FreshInstallExcludedMigrationVersions As String() = New String() {
        "2026.05.11.023-financial-vat-account-parent-fix"
    }

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Validation happens inside the Try, so null or incomplete options also produce a failed
    ''' result instead of an exception. Callers must check Succeeded and HadFailure.
    ''' </summary>
    Public Shared Function Run(options As FreshInstallOptions, progressCallback As Action(Of UpgradeProgressInfo)) As FreshInstallResult
        Dim result As New FreshInstallResult()
        Try
            ValidateOptions(options)
            ' A blank PackageRoot falls back to the runner's default. The baseline is checked
            ' before any database is created, so a missing package leaves the server untouched.
            Dim packageRoot As String = If(String.IsNullOrWhiteSpace(options.PackageRoot), UpgradePackageRunner.GetDefaultPackageRoot(), options.PackageRoot)
            If Not UpgradePackageRunner.HasBaselinePackage(packageRoot) Then
                Throw New ApplicationException(UpgradePackageRunner.BuildMissingBaselinePackageMessage(packageRoot))
            End If

            Report(progressCallback, "Creating database " & options.TargetDatabaseName, 0, TotalFreshInstallSteps)
            CreateDatabase(options.MasterConnectionString, options.TargetDatabaseName)
            ' Set as soon as the database exists, so the caller can tell that one was created even
            ' if a later stage fails and Succeeded stays False.
            result.DatabaseCreated = True
            If IsCancellationRequested(options) Then
                Throw New OperationCanceledException("Process canceled by user.")
            End If

            Report(progressCallback, "Applying baseline package", 1, TotalFreshInstallSteps)
            ' One options object serves both the baseline and the migration runs. It is changed at
            ' the ContinueAfterSqlFailure line in between.
            Dim runnerOptions = New UpgradePackageExecutionOptions With {
                .ConnectionString = options.TargetConnectionString,
                .PackageRoot = packageRoot,
                .CancellationRequested = options.CancellationRequested,
                .ExcludedPackageVersions = New List(Of String)(FreshInstallExcludedMigrationVersions)
            }

            ' ApplicationVersion starts as the baseline version. It is replaced later only if the
            ' migration run reports a non-blank version.
            Dim baselineResult = UpgradePackageRunner.RunLatestBaseline(runnerOptions, progressCallback)
            result.ApplicationVersion = baselineResult.PackageVersion
            result.UsedPackageBaseline = True
            If baselineResult.WasCanceled Then
                Throw New OperationCanceledException("Process canceled by user.")
            End If
            ' Succeeded False is fatal and aborts the install. HadFailure with Succeeded True
            ' counts as warnings, which are recorded before the install continues.
            If Not baselineResult.Succeeded Then
                Throw New ApplicationException("Baseline package failed: " & baselineResult.ErrorMessage)
            End If
            If baselineResult.HadFailure Then
                result.HadFailure = True
                ' Math.Max makes a warning count at least once. For example, HadFailure with
                ' ErrorCount 0 adds 1, while ErrorCount 3 adds 3.
                result.ErrorCount += Math.Max(1, baselineResult.ErrorCount)
                result.ErrorMessage = AppendErrorMessage(result.ErrorMessage, "Baseline package warnings: " & baselineResult.ErrorMessage)
                Report(progressCallback, "Baseline package completed with warnings. Review setup log for details.", 1, TotalFreshInstallSteps)
            End If

            If IsCancellationRequested(options) Then
                Throw New OperationCanceledException("Process canceled by user.")
            End If

            Report(progressCallback, "Applying post-baseline migration packages", 2, TotalFreshInstallSteps)
            ' Set only after the baseline call has returned, so only the migration run receives
            ' True.
            runnerOptions.ContinueAfterSqlFailure = True
            Dim migrationResult = UpgradePackageRunner.RunPendingMigrations(runnerOptions, progressCallback)
            If migrationResult.WasCanceled Then
                Throw New OperationCanceledException("Process canceled by user.")
            End If
            If Not migrationResult.Succeeded Then
                Throw New ApplicationException("Migration package failed: " & migrationResult.ErrorMessage)
            End If
            If migrationResult.HadFailure Then
                result.HadFailure = True
                result.ErrorCount += Math.Max(1, migrationResult.ErrorCount)
                result.ErrorMessage = AppendErrorMessage(result.ErrorMessage, "Migration package warnings: " & migrationResult.ErrorMessage)
                Report(progressCallback, "Migration packages completed with warnings. Setup will continue.", 2, TotalFreshInstallSteps)
            End If
            ' A blank migration version, for instance when no migrations were pending, leaves the
            ' baseline version in place.
            If Not String.IsNullOrWhiteSpace(migrationResult.PackageVersion) Then
                result.ApplicationVersion = migrationResult.PackageVersion
            End If

            If IsCancellationRequested(options) Then
                Throw New OperationCanceledException("Process canceled by user.")
            End If

            ' No cancellation check follows this point, so seeding and connection registration
            ' always run once reached.
            Report(progressCallback, "Applying company and admin setup values", 4, TotalFreshInstallSteps)
            SeedSystemParameters(options)
            RegisterConnection(options)

            ' Final fallback chain: baseline or migration version, then
            ' options.ApplicationVersion, then Application.ProductVersion.
            If String.IsNullOrWhiteSpace(result.ApplicationVersion) Then
                result.ApplicationVersion = If(String.IsNullOrWhiteSpace(options.ApplicationVersion), Application.ProductVersion, options.ApplicationVersion)
            End If
            result.Succeeded = True
            If result.HadFailure Then
                Report(progressCallback, "Fresh database install completed with warnings. Review setup log for script errors.", 5, TotalFreshInstallSteps)
            Else
                Report(progressCallback, "Fresh database install completed", 5, TotalFreshInstallSteps)
            End If
        Catch ex As OperationCanceledException
            result.HadFailure = True
            result.ErrorCount += 1
            result.ErrorMessage = ex.Message
            Report(progressCallback, ex.Message, 0, 0)
        Catch ex As Exception
            result.HadFailure = True
            result.ErrorCount += 1
            result.ErrorMessage = ex.Message
            Report(progressCallback, "Fresh install failed: " & ex.Message, 0, 0)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Only these strings are required. CompanyName, phones and country may be blank; SafeText, the
    ''' DBNull mapping and the country fallback handle them during seeding.
    ''' </summary>
    Private Shared Sub ValidateOptions(options As FreshInstallOptions)
        If options Is Nothing Then
            Throw New ArgumentNullException(NameOf(options))
        End If
        If String.IsNullOrWhiteSpace(options.MasterConnectionString) Then
            Throw New ArgumentException("MasterConnectionString is required.")
        End If
        If String.IsNullOrWhiteSpace(options.TargetConnectionString) Then
            Throw New ArgumentException("TargetConnectionString is required.")
        End If
        If String.IsNullOrWhiteSpace(options.TargetDatabaseName) Then
            Throw New ArgumentException("TargetDatabaseName is required.")
        End If
        If String.IsNullOrWhiteSpace(options.CurrencyCode) Then
            Throw New ArgumentException("CurrencyCode is required.")
        End If
        If String.IsNullOrWhiteSpace(options.AdminId) Then
            Throw New ArgumentException("AdminId is required.")
        End If
        If String.IsNullOrWhiteSpace(options.AdminUserName) Then
            Throw New ArgumentException("AdminUserName is required.")
        End If
        If String.IsNullOrWhiteSpace(options.AdminPassword) Then
            Throw New ArgumentException("AdminPassword is required.")
        End If
    End Sub

    ''' <summary>
    ''' The name check runs first, so pointing at an existing database fails without touching it.
    ''' The name is spliced in through QuoteName because identifiers cannot be parameters.
    ''' CommandTimeout 0 means no time limit.
    ''' </summary>
    Private Shared Sub CreateDatabase(masterConnectionString As String, databaseName As String)
        Using cn As New SqlConnection(masterConnectionString)
            cn.Open()
            Using cmdCheck As New SqlCommand("SELECT COUNT(1) FROM sys.databases WHERE name=@name", cn)
                cmdCheck.Parameters.AddWithValue("@name", databaseName)
                If CInt(cmdCheck.ExecuteScalar()) > 0 Then
                    Throw New ApplicationException("Database already exists: " & databaseName)
                End If
            End Using
            Using cmd As New SqlCommand("CREATE DATABASE " & QuoteName(databaseName) & " COLLATE " & DefaultDatabaseCollation, cn)
                cmd.CommandTimeout = 0
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Shared Sub SeedSystemParameters(options As FreshInstallOptions)
        ' Discards pooled connections, including idle ones to the target left by the package runs.
        ' Later opens therefore get fresh connections after the single-user switch below.
        SqlConnection.ClearAllPools()

        Using cn As New SqlConnection(options.MasterConnectionString)
            cn.Open()
            ' READ_COMMITTED_SNAPSHOT can only be changed with no other sessions open, hence
            ' SINGLE_USER WITH ROLLBACK IMMEDIATE first. The Finally restores MULTI_USER even if a
            ' SET fails, and swallows its own error so the original exception is the one that
            ' surfaces.
            Try
                ExecuteNonQuery(cn, "ALTER DATABASE " & QuoteName(options.TargetDatabaseName) & " SET SINGLE_USER WITH ROLLBACK IMMEDIATE;", Nothing)
                ExecuteNonQuery(cn, "ALTER DATABASE " & QuoteName(options.TargetDatabaseName) & " SET READ_COMMITTED_SNAPSHOT ON;", Nothing)
                ExecuteNonQuery(cn, "ALTER DATABASE " & QuoteName(options.TargetDatabaseName) & " SET ALLOW_SNAPSHOT_ISOLATION ON;", Nothing)
            Finally
                Try
                    ExecuteNonQuery(cn, "ALTER DATABASE " & QuoteName(options.TargetDatabaseName) & " SET MULTI_USER;", Nothing)
                Catch
                End Try
            End Try
        End Using

        ' Second phase, on the target database. Each statement is guarded by a table-existence
        ' check. The inserts are guarded by IF NOT EXISTS, and the updates just rewrite values, so
        ' these statements do not duplicate rows.
        Using cn As New SqlConnection(options.TargetConnectionString)
            cn.Open()

            ' No WHERE clause, so every existing so_sales row takes the chosen currency.
            ExecuteIfTableExists(cn, "dbo", "so_sales", "UPDATE dbo.so_sales SET curr=@currency", Parameters("@currency", options.CurrencyCode))
            ExecuteIfTableExists(cn, "dbo", "cost_center", "IF NOT EXISTS (SELECT 1 FROM dbo.cost_center WHERE code='01') INSERT INTO dbo.cost_center (code,Name,Curr,Company,Create_date) VALUES ('01','Main Branch',@currency,'01',GETDATE())", Parameters("@currency", options.CurrencyCode))
            ExecuteIfTableExists(cn, "dbo", "param", "UPDATE dbo.param SET valuee=@currency WHERE code='CURR'", Parameters("@currency", options.CurrencyCode))
            ExecuteIfTableExists(cn, "dbo", "sys_branch_master", "IF NOT EXISTS (SELECT 1 FROM dbo.sys_branch_master) INSERT INTO dbo.sys_branch_master (company_code, branch_code, branch_name, prefix, modifiy_date) VALUES ('01', @defaultBranchCode, @defaultBranchName, @defaultBranchCode, GETDATE())",
                                 Parameters("@defaultBranchCode", DefaultBranchCode, "@defaultBranchName", DefaultBranchName))
            ExecuteIfTableExists(cn, "dbo", "posmsg", "UPDATE dbo.posmsg SET HdLine1=@companyName,HdLine2=@line2,HdLine3='',HdLine4='' WHERE loc_id=@defaultBranchCode; IF @@ROWCOUNT = 0 UPDATE dbo.posmsg SET HdLine1=@companyName,HdLine2=@line2,HdLine3='',HdLine4='' WHERE loc_id='01'",
                                 Parameters("@companyName", options.CompanyName, "@line2", "Tel-" & SafeText(options.Phone2) & "          Mobile-" & SafeText(options.Mobile), "@defaultBranchCode", DefaultBranchCode))
            ExecuteIfTableExists(cn, "dbo", "curr_master", "UPDATE dbo.curr_master SET rate=1,active=1 WHERE code=@currency", Parameters("@currency", options.CurrencyCode))
            ExecuteIfTableExists(cn, "dbo", "acc_master", "UPDATE dbo.acc_master SET curr_code=@currency", Parameters("@currency", options.CurrencyCode))
            ' Branch choice: MN if sys_branch_master has it, otherwise its lowest branch_code,
            ' otherwise MN. With branches AA and MN it picks MN; with only AA it picks AA. An
            ' empty sc_loc gets inventory 01 on that branch. A table holding only row 01, with no
            ' row on that branch, has row 01 moved to it.
            ExecuteIfTableExists(cn, "dbo", "sc_loc", "DECLARE @defaultBranchCode varchar(50); IF OBJECT_ID(N'dbo.sys_branch_master', N'U') IS NOT NULL SELECT TOP 1 @defaultBranchCode = branch_code FROM dbo.sys_branch_master ORDER BY CASE WHEN branch_code = @fallbackBranchCode THEN 0 ELSE 1 END, branch_code; IF @defaultBranchCode IS NULL OR LTRIM(RTRIM(@defaultBranchCode)) = '' SET @defaultBranchCode = @fallbackBranchCode; IF NOT EXISTS (SELECT 1 FROM dbo.sc_loc) BEGIN INSERT INTO dbo.sc_loc (code,name,curr,cost_loc,usr,company,role,branch_code) VALUES (@defaultInventoryCode,@defaultInventoryName,@currency,'01','10','01','ADMIN',@defaultBranchCode); END ELSE IF NOT EXISTS (SELECT 1 FROM dbo.sc_loc WHERE branch_code=@defaultBranchCode) AND (SELECT COUNT(1) FROM dbo.sc_loc) = 1 AND EXISTS (SELECT 1 FROM dbo.sc_loc WHERE code=@defaultInventoryCode) BEGIN UPDATE dbo.sc_loc SET branch_code=@defaultBranchCode WHERE code=@defaultInventoryCode; END",
                                 Parameters("@currency", options.CurrencyCode, "@fallbackBranchCode", DefaultBranchCode, "@defaultInventoryCode", DefaultInventoryCode, "@defaultInventoryName", DefaultInventoryName))
            ExecuteIfTableExists(cn, "dbo", "pos_pay_master", "IF NOT EXISTS (SELECT 1 FROM dbo.pos_pay_master WHERE pay_id='1') " &
                                                                             "INSERT INTO dbo.pos_pay_master (pay_id, pay_en_name, pay_ar_name, descr, pay_type) " &
                                                                             "VALUES ('1','General Revenue','General Revenue','','Cash In'); " &
                                                                             "IF NOT EXISTS (SELECT 1 FROM dbo.pos_pay_master WHERE pay_id='2') " &
                                                                             "INSERT INTO dbo.pos_pay_master (pay_id, pay_en_name, pay_ar_name, descr, pay_type) " &
                                                                             "VALUES ('2','General Expense','General Expense','','Cash Out');", Nothing)

            ' Rewrites the row whose User_Id is 10, including the id itself, so running this again
            ' finds no row to update.
            ExecuteIfTableExists(cn, "dbo", "UserMast", "UPDATE dbo.UserMast SET User_Id=@adminId, User_Name=@adminName, User_Pass=@adminPassword, usr=@adminId, U_MaxDix=100, company='01' WHERE User_Id=10",
                                 Parameters("@adminId", options.AdminId,
                                            "@adminName", options.AdminUserName,
                                            "@adminPassword", options.AdminPassword))
            ' A blank CountryCode becomes "BH". @format receives CurrencyDigits, and @licNo
            ' receives AdminId.
            ExecuteIfTableExists(cn, "dbo", "COMPANY_MASTER", "UPDATE dbo.COMPANY_MASTER SET name=@name,con_name='',lic_no=@licNo,tel2=@phone2,mobile=@mobile,fax='',bobox='',city='',country=@country,delflag='N',format=@format,reg='',hdrimg='NULL',ftrimg='NULL' WHERE code='01'",
                                 Parameters("@name", options.CompanyName,
                                            "@licNo", options.AdminId,
                                            "@phone2", SafeText(options.Phone2),
                                            "@mobile", SafeText(options.Mobile),
                                            "@country", If(String.IsNullOrWhiteSpace(options.CountryCode), "BH", options.CountryCode),
                                            "@format", options.CurrencyDigits))
        End Using
    End Sub

    ''' <summary>
    ''' Looks the table up in sys.tables by schema and name. When it is absent, the method returns
    ''' quietly and the SQL is never sent, so one missing table does not stop the rest of seeding.
    ''' </summary>
    Private Shared Sub ExecuteIfTableExists(cn As SqlConnection, schemaName As String, tableName As String, sql As String, parameters As Dictionary(Of String, Object))
        Using checkCmd As New SqlCommand("SELECT COUNT(1) FROM sys.tables t INNER JOIN sys.schemas s ON t.schema_id=s.schema_id WHERE s.name=@schema AND t.name=@table", cn)
            checkCmd.Parameters.AddWithValue("@schema", schemaName)
            checkCmd.Parameters.AddWithValue("@table", tableName)
            If CInt(checkCmd.ExecuteScalar()) = 0 Then
                Return
            End If
        End Using
        ExecuteNonQuery(cn, sql, parameters)
    End Sub

    ''' <summary>
    ''' Nothing values become DBNull.Value. In ADO.NET, a parameter whose Value is null counts as
    ''' not supplied and the command fails.
    ''' </summary>
    Private Shared Sub ExecuteNonQuery(cn As SqlConnection, sql As String, parameters As Dictionary(Of String, Object))
        Using cmd As New SqlCommand(sql, cn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            If parameters IsNot Nothing Then
                For Each kvp As KeyValuePair(Of String, Object) In parameters
                    cmd.Parameters.AddWithValue(kvp.Key, If(kvp.Value Is Nothing, DBNull.Value, kvp.Value))
                Next
            End If
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Function Parameters(ParamArray values As Object()) As Dictionary(Of String, Object)
        Dim result As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        If values Is Nothing Then Return result
        For i As Integer = 0 To values.Length - 2 Step 2
            result(Convert.ToString(values(i), Globalization.CultureInfo.InvariantCulture)) = values(i + 1)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Runs only when both an updater and a ConnectionName are supplied. The version passed is
    ''' taken from options or ProductVersion, not from the installed package version in the result.
    ''' </summary>
    Private Shared Sub RegisterConnection(options As FreshInstallOptions)
        If options.ConnectionUpdater IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(options.ConnectionName) Then
            options.ConnectionUpdater.Invoke(options.ConnectionName, options.ServerName, options.TargetDatabaseName, options.UserId, options.Password,
                                            If(String.IsNullOrWhiteSpace(options.ApplicationVersion), Application.ProductVersion, options.ApplicationVersion),
                                            options.InstallPath)
        End If
    End Sub

    ''' <summary>
    ''' Returns False when options or the delegate is missing, so cancellation is optional.
    ''' </summary>
    Private Shared Function IsCancellationRequested(options As FreshInstallOptions) As Boolean
        Return options IsNot Nothing AndAlso options.CancellationRequested IsNot Nothing AndAlso options.CancellationRequested.Invoke()
    End Function

    Private Shared Function SafeText(value As String) As String
        Return If(value Is Nothing, String.Empty, value)
    End Function

    ''' <summary>
    ''' Bracket-quotes an identifier and doubles any closing bracket, so "a]b" becomes "[a]]b]".
    ''' </summary>
    Private Shared Function QuoteName(value As String) As String
        Return "[" & value.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' A blank new message keeps the current one. Otherwise the texts are joined by a newline: "x"
    ''' plus "y" gives "x" NewLine "y", and a blank current message gives just "y".
    ''' </summary>
    Private Shared Function AppendErrorMessage(currentMessage As String, newMessage As String) As String
        Return If(String.IsNullOrWhiteSpace(newMessage),
                  currentMessage,
                  If(String.IsNullOrWhiteSpace(currentMessage),
                     newMessage,
                     currentMessage & Environment.NewLine & newMessage))
    End Function

    ''' <summary>
    ''' A null callback silently disables progress reporting.
    ''' </summary>
    Private Shared Sub Report(progressCallback As Action(Of UpgradeProgressInfo), message As String, currentStep As Integer, totalSteps As Integer)
        If progressCallback IsNot Nothing Then
            progressCallback.Invoke(New UpgradeProgressInfo With {.Message = message, .CurrentStep = currentStep, .TotalSteps = totalSteps})
        End If
    End Sub

End Class
