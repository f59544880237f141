' The tests call Program's private shared command-line resolvers through reflection on made-up
' argument arrays, and set module properties by name through the program assembly. The culture
' test saves and restores the thread and default cultures around its work. The updater test reads
' the assembly's informational version and feeds it to the update evaluator, which it also reaches
' by name.
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports PrisaVex

''' <summary>
''' The start of the program before any database work: the command line Program.Main reads, the
''' culture it sets, and the splash's first step when the named connection profile is missing.
''' </summary>
Public Class StartTests
    ''' <summary>
    ''' The program assembly is kept so module types that are not public can be looked up by their
    ''' full names.
    ''' </summary>
    Private Shared ReadOnly App As Assembly = GetType(Program).Assembly

    ''' <summary>
    ''' The method must be a non-public Shared one taking a String() and returning a String. A
    ''' program name is put first so the test arguments sit where they would on a real command line.
    ''' </summary>
    Private Shared Function Resolve(methodName As String, ParamArray args As String()) As String
        Dim method As MethodInfo = GetType(Program).GetMethod(methodName, BindingFlags.NonPublic Or BindingFlags.Static)
        Dim commandLine As String() = New String() {"PrisaVex.exe"}.Concat(args).ToArray()
        Return DirectCast(method.Invoke(Nothing, New Object() {commandLine}), String)
    End Function

    <Fact>
    Public Sub ConnectionAndModernPosAreReadFromTheCommandLine()
        ' The words after --conn are joined with a space up to the next switch, and "ModernPOS"
        ' after --open-form picks CashMainModern.
        Assert.Equal("Main Store", Resolve("ResolveStartupConnectionName", "--conn", "Main", "Store", "--open-form", "ModernPOS"))
        Assert.Equal("CashMainModern", Resolve("ResolveStartupFormName", "--conn", "Main", "Store", "--open-form", "ModernPOS"))
    End Sub

    <Fact>
    Public Sub InlineConnectionTakesTheWordsAfterIt()
        ' The inline form runs across two words, and the quotes are stripped from the joined name.
        Assert.Equal("Main Store", Resolve("ResolveStartupConnectionName", "--conn='Main", "Store'"))
    End Sub

    <Fact>
    Public Sub BareFirstWordIsTheConnectionOnlyWithoutASwitchBeforeIt()
        ' A bare word counts as the connection only when it comes first. After an unknown switch
        ' it is ignored, and a --conn with no words after it gives Null.
        Assert.Equal("Shop", Resolve("ResolveStartupConnectionName", "Shop"))
        Assert.Null(Resolve("ResolveStartupConnectionName", "-x", "Shop"))
        Assert.Null(Resolve("ResolveStartupConnectionName", "--conn"))
    End Sub

    <Fact>
    Public Sub OnlyTheModernPosFormIsAccepted()
        ' The form value is matched loosely: case, spaces, hyphens and underscores differ from
        ' "ModernPOS" here and still match.
        Assert.Equal("CashMainModern", Resolve("ResolveStartupFormName", "--open-form=modern point-of_sale"))
        Assert.Equal("CashMainModern", Resolve("ResolveStartupFormName", "--open-modern-pos"))
        ' A form other than the modern POS gives Null, even though --open-modern-pos follows it.
        Assert.Null(Resolve("ResolveStartupFormName", "--open-form", "frmItemMaster", "--open-modern-pos"))
    End Sub

    <Fact>
    Public Sub CultureBootstrapPutsTheProgramOnEnglishGregorianDates()
        Dim before As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            ' ar-SA does not start on the Gregorian calendar, so the assertions below show the
            ' bootstrap replaced it.
            CultureInfo.CurrentCulture = New CultureInfo("ar-SA")
            Assert.True(CultureBootstrap.InitEnglishGregorianFormat())
            Assert.IsType(Of GregorianCalendar)(CultureInfo.CurrentCulture.Calendar)
            ' The short date pattern becomes day/abbreviated month/four-digit year, so 5 March
            ' 2024 reads "05/Mar/2024".
            Assert.Equal("05/Mar/2024", New Date(2024, 3, 5).ToShortDateString())
            ' The default thread culture is set as well, so threads started later format dates the
            ' same way.
            Assert.Equal("05/Mar/2024", New Date(2024, 3, 5).ToString("d", CultureInfo.DefaultThreadCurrentCulture))
        Finally
            ' Both defaults go back to Nothing so later tests and threads use the system culture
            ' again.
            CultureInfo.DefaultThreadCurrentCulture = Nothing
            CultureInfo.DefaultThreadCurrentUICulture = Nothing
            Thread.CurrentThread.CurrentCulture = before
        End Try
    End Sub

    <Fact>
    Public Sub SplashStopsWhenTheNamedProfileIsMissing()
        Dim myconModule As Type = App.GetType("PrisaVex.mycon")
        Dim codeModule As Type = App.GetType("PrisaVex.Code")
        ' The GUID makes a profile name that cannot exist.
        myconModule.GetProperty("RequestedConnectionName").SetValue(Nothing, "No such profile " & Guid.NewGuid().ToString("N"))
        ' DeviceID is cleared first, so a Null afterwards shows that OpenConnection stopped before
        ' setting it.
        codeModule.GetProperty("DeviceID").SetValue(Nothing, Nothing)

        Assert.False(frmsplash.OpenConnection())
        Assert.Null(codeModule.GetProperty("DeviceID").GetValue(Nothing))
    End Sub

    <Fact>
    Public Sub UpdaterGetsAPlainProductVersionAndReportsANewerRelease()
        ' PrisaVex.exe's Application.ProductVersion, which the login hands to the updater.
        Dim version As String = App.GetCustomAttribute(Of AssemblyInformationalVersionAttribute)().InformationalVersion
        ' The version must be two to four dot-separated numbers, with no suffix after them.
        Assert.Matches("^\d+(\.\d+){1,3}$", version)

        Dim evaluate As MethodInfo = GetType(EvteLin.UpdateLaunchContext).Assembly.GetType("EvteLin.UpdateAvailabilityEvaluator").GetMethod("Evaluate")
        Dim context As New EvteLin.UpdateLaunchContext With {.CurrentVersion = version}
        ' An equal version must not count as newer, while the same version with ".2" appended
        ' must.
        For Each release In {New With {.Code = version, .Newer = False}, New With {.Code = version & ".2", .Newer = True}}
            Dim data As New PrisaVexUpdater.LatestVersionData With {.latest_version = New PrisaVexUpdater.VersionInfo With {.version_code = release.Code, .download_url = "setup.zip"}}
            ' Evaluate is Shared, so it is invoked with no target, and the result's
            ' UpdateAvailable is read by name.
            Dim decision As Object = evaluate.Invoke(Nothing, New Object() {data, context.CurrentVersion})
            Assert.Equal(release.Newer, CBool(decision.GetType().GetProperty("UpdateAvailable").GetValue(decision)))
        Next
    End Sub
End Class
