''' <summary>
''' Tests for saving, loading and validating customer display settings. Each test gets default
''' serial-pole settings with a fixed culture from NewSettings. It then writes or reads them through
''' the settings store in a GUID-named temporary folder. xUnit builds a new instance for every test,
''' so each test has its own folder, and Dispose removes it afterwards. Save is expected to reject
''' invalid settings before writing, keep the previous file as ".bak" and leave no ".tmp" file. Load
''' is expected to fill members that older files lack and raise their schema version.
''' </summary>
Public Class SettingsStoreTests
    Implements IDisposable

    ''' <summary>
    ''' The folder is not created here. The first two tests leave its creation to Save, while the
    ''' third creates it itself before writing a file directly.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "cd-store-" & Guid.NewGuid().ToString("N"))

    Private Function NewSettings() As CustomerDisplaySettings
        Dim settings = CustomerDisplaySettings.CreateDefault(CustomerDisplayType.SerialPole)
        ' A fixed culture name makes every test start from the same settings, whatever the
        ' machine's culture is.
        settings.CultureName = "en-US"
        Return settings
    End Function

    <Fact>
    Public Sub SaveThenLoadKeepsValuesAndBacksUpThePreviousFile()
        Dim filePath = Path.Combine(_folder, "display.json")
        Dim settings = NewSettings()
        settings.Serial.PortName = "COM3"
        settings.Labels.IdleLine1 = "AHLAN"
        CustomerDisplaySettingsStore.Save(filePath, settings)

        ' The second save replaces a file that already exists, and that is the case where the COM3
        ' copy must move to ".bak".
        settings.Serial.PortName = "COM4"
        CustomerDisplaySettingsStore.Save(filePath, settings)

        Dim loaded = CustomerDisplaySettingsStore.Load(filePath)
        Assert.Equal("COM4", loaded.Serial.PortName)
        Assert.Equal("AHLAN", loaded.Labels.IdleLine1)
        Assert.Equal(CustomerDisplayType.SerialPole, loaded.GetDisplayType())
        Assert.Equal("COM3", CustomerDisplaySettingsStore.Load(filePath & ".bak").Serial.PortName)
        ' After a successful save, the intermediate ".tmp" file must not remain.
        Assert.False(File.Exists(filePath & ".tmp"))
    End Sub

    <Fact>
    Public Sub SaveRefusesSettingsWithValidationErrors()
        Dim filePath = Path.Combine(_folder, "display.json")
        Dim settings = NewSettings()
        ' Serial pole settings with three rows fail validation, so Save must throw before it
        ' touches the disk.
        settings.Rows = 3

        Dim ex = Assert.Throws(Of CustomerDisplayException)(Sub() CustomerDisplaySettingsStore.Save(filePath, settings))
        Assert.Contains("exactly 2 rows", ex.Message)
        Assert.False(File.Exists(filePath))
        Assert.False(File.Exists(filePath & ".tmp"))
    End Sub

    <Fact>
    Public Sub LoadFillsMembersMissingFromOldFiles()
        Directory.CreateDirectory(_folder)
        Dim filePath = Path.Combine(_folder, "old.json")
        ' The JSON holds only two members and no SchemaVersion, so it is read as an old file whose
        ' other members take their defaults.
        File.WriteAllText(filePath, "{""DisplayType"":""EscPos"",""Enabled"":true}")

        Dim loaded = CustomerDisplaySettingsStore.Load(filePath)
        Assert.Equal(CustomerDisplayType.EscPos, loaded.GetDisplayType())
        Assert.Equal(20, loaded.Columns)
        Assert.Equal("1B 40", loaded.EscPos.InitializeCommandHex)
        ' Schema version 0 gets the clear upgrade.
        Assert.True(loaded.Vfd.ClearBeforeEveryMessage)
        Assert.Equal(CustomerDisplaySettings.CurrentSchemaVersion, loaded.SchemaVersion)
    End Sub

    <Fact>
    Public Sub MissingFileFailsTryLoadAndLoadOrCreateWritesDefaults()
        Dim filePath = Path.Combine(_folder, "new.json")
        Dim settings As CustomerDisplaySettings = Nothing
        Dim message As String = Nothing

        ' A missing file makes TryLoad return False, leave settings as Nothing and give a message,
        ' instead of throwing.
        Assert.False(CustomerDisplaySettingsStore.TryLoad(filePath, settings, message))
        Assert.Null(settings)
        Assert.NotEmpty(message)

        Dim created = CustomerDisplaySettingsStore.LoadOrCreate(filePath, CustomerDisplayType.None)
        Assert.False(created.Enabled)
        ' This TryLoad succeeds only because LoadOrCreate wrote the default file to disk.
        Assert.True(CustomerDisplaySettingsStore.TryLoad(filePath, settings, message))
        Assert.Equal(CustomerDisplayType.None, settings.GetDisplayType())
    End Sub

    <Fact>
    Public Sub ValidatorChecksOnlyWhatTheSelectedTypeUses()
        Dim settings = NewSettings()
        ' An unknown type name gives exactly one error followed by one info, in that order.
        settings.DisplayType = "Teletype"
        Dim results = CustomerDisplaySettingsValidator.Validate(settings)
        Assert.Equal({DisplayValidationSeverity.Error, DisplayValidationSeverity.Info}, results.Select(Function(r) r.Severity).ToArray())

        settings = NewSettings()
        settings.Serial.ClearCommandHex = ""
        settings.Vfd.ItemTemplate = "Custom"
        settings.Vfd.CustomLine2Template = "{UnitPrice}"
        Dim errors = CustomerDisplaySettingsValidator.Validate(settings).Where(Function(r) r.Severity = DisplayValidationSeverity.Error).Select(Function(r) r.Field).ToList()
        ' Both the set of fields and their order are asserted: the custom template error comes
        ' before the empty clear command error.
        Assert.Equal({"Vfd.CustomLine2Template", "Serial.ClearCommandHex"}, errors)

        settings = NewSettings()
        settings.DisplayType = CustomerDisplayType.EscPos.ToString()
        ' For EscPos this separator value is reported as a warning, not an error.
        settings.EscPos.LineSeparatorHex = "0C"
        Dim warning = CustomerDisplaySettingsValidator.Validate(settings).Single(Function(r) r.Field = "EscPos.LineSeparatorHex")
        Assert.Equal(DisplayValidationSeverity.Warning, warning.Severity)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The guard is needed because some tests never write to the folder, so it may not exist.
        If Directory.Exists(_folder) Then Directory.Delete(_folder, True)
    End Sub
End Class
