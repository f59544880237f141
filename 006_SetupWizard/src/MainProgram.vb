' Entry point of the setup wizard. With no --mode= argument it runs the Windows Forms startup
' context; otherwise it attaches a console, parses --key=value arguments into a CliLaunchOptions
' object and runs one of five command-line modes. Main parses the arguments, opens the shared
' cliLogger and dispatches through RunCli to a mode runner, whose integer result becomes the
' process exit code stored through code.SetCliExitCode. The mode runners build SQL connection
' strings and hand the work to the migration, file-deployment, fresh-install and
' baseline-extraction processors, echoing each processor's progress callbacks to both the console
' and the log. The logger is shared state: LogCli does nothing until InitializeCliLogger has run,
' and Main disposes the logger in its Finally block.
Imports System.Data.SqlClient
Imports System.IO

Public NotInheritable Class MainProgram

    ''' <summary>
    ''' Passed to AttachConsole to join the console of the process that started this one, so CLI
    ''' output appears in the caller's command window.
    ''' </summary>
    Private Const ATTACH_PARENT_PROCESS As Integer = -1

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Stays Nothing in GUI mode and before InitializeCliLogger runs; LogCli checks for this and
    ''' drops messages rather than failing.
    ''' </summary>
    Private Shared cliLogger As CliTextLogger

    ''' <summary>
    ''' Win32 console calls used only by EnsureConsoleAttached, so that Console.WriteLine output has
    ''' a window to reach in CLI mode.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function AttachConsole(dwProcessId As Integer) As Boolean
    End Function

    <System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function AllocConsole() As Boolean
    End Function

    <STAThread>
    Public Shared Sub Main()
        Try
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            ' If culture initialisation reports failure, nothing else runs. Exit code 1 is
            ' recorded, and the Return passes through the Finally block and leaves Main before the
            ' code after End Try.
            If Not CultureBootstrap.InitEnUS() Then
                code.SetCliExitCode(1)
                Return
            End If

            Dim args = Environment.GetCommandLineArgs()
            Dim cli As CliLaunchOptions = Nothing
            Dim cliError As String = String.Empty
            ' Any argument starting with --mode= selects CLI mode. Every other launch shows the
            ' GUI, even when other --key= arguments are present.
            If HasCliMode(args) Then
                ' The console must be attached before the first Console.WriteLine, including the
                ' parse-error message and usage text just below.
                EnsureConsoleAttached()

                cli = TryParseCliArgs(args, cliError)
                If cli Is Nothing Then
                    Console.WriteLine(If(String.IsNullOrWhiteSpace(cliError), "Invalid arguments.", cliError))
                    WriteUsage()
                    code.SetCliExitCode(1)
                    Environment.Exit(code.CliExitCode)
                    Return
                End If

                ' Set before logging starts. Main reads this flag after the Try block to decide
                ' whether to force the process to exit with the stored code.
                code.CliUpgradeMode = True
                InitializeCliLogger(cli)
                ' RunCli's result is the process exit code: 0 success, 1 bad arguments or no
                ' packages or an unexpected exception, 2 SQL, migration, fresh-install or
                ' extraction failure, 3 canceled upgrade, 4 file deployment failure.
                code.SetCliExitCode(RunCli(cli))
                Environment.Exit(code.CliExitCode)
                Return
            Else
                ' GUI path. It runs a message loop until the startup context ends, and because
                ' CliUpgradeMode stays False, Main simply returns afterwards.
                Application.Run(New StartupContext())
            End If
        Catch ex As Exception
            ' Exceptions from startup, or from anything RunCli does not catch itself, end up here.
            ' The short message goes to the console and the full stack trace goes to the log, if
            ' one is open.
            Console.WriteLine("Main: " & ex.Message)
            LogCli("Main: " & ex.ToString())
            code.SetCliExitCode(1)
        Finally
            If Not cliLogger Is Nothing Then
                cliLogger.Dispose()
                cliLogger = Nothing
            End If
        End Try

        ' GUI runs return normally. A CLI run only gets here when an exception occurred after
        ' CliUpgradeMode was set, and the Catch has already stored exit code 1.
        If Not code.CliUpgradeMode Then Return

        Environment.Exit(code.CliExitCode)
    End Sub

    ''' <summary>
    ''' Index 0 of GetCommandLineArgs is the executable path, so scanning starts at 1. Only the
    ''' prefix is checked: an empty or unknown mode value still selects CLI and is rejected later by
    ''' TryParseCliArgs.
    ''' </summary>
    Private Shared Function HasCliMode(args As String()) As Boolean
        If args Is Nothing Then Return False

        For i = 1 To args.Length - 1
            If args(i).StartsWith("--mode=", StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns the filled options, or Nothing with err set to a message for the console. Keys match
    ''' case-insensitively, and when a key is repeated the later value overwrites the earlier one.
    ''' </summary>
    Private Shared Function TryParseCliArgs(args As String(), ByRef err As String) As CliLaunchOptions
        err = String.Empty
        If args Is Nothing OrElse args.Length <= 1 Then
            err = "Missing command-line arguments."
            Return Nothing
        End If

        Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        For i = 1 To args.Length - 1
            Dim arg = args(i)
            ' Tokens without the -- prefix are ignored rather than rejected.
            If Not arg.StartsWith("--") Then
                Continue For
            End If

            ' The eqPos <= 2 check skips tokens with no '=' (IndexOf returns -1) and tokens such
            ' as '--=x' whose key is empty. For '--server=.\SQLEXPRESS', eqPos is 8, giving key
            ' 'server' and value '.\SQLEXPRESS'. Splitting at the first '=' keeps any later '='
            ' inside the value, and the value is not trimmed, so a password keeps its spaces.
            Dim eqPos = arg.IndexOf("="c)
            If eqPos <= 2 Then
                Continue For
            End If

            Dim key = arg.Substring(2, eqPos - 2).Trim()
            Dim value = arg.Substring(eqPos + 1)
            values(key) = value
        Next

        If Not values.ContainsKey("mode") Then
            err = "Missing required argument: --mode=upgrade|createfiles|full|fresh|extractbaseline"
            Return Nothing
        End If

        ' The mode is trimmed and lowercased, so '--MODE= Fresh' becomes 'fresh'. After this
        ' check, options.Mode holds one of the five lowercase names, which RunCli's Select Case
        ' relies on.
        Dim mode = values("mode").Trim().ToLowerInvariant()
        If mode <> "upgrade" AndAlso mode <> "createfiles" AndAlso mode <> "full" AndAlso mode <> "fresh" AndAlso mode <> "extractbaseline" Then
            err = "Unsupported mode. Use --mode=upgrade, --mode=createfiles, --mode=full, --mode=fresh, or --mode=extractbaseline"
            Return Nothing
        End If

        Dim options As New CliLaunchOptions()
        options.Mode = mode

        If values.ContainsKey("server") Then options.Server = values("server")
        If values.ContainsKey("database") Then options.Database = values("database")
        If values.ContainsKey("user") Then options.UserId = values("user")
        If values.ContainsKey("password") Then options.Password = values("password")
        If values.ContainsKey("installPath") Then options.InstallPath = values("installPath")
        If values.ContainsKey("version") Then options.SelectedVersion = values("version")
        If values.ContainsKey("connectionName") Then options.ConnectionName = values("connectionName")
        If values.ContainsKey("appVersion") Then options.ApplicationVersion = values("appVersion")
        ' Boolean flags go through ParseBoolean, so any value other than 1, true or yes (ignoring
        ' case) means False.
        If values.ContainsKey("shortcut") Then options.CreateShortcut = ParseBoolean(values("shortcut"))
        If values.ContainsKey("skipFiles") Then options.SkipFileDeployment = ParseBoolean(values("skipFiles"))
        ' Three aliases set TrustedConnection and are read in this order. When more than one is
        ' given, integratedSecurity wins over trustedConnection, which wins over trusted.
        If values.ContainsKey("trusted") Then options.TrustedConnection = ParseBoolean(values("trusted"))
        If values.ContainsKey("trustedConnection") Then options.TrustedConnection = ParseBoolean(values("trustedConnection"))
        If values.ContainsKey("integratedSecurity") Then options.TrustedConnection = ParseBoolean(values("integratedSecurity"))
        If values.ContainsKey("packageRoot") Then options.PackageRoot = values("packageRoot")
        If values.ContainsKey("cliLogFile") Then options.CliLogFilePath = values("cliLogFile")
        ' cliLogFile takes priority. logFile is used only when cliLogFile is absent or blank.
        If values.ContainsKey("logFile") AndAlso String.IsNullOrWhiteSpace(options.CliLogFilePath) Then options.CliLogFilePath = values("logFile")
        If values.ContainsKey("baselineVersion") Then options.BaselineVersion = values("baselineVersion")
        If values.ContainsKey("outputPath") Then options.OutputPath = values("outputPath")
        If values.ContainsKey("companyName") Then options.CompanyName = values("companyName")
        If values.ContainsKey("adminId") Then options.AdminId = values("adminId")
        If values.ContainsKey("adminUser") Then options.AdminUserName = values("adminUser")
        If values.ContainsKey("adminPassword") Then options.AdminPassword = values("adminPassword")
        If values.ContainsKey("currency") Then options.CurrencyCode = values("currency")
        If values.ContainsKey("country") Then options.CountryCode = values("country")
        If values.ContainsKey("phone2") Then options.Phone2 = values("phone2")
        If values.ContainsKey("mobile") Then options.Mobile = values("mobile")
        If values.ContainsKey("maxReportsV2RegistrationKey") Then options.MaxReportsV2RegistrationKey = values("maxReportsV2RegistrationKey")
        ' The Agent alias is read second, so it overrides the plain registration key when both are
        ' supplied.
        If values.ContainsKey("maxReportsV2AgentRegistrationKey") Then options.MaxReportsV2RegistrationKey = values("maxReportsV2AgentRegistrationKey")
        If values.ContainsKey("maxReportsV2CreateRegistrationKey") Then options.CreateMaxReportsV2RegistrationKeyIfMissing = ParseBoolean(values("maxReportsV2CreateRegistrationKey"))
        If values.ContainsKey("seedTables") Then options.SeedTables = ParseCsv(values("seedTables"))
        If values.ContainsKey("currencyDigits") Then
            Dim currencyDigits As Integer
            ' Integer.TryParse and Date.TryParse use the current culture. A bad value stops
            ' parsing with an error instead of being ignored.
            If Not Integer.TryParse(values("currencyDigits"), currencyDigits) Then
                err = "Invalid --currencyDigits value."
                Return Nothing
            End If
            options.CurrencyDigits = currencyDigits
        End If
        If values.ContainsKey("upgradeDate") Then
            Dim upgradeDateValue As Date
            If Not Date.TryParse(values("upgradeDate"), upgradeDateValue) Then
                err = "Invalid --upgradeDate value. Use a valid date like 2025-01-01."
                Return Nothing
            End If
            ' The time part is dropped. HasUpgradeDate marks the date as supplied, and
            ' InitializeCliLogger logs it only when this flag is set.
            options.UpgradeDate = upgradeDateValue.Date
            options.HasUpgradeDate = True
        End If

        ' Per-mode validation runs only after all keys are read, and required values must be
        ' present and non-blank. Mode 'full' must pass both this database check and the
        ' install-path check below.
        If mode = "upgrade" OrElse mode = "full" Then
            For Each requiredKey In {"server", "database"}
                If Not values.ContainsKey(requiredKey) OrElse String.IsNullOrWhiteSpace(values(requiredKey)) Then
                    err = "Missing required argument for " & mode & ": --" & requiredKey & "=..."
                    Return Nothing
                End If
            Next

            ' SQL authentication needs both a user and a password. With a trusted connection,
            ' neither is required.
            If Not options.TrustedConnection Then
                If String.IsNullOrWhiteSpace(options.UserId) OrElse String.IsNullOrWhiteSpace(options.Password) Then
                    err = "Missing SQL login credentials for " & mode & ". Supply --user/--password or use --trusted=true."
                    Return Nothing
                End If
            End If
        End If

        ' Mode 'fresh' needs an install path only when file deployment is not skipped. For
        ' example, --mode=fresh --skipFiles=true may omit --installPath.
        If mode = "createfiles" OrElse mode = "full" OrElse (mode = "fresh" AndAlso Not options.SkipFileDeployment) Then
            If Not values.ContainsKey("installPath") OrElse String.IsNullOrWhiteSpace(values("installPath")) Then
                err = "Missing required argument for " & mode & ": --installPath=..."
                Return Nothing
            End If
        End If

        ' Modes 'fresh' and 'extractbaseline' get the same server, database and credential checks
        ' as 'upgrade' and 'full'.
        If mode = "fresh" OrElse mode = "extractbaseline" Then
            For Each requiredKey In {"server", "database"}
                If Not values.ContainsKey(requiredKey) OrElse String.IsNullOrWhiteSpace(values(requiredKey)) Then
                    err = "Missing required argument for " & mode & ": --" & requiredKey & "=..."
                    Return Nothing
                End If
            Next

            If Not options.TrustedConnection Then
                If String.IsNullOrWhiteSpace(options.UserId) OrElse String.IsNullOrWhiteSpace(options.Password) Then
                    err = "Missing SQL login credentials for " & mode & ". Supply --user/--password or use --trusted=true."
                    Return Nothing
                End If
            End If
        End If

        ' For 'fresh', any company, admin, currency, country or connection field left blank gets a
        ' default, and a currencyDigits of 0 or below becomes 3. The connection name default is
        ' used by the later file-deployment step, because RunCliFresh passes an empty connection
        ' name to the fresh-install processor itself.
        If mode = "fresh" Then
            If String.IsNullOrWhiteSpace(options.CompanyName) Then options.CompanyName = "Company Name"
            If String.IsNullOrWhiteSpace(options.AdminId) Then options.AdminId = "10"
            If String.IsNullOrWhiteSpace(options.AdminUserName) Then options.AdminUserName = "admin"
            If String.IsNullOrWhiteSpace(options.AdminPassword) Then options.AdminPassword = options.Password
            If String.IsNullOrWhiteSpace(options.CurrencyCode) Then options.CurrencyCode = "BD"
            If options.CurrencyDigits <= 0 Then options.CurrencyDigits = 3
            If String.IsNullOrWhiteSpace(options.CountryCode) Then options.CountryCode = "BH"
            If String.IsNullOrWhiteSpace(options.ConnectionName) Then options.ConnectionName = "PrisaVex"
        End If

        Return options
    End Function

    ''' <summary>
    ''' Dispatches on the already-validated mode. 'full' runs the upgrade first and deploys files
    ''' only when the upgrade returned 0, passing isUpgrade True so the installed application is
    ''' started afterwards. Any exception thrown by a runner becomes exit code 1 here.
    ''' </summary>
    Private Shared Function RunCli(cli As CliLaunchOptions) As Integer
        Try
            LogCli("CLI mode: " & cli.Mode)

            Select Case cli.Mode
                Case "upgrade"
                    Return RunCliUpgrade(cli)
                Case "createfiles"
                    Return RunCliCreateFiles(cli, False)
                Case "full"
                    Dim upgradeExit = RunCliUpgrade(cli)
                    If upgradeExit <> 0 Then Return upgradeExit
                    Return RunCliCreateFiles(cli, True)
                Case "fresh"
                    Return RunCliFresh(cli)
                Case "extractbaseline"
                    Return RunCliExtractBaseline(cli)
                Case Else
                    Console.WriteLine("Unsupported mode: " & cli.Mode)
                    Return 1
            End Select
        Catch ex As Exception
            Console.WriteLine("CLI fatal error: " & ex.Message)
            LogCli("CLI fatal error: " & ex.ToString())
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 on success, including migrations that finished with warnings. It returns 1 when
    ''' the package root holds no migration packages, 2 when the SQL preflight or the migration run
    ''' fails, and 3 when the run was canceled.
    ''' </summary>
    Private Shared Function RunCliUpgrade(cli As CliLaunchOptions) As Integer
        Console.WriteLine("[upgrade] starting")
        LogCli("[upgrade] starting")

        ' A blank --packageRoot falls back to the runner's default package location.
        Dim packageRoot = If(String.IsNullOrWhiteSpace(cli.PackageRoot), UpgradePackageRunner.GetDefaultPackageRoot(), cli.PackageRoot)
        If UpgradePackageRunner.HasMigrationPackages(packageRoot) Then
            Dim packageOptions As New UpgradePackageExecutionOptions()
            packageOptions.ConnectionString = BuildConnectionString(cli.Server, cli.Database, cli.UserId, cli.Password, cli.TrustedConnection)
            packageOptions.PackageRoot = packageRoot
            ' Migration versions reserved for fresh installs are excluded, so an upgrade run skips
            ' them.
            packageOptions.ExcludedPackageVersions = UpgradePackageRunner.GetFreshInstallOnlyMigrationVersions()
            ' With ContinueAfterSqlFailure set, this method treats HadFailure only as warnings.
            ' Only Succeeded being False makes it return 2.
            packageOptions.ContinueAfterSqlFailure = True
            packageOptions.PreserveExistingHtmlTemplates = True
            Dim sqlPreflightError As String = String.Empty
            ' Opening a connection first turns an unreachable server or a bad login into a logged,
            ' detailed message and exit code 2, before any migration starts.
            If Not TryOpenSqlConnectionForCli(packageOptions.ConnectionString, cli, "upgrade", sqlPreflightError) Then
                Console.WriteLine("[upgrade] SQL connection failed: " & sqlPreflightError)
                LogCli("[upgrade] SQL connection failed: " & sqlPreflightError)
                Return 2
            End If

            Dim packageResult = UpgradePackageRunner.RunPendingMigrations(packageOptions, AddressOf WriteUpgradeProgress)

            ' Cancellation is checked first, so a canceled run returns 3 even if it also recorded
            ' failures.
            If packageResult.WasCanceled Then
                Console.WriteLine("[upgrade] canceled")
                LogCli("[upgrade] canceled")
                Return 3
            End If

            If packageResult.HadFailure Then
                Console.WriteLine("[upgrade] package migrations completed with warnings: " & packageResult.ErrorCount.ToString())
                LogCli("[upgrade] package migrations completed with warnings: " & packageResult.ErrorCount.ToString())
                If Not String.IsNullOrWhiteSpace(packageResult.ErrorMessage) Then
                    Console.WriteLine("[upgrade] package migration warning details: " & packageResult.ErrorMessage)
                    LogCli("[upgrade] package migration warning details: " & packageResult.ErrorMessage)
                End If
            End If

            If packageResult.Succeeded Then
                If packageResult.HadFailure Then
                    Console.WriteLine("[upgrade] package migrations finished with warnings")
                    LogCli("[upgrade] package migrations finished with warnings")
                Else
                    Console.WriteLine("[upgrade] package migrations finished")
                    LogCli("[upgrade] package migrations finished")
                End If
            Else
                Console.WriteLine("[upgrade] package migration failed: " & packageResult.ErrorMessage)
                LogCli("[upgrade] package migration failed: " & packageResult.ErrorMessage)
                Return 2
            End If

            Return 0
        End If

        ' Reached only when the package root has no migration packages. There is no other upgrade
        ' path here, so the run ends with exit code 1.
        Console.WriteLine("[upgrade] no package migrations found. Legacy aitdata.xml fallback has been removed.")
        LogCli("[upgrade] no package migrations found; legacy XML fallback removed")
        Return 1
    End Function

    ''' <summary>
    ''' Returns 4 when deployment fails and 0 otherwise. isUpgrade is True only when called from
    ''' mode 'full', and then the installed application is started after a successful deployment.
    ''' </summary>
    Private Shared Function RunCliCreateFiles(cli As CliLaunchOptions, isUpgrade As Boolean) As Integer
        Console.WriteLine("[createfiles] starting")
        LogCli("[createfiles] starting")

        ' UpdateConnectionRegistration is handed to the processor as its connection callback. That
        ' callback does nothing when the connection name is blank.
        Dim createFilesResult = CreateFilesProcessor.Run(New CreateFilesProcessOptions() With {
            .InstallPath = cli.InstallPath,
            .CreateDesktopShortcut = cli.CreateShortcut,
            .IsUpgrade = isUpgrade,
            .ApplicationVersion = cli.ApplicationVersion,
            .ConnectionName = cli.ConnectionName,
            .ServerName = cli.Server,
            .DatabaseName = cli.Database,
            .UserId = cli.UserId,
            .Password = cli.Password,
            .TrustedConnection = cli.TrustedConnection,
            .MaxReportsV2RegistrationKey = cli.MaxReportsV2RegistrationKey,
            .CreateMaxReportsV2RegistrationKeyIfMissing = cli.CreateMaxReportsV2RegistrationKeyIfMissing,
            .ConnectionUpdater = AddressOf UpdateConnectionRegistration
        }, AddressOf WriteCreateFilesProgress)

        If Not createFilesResult.Succeeded Then
            Console.WriteLine("[createfiles] failed: " & createFilesResult.ErrorMessage)
            LogCli("[createfiles] failed: " & createFilesResult.ErrorMessage)
            Return 4
        End If

        Console.WriteLine("[createfiles] success")
        Console.WriteLine("[createfiles] application path: " & createFilesResult.ApplicationPath)
        LogCli("[createfiles] success")
        LogCli("[createfiles] application path: " & createFilesResult.ApplicationPath)

        ' The application is started only for upgrades. Plain 'createfiles' and 'fresh'
        ' deployments leave it closed.
        If isUpgrade Then
            LaunchMainApplication(createFilesResult.ApplicationPath, cli.InstallPath)
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Runs the fresh install with two connection strings: one to the master database and one to
    ''' the target database. Files are then deployed unless --skipFiles was given. It returns 2 when
    ''' the fresh install fails, 4 when deployment fails and 0 otherwise; warnings alone do not
    ''' change the exit code.
    ''' </summary>
    Private Shared Function RunCliFresh(cli As CliLaunchOptions) As Integer
        Console.WriteLine("[fresh] starting")
        LogCli("[fresh] starting")

        Dim freshResult = FreshInstallProcessor.Run(New FreshInstallOptions() With {
            .MasterConnectionString = BuildMasterConnectionString(cli.Server, cli.UserId, cli.Password, cli.TrustedConnection),
            .TargetConnectionString = BuildConnectionString(cli.Server, cli.Database, cli.UserId, cli.Password, cli.TrustedConnection),
            .TargetDatabaseName = cli.Database,
            .PackageRoot = cli.PackageRoot,
            .InstallPath = cli.InstallPath,
            .CreateDesktopShortcut = cli.CreateShortcut,
            .ApplicationVersion = cli.ApplicationVersion,
            .ConnectionName = String.Empty,
            .ServerName = cli.Server,
            .UserId = cli.UserId,
            .Password = cli.Password,
            .CompanyName = cli.CompanyName,
            .AdminId = cli.AdminId,
            .AdminUserName = cli.AdminUserName,
            .AdminPassword = cli.AdminPassword,
            .CurrencyCode = cli.CurrencyCode,
            .CurrencyDigits = cli.CurrencyDigits,
            .CountryCode = cli.CountryCode,
            .Phone2 = cli.Phone2,
            .Mobile = cli.Mobile
        }, AddressOf WriteFreshProgress)

        If Not freshResult.Succeeded Then
            Console.WriteLine("[fresh] failed: " & freshResult.ErrorMessage)
            LogCli("[fresh] failed: " & freshResult.ErrorMessage)
            Return 2
        End If

        If freshResult.HadFailure Then
            Console.WriteLine("[fresh] completed with warnings: " & freshResult.ErrorCount.ToString())
            LogCli("[fresh] completed with warnings: " & freshResult.ErrorCount.ToString())
            If Not String.IsNullOrWhiteSpace(freshResult.ErrorMessage) Then
                Console.WriteLine("[fresh] warning details: " & freshResult.ErrorMessage)
                LogCli("[fresh] warning details: " & freshResult.ErrorMessage)
            End If
        End If

        ' The version reported by the fresh install replaces the command-line appVersion, so the
        ' following file deployment uses it. A blank result keeps the value that was supplied.
        If Not String.IsNullOrWhiteSpace(freshResult.ApplicationVersion) Then
            cli.ApplicationVersion = freshResult.ApplicationVersion
        End If

        If cli.SkipFileDeployment Then
            Console.WriteLine("[fresh] success")
            LogCli("[fresh] success")
            Return 0
        End If

        ' isUpgrade is False here, so deployment after a fresh install does not start the
        ' application.
        Dim filesExitCode = RunCliCreateFiles(cli, False)
        If filesExitCode <> 0 Then Return filesExitCode

        Console.WriteLine("[fresh] success")
        LogCli("[fresh] success")
        Return 0
    End Function

    ''' <summary>
    ''' Extracts a baseline package from the source database and reports its package, manifest and
    ''' validation-report paths. The output goes to --outputPath, or to --packageRoot when no output
    ''' path is given. Returns 2 on failure and 0 on success.
    ''' </summary>
    Private Shared Function RunCliExtractBaseline(cli As CliLaunchOptions) As Integer
        Console.WriteLine("[extractbaseline] starting")
        LogCli("[extractbaseline] starting")

        Dim baselineResult = BaselinePackageExtractor.Extract(New BaselineExtractionOptions() With {
            .ConnectionString = BuildConnectionString(cli.Server, cli.Database, cli.UserId, cli.Password, cli.TrustedConnection),
            .OutputRoot = If(String.IsNullOrWhiteSpace(cli.OutputPath), cli.PackageRoot, cli.OutputPath),
            .BaselineVersion = cli.BaselineVersion,
            .SourceDatabaseName = cli.Database,
            .SeedTables = cli.SeedTables
        }, AddressOf WriteExtractBaselineProgress)

        If Not baselineResult.Succeeded Then
            Console.WriteLine("[extractbaseline] failed: " & baselineResult.ErrorMessage)
            LogCli("[extractbaseline] failed: " & baselineResult.ErrorMessage)
            Return 2
        End If

        Console.WriteLine("[extractbaseline] package: " & baselineResult.PackagePath)
        Console.WriteLine("[extractbaseline] manifest: " & baselineResult.ManifestPath)
        Console.WriteLine("[extractbaseline] validation: " & baselineResult.ValidationReportPath)
        ' The object counts go to the console only; the log records just the three paths.
        Console.WriteLine("[extractbaseline] tables=" & baselineResult.TableCount.ToString() _
                          & ", views=" & baselineResult.ViewCount.ToString() _
                          & ", procedures=" & baselineResult.ProcedureCount.ToString() _
                          & ", functions=" & baselineResult.FunctionCount.ToString() _
                          & ", triggers=" & baselineResult.TriggerCount.ToString() _
                          & ", seedTables=" & baselineResult.SeedTableCount.ToString() _
                          & ", warnings=" & baselineResult.WarningCount.ToString())
        LogCli("[extractbaseline] package: " & baselineResult.PackagePath)
        LogCli("[extractbaseline] manifest: " & baselineResult.ManifestPath)
        LogCli("[extractbaseline] validation: " & baselineResult.ValidationReportPath)

        Return 0
    End Function

    ''' <summary>
    ''' A server value containing '@' is read as instance@database-file. For example,
    ''' '.\SQLEXPRESS@C:\Data\app.mdf' gives DataSource '.\SQLEXPRESS' and AttachDBFilename
    ''' 'C:\Data\app.mdf', using Windows authentication and a user instance; database, user,
    ''' password and the trusted flag are all ignored in that form.
    ''' </summary>
    Private Shared Function BuildConnectionString(server As String, database As String, userId As String, password As String, Optional trustedConnection As Boolean = False) As String
        If server.Contains("@") Then
            Dim serv = server.Split("@"c)

            Dim sqlBuilder As New SqlConnectionStringBuilder() With {
                .DataSource = serv(0).Trim(),
                .AttachDBFilename = serv(1).Trim(),
                .IntegratedSecurity = True,
                .ConnectTimeout = 30,
                .UserInstance = True
            }

            Return sqlBuilder.ConnectionString
        End If

        ' In the normal form, null inputs become empty strings and all but the password are
        ' trimmed. PersistSecurityInfo False stops an opened connection's ConnectionString from
        ' returning the password.
        Dim builder As New SqlConnectionStringBuilder()
        builder.DataSource = If(server, String.Empty).Trim()
        builder.InitialCatalog = If(database, String.Empty).Trim()
        builder.ConnectTimeout = 30
        builder.PersistSecurityInfo = False

        ' With a trusted connection, no user or password is written into the string at all.
        If trustedConnection Then
            builder.IntegratedSecurity = True
        Else
            builder.UserID = If(userId, String.Empty).Trim()
            builder.Password = If(password, String.Empty)
        End If

        Return builder.ConnectionString
    End Function

    ''' <summary>
    ''' Builds a connection to the master database on the same server for the fresh install. For the
    ''' instance@file form, only the instance part is kept and the chosen authentication is applied,
    ''' without a user instance. Otherwise it delegates to BuildConnectionString with database
    ''' 'master'.
    ''' </summary>
    Private Shared Function BuildMasterConnectionString(server As String, userId As String, password As String, Optional trustedConnection As Boolean = False) As String
        If server.Contains("@") Then
            Dim serv = server.Split("@"c)
            Dim builder As New SqlConnectionStringBuilder()
            builder.DataSource = serv(0).Trim()
            builder.InitialCatalog = "master"
            builder.ConnectTimeout = 30
            If trustedConnection Then
                builder.IntegratedSecurity = True
            Else
                builder.UserID = If(userId, String.Empty).Trim()
                builder.Password = If(password, String.Empty)
            End If
            Return builder.ConnectionString
        End If

        Return BuildConnectionString(server, "master", userId, password, trustedConnection)
    End Function

    ''' <summary>
    ''' Logs the target server, database, authentication mode and login, but not the password. It
    ''' then opens and closes one connection and logs what the server reports. Failures are returned
    ''' as False with errorMessage filled in, rather than thrown.
    ''' </summary>
    Private Shared Function TryOpenSqlConnectionForCli(connectionString As String, cli As CliLaunchOptions, operationName As String, ByRef errorMessage As String) As Boolean
        errorMessage = String.Empty

        Try
            Dim authMode As String = If(cli IsNot Nothing AndAlso cli.TrustedConnection, "trusted", "sql")
            ' For a trusted connection, or when no options are given, the login is shown as the
            ' current Windows identity instead of a user name.
            Dim loginName As String = If(cli Is Nothing OrElse cli.TrustedConnection, "(current Windows identity)", If(cli.UserId, String.Empty).Trim())
            LogCli("[" & operationName & "] SQL preflight target: server=" & SafeLogValue(If(cli Is Nothing, String.Empty, cli.Server)) _
                   & "; database=" & SafeLogValue(If(cli Is Nothing, String.Empty, cli.Database)) _
                   & "; auth=" & authMode _
                   & "; login=" & SafeLogValue(loginName))

            Using connection As New SqlConnection(connectionString)
                connection.Open()
                LogCli("[" & operationName & "] SQL preflight connected: serverVersion=" & SafeLogValue(connection.ServerVersion) _
                       & "; database=" & SafeLogValue(connection.Database) _
                       & "; dataSource=" & SafeLogValue(connection.DataSource))
            End Using

            Return True
        Catch sqlEx As SqlException
            ' A SqlException gets the detailed one-line format. Any other exception is reduced to
            ' its type name and message.
            errorMessage = FormatSqlExceptionForLog(sqlEx)
            Return False
        Catch ex As Exception
            errorMessage = ex.GetType().Name & ": " & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the first SqlError when there is one, and otherwise falls back to the exception's own
    ''' number, state and class. For example, a first error with Number 50000, State 1 and Class 16
    ''' gives text starting 'SQL error 50000 state 1 class 16; server=...'.
    ''' </summary>
    Private Shared Function FormatSqlExceptionForLog(ex As SqlException) As String
        If ex Is Nothing Then Return "SQL error: (none)"

        Dim firstError As SqlError = If(ex.Errors IsNot Nothing AndAlso ex.Errors.Count > 0, ex.Errors(0), Nothing)
        Dim number As String = If(firstError Is Nothing, ex.Number.ToString(), firstError.Number.ToString())
        Dim state As String = If(firstError Is Nothing, ex.State.ToString(), firstError.State.ToString())
        Dim classValue As String = If(firstError Is Nothing, ex.[Class].ToString(), firstError.[Class].ToString())
        Dim serverName As String = If(firstError Is Nothing, String.Empty, firstError.Server)
        Dim lineNumber As String = If(firstError Is Nothing, "0", firstError.LineNumber.ToString())

        Return "SQL error " & number & " state " & state & " class " & classValue _
            & "; server=" & SafeLogValue(serverName) _
            & "; line=" & lineNumber _
            & "; clientConnectionId=" & ex.ClientConnectionId.ToString() _
            & "; message=" & ex.Message
    End Function

    ''' <summary>
    ''' Blank values are logged as '(empty)', so a missing field stays visible in the log line
    ''' instead of disappearing.
    ''' </summary>
    Private Shared Function SafeLogValue(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return "(empty)"
        Return value.Trim()
    End Function

    ''' <summary>
    ''' Callback for CreateFilesProcessor. When the connection name is blank it returns at once, so
    ''' 'createfiles' without --connectionName registers nothing. The final argument is a fixed
    ''' string passed through unchanged.
    ''' </summary>
    Private Shared Sub UpdateConnectionRegistration(connectionName As String, serverName As String, databaseName As String, userId As String, password As String, applicationVersion As String, installPath As String)
        If String.IsNullOrWhiteSpace(connectionName) Then Return
        code.frm_conn.Ensure_Connection_Registration(connectionName, serverName, databaseName, userId, password, applicationVersion, installPath, "RETA")
    End Sub

    ''' <summary>
    ''' All four progress writers have the same shape. The message is written when it is non-blank,
    ''' and a progress line only when TotalSteps is above 0; for example, CurrentStep 3 with
    ''' TotalSteps 10 prints '[upgrade] progress 3/10'.
    ''' </summary>
    Private Shared Sub WriteUpgradeProgress(info As UpgradeProgressInfo)
        If info Is Nothing Then Return

        If Not String.IsNullOrWhiteSpace(info.Message) Then
            Console.WriteLine("[upgrade] " & info.Message)
            LogCli("[upgrade] " & info.Message)
        End If

        If info.TotalSteps > 0 Then
            Console.WriteLine("[upgrade] progress " & info.CurrentStep.ToString() & "/" & info.TotalSteps.ToString())
            LogCli("[upgrade] progress " & info.CurrentStep.ToString() & "/" & info.TotalSteps.ToString())
        End If
    End Sub

    ''' <summary>
    ''' Same as the upgrade writer, with the '[createfiles]' prefix and the file-deployment progress
    ''' type.
    ''' </summary>
    Private Shared Sub WriteCreateFilesProgress(info As CreateFilesProgressInfo)
        If info Is Nothing Then Return

        If Not String.IsNullOrWhiteSpace(info.Message) Then
            Console.WriteLine("[createfiles] " & info.Message)
            LogCli("[createfiles] " & info.Message)
        End If

        If info.TotalSteps > 0 Then
            Console.WriteLine("[createfiles] progress " & info.CurrentStep.ToString() & "/" & info.TotalSteps.ToString())
            LogCli("[createfiles] progress " & info.CurrentStep.ToString() & "/" & info.TotalSteps.ToString())
        End If
    End Sub

    ''' <summary>
    ''' Same pattern with the '[fresh]' prefix. The fresh install reports through the upgrade
    ''' progress type.
    ''' </summary>
    Private Shared Sub WriteFreshProgress(info As UpgradeProgressInfo)
        If info Is Nothing Then Return

        If Not String.IsNullOrWhiteSpace(info.Message) Then
            Console.WriteLine("[fresh] " & info.Message)
            LogCli("[fresh] " & info.Message)
        End If

        If info.TotalSteps > 0 Then
            Console.WriteLine("[fresh] progress " & info.CurrentStep.ToString() & "/" & info.TotalSteps.ToString())
            LogCli("[fresh] progress " & info.CurrentStep.ToString() & "/" & info.TotalSteps.ToString())
        End If
    End Sub

    ''' <summary>
    ''' Same pattern with the '[extractbaseline]' prefix.
    ''' </summary>
    Private Shared Sub WriteExtractBaselineProgress(info As UpgradeProgressInfo)
        If info Is Nothing Then Return

        If Not String.IsNullOrWhiteSpace(info.Message) Then
            Console.WriteLine("[extractbaseline] " & info.Message)
            LogCli("[extractbaseline] " & info.Message)
        End If

        If info.TotalSteps > 0 Then
            Console.WriteLine("[extractbaseline] progress " & info.CurrentStep.ToString() & "/" & info.TotalSteps.ToString())
            LogCli("[extractbaseline] progress " & info.CurrentStep.ToString() & "/" & info.TotalSteps.ToString())
        End If
    End Sub

    ''' <summary>
    ''' Uses --cliLogFile or --logFile when given. Otherwise it uses
    ''' Logs\SetupWizardCli_&lt;mode&gt;_&lt;database&gt;_&lt;yyyyMMdd_HHmmss&gt;.log under the
    ''' startup folder, with a blank database shown as 'general' and characters invalid in file
    ''' names replaced by '_'. For example, mode fresh and database 'my:db' at 14:05:09 give a file
    ''' name containing 'fresh_my_db' and ending '_140509.log'.
    ''' </summary>
    Private Shared Sub InitializeCliLogger(cli As CliLaunchOptions)
        Dim requestedPath As String = If(cli Is Nothing, String.Empty, cli.CliLogFilePath)
        Dim databaseName As String = If(String.IsNullOrWhiteSpace(cli.Database), "general", cli.Database.Trim())
        For Each invalidChar In IO.Path.GetInvalidFileNameChars()
            databaseName = databaseName.Replace(invalidChar, "_"c)
        Next

        Dim effectivePath As String = requestedPath
        If String.IsNullOrWhiteSpace(effectivePath) Then
            Dim logDir As String = IO.Path.Combine(Application.StartupPath, "Logs")
            effectivePath = IO.Path.Combine(logDir, String.Format("SetupWizardCli_{0}_{1}_{2}.log", cli.Mode, databaseName, DateTime.Now.ToString("yyyyMMdd_HHmmss")))
        End If

        ' The path is echoed to the console so the caller can find the log.
        cliLogger = New CliTextLogger(effectivePath)
        Console.WriteLine("CLI log file: " & effectivePath)
        LogCli("Log file created: " & effectivePath)
        If Not cli Is Nothing AndAlso cli.HasUpgradeDate Then
            LogCli("Selected upgrade date: " & cli.UpgradeDate.Value.ToString("yyyy-MM-dd"))
        End If
    End Sub

    ''' <summary>
    ''' Messages sent before InitializeCliLogger, such as argument errors, reach only the console.
    ''' </summary>
    Private Shared Sub LogCli(message As String)
        If Not cliLogger Is Nothing Then
            cliLogger.WriteLine(message)
        End If
    End Sub

    ''' <summary>
    ''' Only '1', 'true' or 'yes' (case-insensitive, after trimming) count as True. For example, '
    ''' Yes ' gives True, while 'on', '2' or a blank value give False.
    ''' </summary>
    Private Shared Function ParseBoolean(value As String) As Boolean
        If String.IsNullOrWhiteSpace(value) Then Return False
        value = value.Trim()
        Return value = "1" OrElse value.Equals("true", StringComparison.OrdinalIgnoreCase) OrElse value.Equals("yes", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Blank parts are dropped and the rest are trimmed, so ' dbo.param, ,dbo.curr_master ' becomes
    ''' two entries. Blank input returns an empty list, not Nothing.
    ''' </summary>
    Private Shared Function ParseCsv(value As String) As List(Of String)
        Dim result As New List(Of String)()
        If String.IsNullOrWhiteSpace(value) Then Return result

        For Each part In value.Split(","c)
            If Not String.IsNullOrWhiteSpace(part) Then
                result.Add(part.Trim())
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Tries to join the parent's console first. A new console is allocated only when there is no
    ''' parent console to attach to.
    ''' </summary>
    Private Shared Sub EnsureConsoleAttached()
        If Not AttachConsole(ATTACH_PARENT_PROCESS) Then
            AllocConsole()
        End If
    End Sub

    ''' <summary>
    ''' Starts the installed executable after an upgrade deployment and does not wait for it; the
    ''' process handle is released at once. Any failure is written to the console and log without
    ''' being rethrown, so the run's exit code stays 0.
    ''' </summary>
    Private Shared Sub LaunchMainApplication(applicationPath As String, installPath As String)
        Try
            Dim exePath As String = String.Empty
            If Not String.IsNullOrWhiteSpace(applicationPath) AndAlso File.Exists(applicationPath) Then
                exePath = applicationPath.Trim()
            ElseIf Not String.IsNullOrWhiteSpace(installPath) Then
                Dim fallbackPath = Path.Combine(installPath.Trim(), "PrisaVex.exe")
                If File.Exists(fallbackPath) Then
                    exePath = fallbackPath
                End If
            End If

            If String.IsNullOrWhiteSpace(exePath) Then
                Console.WriteLine("[startup] skipped: PrisaVex.exe was not found.")
                LogCli("[startup] skipped: PrisaVex.exe was not found.")
                Return
            End If

            Dim psi As New ProcessStartInfo() With {
                .FileName = exePath,
                .WorkingDirectory = IO.Path.GetDirectoryName(exePath),
                .UseShellExecute = True
            }

            Dim proc = Process.Start(psi)
            If Not proc Is Nothing Then proc.Dispose()
            Console.WriteLine("[startup] main app started: " & exePath)
            LogCli("[startup] main app started: " & exePath)
        Catch ex As Exception
            Console.WriteLine("[startup] failed: " & ex.Message)
            LogCli("[startup] failed: " & ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Printed after an argument error. The examples show which arguments each mode requires,
    ''' including the trusted and skipFiles variants.
    ''' </summary>
    Private Shared Sub WriteUsage()
        Console.WriteLine("Usage:")
        Console.WriteLine("  Setup Wizard.exe --mode=upgrade --server=.\SQLEXPRESS --database=ait_erp --user=sa --password=12345 --upgradeDate=2025-01-01")
        Console.WriteLine("  Setup Wizard.exe --mode=upgrade --server=DBHOST\SQL_SERVER --database=ait_erp --trusted=true")
        Console.WriteLine("  Setup Wizard.exe --mode=createfiles --installPath=C:\Program Files (x86)\Example Vendor\Max ERP Solution --shortcut=true --connectionName=Default --server=.\SQLEXPRESS --database=ait_erp --user=sa --password=12345 --appVersion=1.0.0.0")
        Console.WriteLine("  Setup Wizard.exe --mode=createfiles --installPath=C:\Program Files (x86)\Example Vendor\Max ERP Solution --maxReportsV2RegistrationKey=YOUR_SERVER_REGISTRATION_KEY")
        Console.WriteLine("  Setup Wizard.exe --mode=full --server=.\SQLEXPRESS --database=ait_erp --user=sa --password=12345 --upgradeDate=2025-01-01 --installPath=C:\Program Files (x86)\Example Vendor\Max ERP Solution --shortcut=true --connectionName=Default --appVersion=1.0.0.0")
        Console.WriteLine("  Setup Wizard.exe --mode=fresh --server=.\SQLEXPRESS --database=ait_erp --user=sa --password=12345 --installPath=C:\Program Files (x86)\Example Vendor\Max ERP Solution --companyName=""Company Name"" --adminId=10 --adminUser=admin --adminPassword=12345 --currency=BD --currencyDigits=3")
        Console.WriteLine("  Setup Wizard.exe --mode=fresh --server=DBHOST\SQL_SERVER --database=FreshDataBase_BaselineTest --trusted=true --skipFiles=true --companyName=""Company Name"" --adminId=10 --adminUser=admin --adminPassword=admin --currency=BD --currencyDigits=3")
        Console.WriteLine("  Setup Wizard.exe --mode=extractbaseline --server=DBHOST\SQL_SERVER --database=FreshDataBase --trusted=true --baselineVersion=2026.05.12-baseline --outputPath=F:\Deploy\PrisaVexs\UpgradePackages --seedTables=dbo.param,dbo.curr_master")
    End Sub

End Class
