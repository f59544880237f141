' Each test calls MainProgram's non-public shared TryParseCliArgs through reflection and reads
' back the error text from its second, ByRef parameter. The tests check how arguments are read,
' which defaults a fresh install gets, and that bad argument sets return Nothing along with a
' reason.
Imports Xunit

''' <summary>
''' The command line as MainProgram reads it before any mode runs.
''' </summary>
Public Class CliArgumentTests

    ''' <summary>
    ''' The program name goes first, the way a real command line arrives. Reflection writes the
    ''' ByRef result back into slot 1 of the parameters array.
    ''' </summary>
    Private Shared Function Parse(ByRef errorText As String, ParamArray args As String()) As CliLaunchOptions
        Dim parameters As Object() = {New String() {"Setup Wizard.exe"}.Concat(args).ToArray(), Nothing}
        Dim method = GetType(MainProgram).GetMethod("TryParseCliArgs", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim options = CType(method.Invoke(Nothing, parameters), CliLaunchOptions)
        errorText = CStr(parameters(1))
        Return options
    End Function

    <Fact>
    Public Sub CreateFilesArguments_AreReadCaseInsensitivelyWithTheLastValueWinning()
        Dim errorText As String = Nothing
        ' " CreateFiles " should come back trimmed and lowercased, and "--password=a=b" should
        ' split only at the first "=". The blank seedTables entry should be dropped.
        ' TrustedConnection should take the later "--integratedSecurity=no".
        Dim options = Parse(errorText, "--MODE= CreateFiles ", "--installpath=C:\Max ERP", "stray", "--connectionName=First", "--connectionName=Second",
                            "--password=a=b", "--shortcut=YES", "--trusted=1", "--integratedSecurity=no", "--seedTables=dbo.param, ,dbo.curr_master",
                            "--logFile=second.log", "--cliLogFile=first.log")

        Assert.NotNull(options)
        Assert.Equal("createfiles", options.Mode)
        Assert.Equal("C:\Max ERP", options.InstallPath)
        Assert.Equal("Second", options.ConnectionName)
        Assert.Equal("a=b", options.Password)
        Assert.True(options.CreateShortcut)
        Assert.False(options.TrustedConnection)
        ' The blank entry between the commas is not in the expected list.
        Assert.Equal({"dbo.param", "dbo.curr_master"}, options.SeedTables)
        ' cliLogFile wins over logFile, even though logFile is given later.
        Assert.Equal("first.log", options.CliLogFilePath)
    End Sub

    <Fact>
    Public Sub FreshInstall_FillsTheCompanyAndAdminDefaults()
        Dim errorText As String = Nothing
        Dim options = Parse(errorText, "--mode=fresh", "--server=.\SQLEXPRESS", "--database=ait_erp", "--user=sa", "--password=pw", "--skipFiles=true", "--currencyDigits=0")

        Assert.NotNull(options)
        Assert.Equal("Company Name", options.CompanyName)
        Assert.Equal("10", options.AdminId)
        Assert.Equal("admin", options.AdminUserName)
        ' With no admin password given, the SQL password "pw" is expected.
        Assert.Equal("pw", options.AdminPassword)
        Assert.Equal("BD", options.CurrencyCode)
        ' "--currencyDigits=0" is expected to come back as 3.
        Assert.Equal(3, options.CurrencyDigits)
        Assert.Equal("BH", options.CountryCode)
        Assert.Equal("PrisaVex", options.ConnectionName)
    End Sub

    ''' <summary>
    ''' Each row gives a phrase the error text must contain, followed by the arguments.
    ''' </summary>
    <Theory>
    <InlineData("Missing required argument: --mode", "--server=s")>
    <InlineData("Unsupported mode", "--mode=install")>
    <InlineData("Missing required argument for upgrade: --database", "--mode=upgrade", "--server=s", "--user=sa", "--password=pw")>
    <InlineData("Missing SQL login credentials for full", "--mode=full", "--server=s", "--database=d", "--user=sa", "--installPath=C:\x")>
    <InlineData("Missing required argument for createfiles: --installPath", "--mode=createfiles", "--installPath= ")>
    <InlineData("Missing required argument for extractbaseline: --server", "--mode=extractbaseline", "--database=d", "--trusted=true")>
    <InlineData("Invalid --currencyDigits", "--mode=fresh", "--currencyDigits=three")>
    <InlineData("Invalid --upgradeDate", "--mode=upgrade", "--upgradeDate=someday")>
    Public Sub InvalidArguments_AreRefusedWithTheReason(expected As String, ParamArray args As String())
        Dim errorText As String = Nothing
        Dim options = Parse(errorText, args)

        Assert.Null(options)
        ' Contains allows the error text to hold more than the expected phrase.
        Assert.Contains(expected, errorText)
    End Sub
End Class
