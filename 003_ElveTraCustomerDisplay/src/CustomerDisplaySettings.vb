' Holds every customer display option, from display type, currency and screen size to timing,
' captions and one settings object per device kind, and serializes them as a JSON-capable data
' contract. EnsureDefaults is the single repair point: it fills missing or out-of-range values,
' cascades into each nested settings object, and upgrades data saved before schema version 2. It
' runs automatically after deserialization and again around Clone. Enum-valued choices are stored
' as strings and read back through GetDisplayType and GetDirection, and IsVfdDisplay builds on the
' first of these.
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Json

<DataContract()>
Public Class CustomerDisplaySettings
    ''' <summary>
    ''' Written into SchemaVersion by the constructor and at the end of EnsureDefaults; any stored
    ''' value below 2 triggers the clear-command upgrade in EnsureDefaults.
    ''' </summary>
    Public Const CurrentSchemaVersion As Integer = 2

    Private _Enabled As Boolean
    Private _DisplayType As String
    Private _CultureName As String
    Private _CurrencyCode As String
    Private _CurrencySymbol As String
    Private _DecimalPlaces As Integer
    Private _ShowCurrencyCode As Boolean
    Private _Direction As String
    Private _Rows As Integer
    Private _Columns As Integer
    Private _PadLines As Boolean
    Private _ClearBeforeTotal As Boolean
    Private _UseAsyncQueue As Boolean
    Private _SendTimeoutMs As Integer
    Private _ReconnectIntervalMs As Integer
    Private _Labels As CustomerDisplayLabels
    Private _Serial As SerialDisplaySettings
    Private _EscPos As EscPosDisplaySettings
    Private _Network As NetworkTcpDisplaySettings
    Private _SecondScreen As SecondScreenDisplaySettings
    Private _Opos As OposDisplaySettings
    Private _ItemAmountColumns As Integer
    Private _GenericPrinter As GenericPrinterDisplaySettings
    Private _Vfd As VfdDisplaySettings
    Private _SchemaVersion As Integer

    ''' <summary>
    ''' Defaults here mirror the fallbacks in EnsureDefaults, so a changed default needs the same
    ''' change there or new objects and repaired deserialized ones will differ.
    ''' </summary>
    Public Sub New()
        ' New objects start at the current version so EnsureDefaults never applies the old-schema
        ' upgrade to them.
        SchemaVersion = CurrentSchemaVersion
        Enabled = True
        DisplayType = CustomerDisplayType.SerialPole.ToString()
        CultureName = "en-BH"
        CurrencyCode = "BHD"
        CurrencySymbol = "BD"
        DecimalPlaces = 3
        ShowCurrencyCode = False
        Direction = DisplayTextDirection.LeftToRight.ToString()
        Rows = 2
        Columns = 20
        ItemAmountColumns = 0
        PadLines = True
        ClearBeforeTotal = False
        UseAsyncQueue = True
        SendTimeoutMs = 1500
        ReconnectIntervalMs = 3000
        Labels = New CustomerDisplayLabels()
        Serial = New SerialDisplaySettings()
        EscPos = New EscPosDisplaySettings()
        Network = New NetworkTcpDisplaySettings()
        SecondScreen = New SecondScreenDisplaySettings()
        Opos = New OposDisplaySettings()
        GenericPrinter = New GenericPrinterDisplaySettings()
        Vfd = New VfdDisplaySettings()
    End Sub

    <DataMember(Order:=1)>
    Public Property Enabled As Boolean
        Get
            Return _Enabled
        End Get
        Set(value As Boolean)
            _Enabled = value
        End Set
    End Property

    <DataMember(Order:=2)>
    Public Property DisplayType As String
        Get
            Return _DisplayType
        End Get
        Set(value As String)
            _DisplayType = value
        End Set
    End Property

    <DataMember(Order:=3)>
    Public Property CultureName As String
        Get
            Return _CultureName
        End Get
        Set(value As String)
            _CultureName = value
        End Set
    End Property

    <DataMember(Order:=4)>
    Public Property CurrencyCode As String
        Get
            Return _CurrencyCode
        End Get
        Set(value As String)
            _CurrencyCode = value
        End Set
    End Property

    <DataMember(Order:=5)>
    Public Property CurrencySymbol As String
        Get
            Return _CurrencySymbol
        End Get
        Set(value As String)
            _CurrencySymbol = value
        End Set
    End Property

    <DataMember(Order:=6)>
    Public Property DecimalPlaces As Integer
        Get
            Return _DecimalPlaces
        End Get
        Set(value As Integer)
            _DecimalPlaces = value
        End Set
    End Property

    <DataMember(Order:=7)>
    Public Property ShowCurrencyCode As Boolean
        Get
            Return _ShowCurrencyCode
        End Get
        Set(value As Boolean)
            _ShowCurrencyCode = value
        End Set
    End Property

    <DataMember(Order:=8)>
    Public Property Direction As String
        Get
            Return _Direction
        End Get
        Set(value As String)
            _Direction = value
        End Set
    End Property

    <DataMember(Order:=9)>
    Public Property Rows As Integer
        Get
            Return _Rows
        End Get
        Set(value As Integer)
            _Rows = value
        End Set
    End Property

    <DataMember(Order:=10)>
    Public Property Columns As Integer
        Get
            Return _Columns
        End Get
        Set(value As Integer)
            _Columns = value
        End Set
    End Property

    <DataMember(Order:=11)>
    Public Property PadLines As Boolean
        Get
            Return _PadLines
        End Get
        Set(value As Boolean)
            _PadLines = value
        End Set
    End Property

    <DataMember(Order:=12)>
    Public Property ClearBeforeTotal As Boolean
        Get
            Return _ClearBeforeTotal
        End Get
        Set(value As Boolean)
            _ClearBeforeTotal = value
        End Set
    End Property

    <DataMember(Order:=13)>
    Public Property UseAsyncQueue As Boolean
        Get
            Return _UseAsyncQueue
        End Get
        Set(value As Boolean)
            _UseAsyncQueue = value
        End Set
    End Property

    <DataMember(Order:=14)>
    Public Property SendTimeoutMs As Integer
        Get
            Return _SendTimeoutMs
        End Get
        Set(value As Integer)
            _SendTimeoutMs = value
        End Set
    End Property

    <DataMember(Order:=15)>
    Public Property ReconnectIntervalMs As Integer
        Get
            Return _ReconnectIntervalMs
        End Get
        Set(value As Integer)
            _ReconnectIntervalMs = value
        End Set
    End Property

    <DataMember(Order:=16)>
    Public Property Labels As CustomerDisplayLabels
        Get
            Return _Labels
        End Get
        Set(value As CustomerDisplayLabels)
            _Labels = value
        End Set
    End Property

    <DataMember(Order:=17)>
    Public Property Serial As SerialDisplaySettings
        Get
            Return _Serial
        End Get
        Set(value As SerialDisplaySettings)
            _Serial = value
        End Set
    End Property

    <DataMember(Order:=18)>
    Public Property EscPos As EscPosDisplaySettings
        Get
            Return _EscPos
        End Get
        Set(value As EscPosDisplaySettings)
            _EscPos = value
        End Set
    End Property

    <DataMember(Order:=19)>
    Public Property Network As NetworkTcpDisplaySettings
        Get
            Return _Network
        End Get
        Set(value As NetworkTcpDisplaySettings)
            _Network = value
        End Set
    End Property

    <DataMember(Order:=20)>
    Public Property SecondScreen As SecondScreenDisplaySettings
        Get
            Return _SecondScreen
        End Get
        Set(value As SecondScreenDisplaySettings)
            _SecondScreen = value
        End Set
    End Property

    <DataMember(Order:=21)>
    Public Property Opos As OposDisplaySettings
        Get
            Return _Opos
        End Get
        Set(value As OposDisplaySettings)
            _Opos = value
        End Set
    End Property

    <DataMember(Order:=22)>
    Public Property ItemAmountColumns As Integer
        Get
            Return _ItemAmountColumns
        End Get
        Set(value As Integer)
            _ItemAmountColumns = value
        End Set
    End Property

    <DataMember(Order:=23)>
    Public Property GenericPrinter As GenericPrinterDisplaySettings
        Get
            Return _GenericPrinter
        End Get
        Set(value As GenericPrinterDisplaySettings)
            _GenericPrinter = value
        End Set
    End Property

    <DataMember(Order:=24)>
    Public Property Vfd As VfdDisplaySettings
        Get
            Return _Vfd
        End Get
        Set(value As VfdDisplaySettings)
            _Vfd = value
        End Set
    End Property

    <DataMember(Order:=25)>
    Public Property SchemaVersion As Integer
        Get
            Return _SchemaVersion
        End Get
        Set(value As Integer)
            _SchemaVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Builds default settings for a chosen display type and enables them unless that type is None;
    ''' for example CreateDefault(CustomerDisplayType.None) gives Enabled = False with DisplayType
    ''' "None".
    ''' </summary>
    Public Shared Function CreateDefault(Optional displayType As CustomerDisplayType = CustomerDisplayType.SerialPole) As CustomerDisplaySettings
        Return New CustomerDisplaySettings() With {
            .DisplayType = displayType.ToString(),
            .Enabled = displayType <> CustomerDisplayType.None
        }
    End Function

    ''' <summary>
    ''' The type is kept as a string for serialization; this hands that string and SerialPole to
    ''' EnumParser to get the enum back.
    ''' </summary>
    Public Function GetDisplayType() As CustomerDisplayType
        Return EnumParser.ParseCustomerDisplayType(DisplayType, CustomerDisplayType.SerialPole)
    End Function

    Public Function GetDirection() As DisplayTextDirection
        Return EnumParser.ParseTextDirection(Direction, DisplayTextDirection.LeftToRight)
    End Function

    ''' <summary>
    ''' True for SerialPole, EscPos, NetworkTcp and OposLineDisplay and false for any other result
    ''' of GetDisplayType, so an unrecognised DisplayType string counts as whatever EnumParser
    ''' returns for it.
    ''' </summary>
    Public Function IsVfdDisplay() As Boolean
        Select Case GetDisplayType()
            Case CustomerDisplayType.SerialPole,
                 CustomerDisplayType.EscPos,
                 CustomerDisplayType.NetworkTcp,
                 CustomerDisplayType.OposLineDisplay
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Deep-copies by writing this object to JSON in memory and reading it back, so nested settings
    ''' objects in the copy are new instances rather than shared references.
    ''' </summary>
    Public Function Clone() As CustomerDisplaySettings
        ' Normalizes the source first, which mutates this instance and stamps it with the current
        ' schema version, so the copy is read back as version 2 and never put through the upgrade.
        EnsureDefaults()

        Dim serializer As New DataContractJsonSerializer(GetType(CustomerDisplaySettings))

        Using stream As New MemoryStream()
            serializer.WriteObject(stream, Me)
            ' Rewinds the stream so ReadObject starts at the first byte written.
            stream.Position = 0

            Dim copy = DirectCast(serializer.ReadObject(stream), CustomerDisplaySettings)
            ' This repeats what OnDeserialized already did during ReadObject; with SchemaVersion
            ' current by then it only re-checks the fill-ins.
            copy.EnsureDefaults()

            Return copy
        End Using
    End Function

    ''' <summary>
    ''' Repairs the object in place: blank strings, non-positive sizes and timings and null nested
    ''' objects get the constructor's values, each nested object repairs itself, and old data gets
    ''' the clear-command upgrade. Because deserialization skips the constructor, members absent
    ''' from the JSON arrive as Nothing or 0 and are filled here.
    ''' </summary>
    Public Sub EnsureDefaults()
        ' Must be read before the last line overwrites SchemaVersion. Data without a SchemaVersion
        ' member deserializes as 0 and is treated as old, e.g. a saved file holding only Enabled
        ' and DisplayType takes the upgrade.
        Dim shouldUpgradeClearDefaults As Boolean = SchemaVersion < 2

        If String.IsNullOrWhiteSpace(DisplayType) Then DisplayType = CustomerDisplayType.SerialPole.ToString()
        If String.IsNullOrWhiteSpace(CultureName) Then CultureName = "en-BH"
        If String.IsNullOrWhiteSpace(CurrencyCode) Then CurrencyCode = "BHD"
        ' Only Nothing is replaced, so an empty CurrencySymbol is kept as set.
        If CurrencySymbol Is Nothing Then CurrencySymbol = "BD"
        ' Out-of-range values are reset to 3, not clamped to the nearest bound: 7 becomes 3, while
        ' 0 and 6 are kept.
        If DecimalPlaces < 0 OrElse DecimalPlaces > 6 Then DecimalPlaces = 3
        If String.IsNullOrWhiteSpace(Direction) Then Direction = DisplayTextDirection.LeftToRight.ToString()
        If Rows <= 0 Then Rows = 2
        If Columns <= 0 Then Columns = 20
        ' Zero is valid here, unlike Rows and Columns, and is the constructor default.
        If ItemAmountColumns < 0 Then ItemAmountColumns = 0
        If SendTimeoutMs <= 0 Then SendTimeoutMs = 1500
        If ReconnectIntervalMs <= 0 Then ReconnectIntervalMs = 3000
        If Labels Is Nothing Then Labels = New CustomerDisplayLabels()
        If Serial Is Nothing Then Serial = New SerialDisplaySettings()
        If EscPos Is Nothing Then EscPos = New EscPosDisplaySettings()
        If Network Is Nothing Then Network = New NetworkTcpDisplaySettings()
        If SecondScreen Is Nothing Then SecondScreen = New SecondScreenDisplaySettings()
        If Opos Is Nothing Then Opos = New OposDisplaySettings()
        If GenericPrinter Is Nothing Then GenericPrinter = New GenericPrinterDisplaySettings()
        If Vfd Is Nothing Then Vfd = New VfdDisplaySettings()

        ' Runs after the null checks above, so every nested object exists when its own
        ' EnsureDefaults is called, and before the upgrade below, which reads and overwrites their
        ' values.
        Labels.EnsureDefaults()
        Serial.EnsureDefaults()
        EscPos.EnsureDefaults()
        Network.EnsureDefaults()
        SecondScreen.EnsureDefaults()
        Opos.EnsureDefaults()
        GenericPrinter.EnsureDefaults()
        Vfd.EnsureDefaults()

        If shouldUpgradeClearDefaults Then
            ' The upgrade forces these clear flags on even when the old data had them off.
            Vfd.ClearBeforeEveryMessage = True

            Serial.ClearBeforeWrite = True
            EscPos.ClearBeforeWrite = True
            Opos.ClearBeforeWrite = True

            ' Serial and EscPos get a clear command only when none is stored, and are marked as
            ' homing the cursor on clear only when no home command is stored, so explicit commands
            ' from old data survive.
            If String.IsNullOrWhiteSpace(Serial.ClearCommandHex) Then Serial.ClearCommandHex = "0C"
            If String.IsNullOrWhiteSpace(Serial.HomeCommandHex) Then Serial.ClearCommandHomesCursor = True

            If String.IsNullOrWhiteSpace(EscPos.ClearCommandHex) Then EscPos.ClearCommandHex = "0C"
            If String.IsNullOrWhiteSpace(EscPos.HomeCommandHex) Then EscPos.ClearCommandHomesCursor = True

            ' Network keeps its command strings untouched; with no clear command stored it is
            ' switched to ReplaceFrame instead of being given one.
            If String.IsNullOrWhiteSpace(Network.ClearCommandHex) Then Network.ReplaceFrame = True
            If String.IsNullOrWhiteSpace(Network.HomeCommandHex) Then Network.ClearCommandHomesCursor = True
        End If

        ' Stamping the version last makes the upgrade run once: later calls, including the ones in
        ' Clone and OnDeserialized, see 2 and skip it.
        SchemaVersion = CurrentSchemaVersion
    End Sub

    ''' <summary>
    ''' DataContractJsonSerializer calls this after filling the members, so every deserialized
    ''' instance, including Clone's copy, is repaired before the caller sees it.
    ''' </summary>
    <OnDeserialized>
    Private Sub OnDeserialized(context As StreamingContext)
        EnsureDefaults()
    End Sub
End Class
