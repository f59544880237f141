' Stores and loads each POS's customer display settings in dbo.pos_customer_display_settings,
' keeping the enabled flag in a bit column and everything else as JSON written by
' DataContractJsonSerializer. TryLoad reads the row and rebuilds the settings object.
' LoadForRuntime and LoadForConfiguration both call it, but fall back differently when no row is
' found. Save writes the row with a single update-or-insert batch. EnsureDefaults runs on every
' object returned by the load and create methods, and again before serialization.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Runtime.Serialization.Json
Imports System.Text
Imports ElveTra.CustomerDisplay

Namespace Services
Public Class CustomerDisplayPosSettingsRepository
    ''' <summary>
    ''' When the id is blank or no row exists, the runtime gets a disabled display of type None, so
    ''' a POS that was never configured drives nothing.
    ''' </summary>
    Public Function LoadForRuntime(posId As String) As CustomerDisplaySettings
        Dim settings As CustomerDisplaySettings = Nothing
        If TryLoad(posId, settings) Then
            Return settings
        End If

        Return CreateDisabledSettings()
    End Function

    ''' <summary>
    ''' Falls back to the legacy pole port when no row exists. For example, legacyPolePort 3 gives
    ''' an enabled SerialPole on "COM3", while 0 or a negative port gives disabled settings.
    ''' </summary>
    Public Function LoadForConfiguration(posId As String, legacyPolePort As Integer) As CustomerDisplaySettings
        Dim settings As CustomerDisplaySettings = Nothing
        If TryLoad(posId, settings) Then
            Return settings
        End If

        Return CreateDefaultForLegacyPole(legacyPolePort)
    End Function

    ''' <summary>
    ''' Returns False with settings Nothing when the id is blank after trimming or no row matches.
    ''' Connection, query and deserialization exceptions are not caught here, so they reach the
    ''' caller.
    ''' </summary>
    Public Function TryLoad(posId As String, ByRef settings As CustomerDisplaySettings) As Boolean
        Dim normalizedPosId As String = NormalizePosId(posId)
        settings = Nothing

        If normalizedPosId.Length = 0 Then
            Return False
        End If

        Using conn As SqlConnection = Code.GetConnection(60)
            Using cmd As New SqlCommand("SELECT TOP 1 enabled, settings_json FROM dbo.pos_customer_display_settings WITH (NOLOCK) WHERE pos_id = @pos_id;", conn)
                cmd.CommandType = CommandType.Text
                ' A CommandTimeout of 0 lets the query run with no time limit. The connection
                ' itself is opened with the argument 60.
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@pos_id", SqlDbType.VarChar, 50).Value = normalizedPosId

                Using reader As SqlDataReader = cmd.ExecuteReader()
                    If Not reader.Read() Then
                        Return False
                    End If

                    ' Blank JSON deserializes to disabled defaults. The enabled column then
                    ' overrides whatever Enabled the JSON held, so enabled=1 with empty JSON gives
                    ' type None, which BuildSummary still reports as "Disabled".
                    settings = DeserializeSettings(SafeText(reader("settings_json")))
                    settings.Enabled = SafeBoolean(reader("enabled"))
                    settings.EnsureDefaults()
                    Return True
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' A blank id throws before any database work, and Nothing is saved as disabled settings.
    ''' EnsureDefaults changes the caller's own object before it is serialized.
    ''' </summary>
    Public Sub Save(posId As String, settings As CustomerDisplaySettings, userId As String)
        Dim normalizedPosId As String = NormalizePosId(posId)
        If normalizedPosId.Length = 0 Then
            Throw New ArgumentException("POS ID is required.", NameOf(posId))
        End If

        If settings Is Nothing Then
            settings = CreateDisabledSettings()
        End If

        settings.EnsureDefaults()

        Dim settingsJson As String = SerializeSettings(settings)
        Dim normalizedUserId As String = NormalizeUserId(userId)

        Using conn As SqlConnection = Code.GetConnection(60)
            Using cmd As New SqlCommand(String.Empty, conn)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                ' Updating by pos_id keeps created_at and created_by from the first insert. Only
                ' the insert branch writes the created columns, even though both parameters are
                ' always supplied.
                cmd.CommandText =
"IF EXISTS (SELECT 1 FROM dbo.pos_customer_display_settings WHERE pos_id = @pos_id)
BEGIN
    UPDATE dbo.pos_customer_display_settings
       SET enabled = @enabled,
           settings_json = @settings_json,
           updated_at = GETDATE(),
           updated_by = @updated_by
     WHERE pos_id = @pos_id;
END
ELSE
BEGIN
    INSERT INTO dbo.pos_customer_display_settings
    (
        pos_id,
        enabled,
        settings_json,
        created_at,
        created_by,
        updated_at,
        updated_by
    )
    VALUES
    (
        @pos_id,
        @enabled,
        @settings_json,
        GETDATE(),
        @created_by,
        GETDATE(),
        @updated_by
    );
END"

                cmd.Parameters.Add("@pos_id", SqlDbType.VarChar, 50).Value = normalizedPosId
                cmd.Parameters.Add("@enabled", SqlDbType.Bit).Value = settings.Enabled
                ' Size -1 maps to nvarchar(max), so the JSON is sent at its full length.
                cmd.Parameters.Add("@settings_json", SqlDbType.NVarChar, -1).Value = settingsJson
                ' A blank user id is stored as NULL rather than an empty string. NormalizeUserId
                ' has already cut it to the 50 characters the parameter allows.
                cmd.Parameters.Add("@created_by", SqlDbType.VarChar, 50).Value = If(normalizedUserId.Length = 0, CType(DBNull.Value, Object), normalizedUserId)
                cmd.Parameters.Add("@updated_by", SqlDbType.VarChar, 50).Value = If(normalizedUserId.Length = 0, CType(DBNull.Value, Object), normalizedUserId)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function GetSummary(posId As String, legacyPolePort As Integer) As String
        Dim settings As CustomerDisplaySettings = LoadForConfiguration(posId, legacyPolePort)
        Return BuildSummary(settings)
    End Function

    ''' <summary>
    ''' Nothing, Enabled False, or type None all give "Disabled". Otherwise the result is the
    ''' DisplayType text plus its target. For example, NetworkTcp with Host "pole" and Port 9100
    ''' gives "&lt;DisplayType&gt; - pole:9100". A missing sub-object leaves the target empty, or
    ''' "0" for the screen index.
    ''' </summary>
    Public Shared Function BuildSummary(settings As CustomerDisplaySettings) As String
        If settings Is Nothing Then
            Return "Disabled"
        End If

        settings.EnsureDefaults()

        If Not settings.Enabled OrElse settings.GetDisplayType() = CustomerDisplayType.None Then
            Return "Disabled"
        End If

        Select Case settings.GetDisplayType()
            Case CustomerDisplayType.SerialPole, CustomerDisplayType.EscPos
                Return String.Format("{0} - {1}", settings.DisplayType, If(settings.Serial Is Nothing, "", settings.Serial.PortName))
            Case CustomerDisplayType.NetworkTcp
                Return String.Format("{0} - {1}", settings.DisplayType, If(settings.Network Is Nothing, "", settings.Network.Host & ":" & settings.Network.Port.ToString()))
            Case CustomerDisplayType.SecondScreen
                Return String.Format("{0} - Screen {1}", settings.DisplayType, If(settings.SecondScreen Is Nothing, "0", settings.SecondScreen.ScreenIndex.ToString()))
            Case CustomerDisplayType.OposLineDisplay
                Return String.Format("{0} - {1}", settings.DisplayType, If(settings.Opos Is Nothing, "", settings.Opos.DeviceName))
            Case Else
                Return settings.DisplayType
        End Select
    End Function

    ''' <summary>
    ''' This is the shared fallback for loads with no data, Nothing inputs, blank JSON and
    ''' non-positive legacy ports.
    ''' </summary>
    Public Shared Function CreateDisabledSettings() As CustomerDisplaySettings
        Dim settings As CustomerDisplaySettings = CustomerDisplaySettings.CreateDefault(CustomerDisplayType.None)
        settings.Enabled = False
        settings.EnsureDefaults()
        Return settings
    End Function

    Public Shared Function CreateDefaultForLegacyPole(legacyPolePort As Integer) As CustomerDisplaySettings
        If legacyPolePort <= 0 Then
            Return CreateDisabledSettings()
        End If

        Dim settings As CustomerDisplaySettings = CustomerDisplaySettings.CreateDefault(CustomerDisplayType.SerialPole)
        settings.Enabled = True
        settings.Serial.PortName = "COM" & legacyPolePort.ToString()
        settings.EnsureDefaults()
        Return settings
    End Function

    Private Shared Function SerializeSettings(settings As CustomerDisplaySettings) As String
        If settings Is Nothing Then
            settings = CreateDisabledSettings()
        End If

        settings.EnsureDefaults()

        ' Serialize and deserialize use the same root type and UTF-8, so stored JSON round-trips
        ' through DeserializeSettings.
        Dim serializer As New DataContractJsonSerializer(GetType(CustomerDisplaySettings))
        Using ms As New MemoryStream()
            serializer.WriteObject(ms, settings)
            Return Encoding.UTF8.GetString(ms.ToArray())
        End Using
    End Function

    Private Shared Function DeserializeSettings(settingsJson As String) As CustomerDisplaySettings
        If String.IsNullOrWhiteSpace(settingsJson) Then
            Return CreateDisabledSettings()
        End If

        Dim serializer As New DataContractJsonSerializer(GetType(CustomerDisplaySettings))
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(settingsJson)
        Using ms As New MemoryStream(bytes)
            ' JSON of null yields Nothing and becomes disabled settings. Malformed JSON makes
            ' ReadObject throw a SerializationException, which is not caught here.
            Dim settings As CustomerDisplaySettings = CType(serializer.ReadObject(ms), CustomerDisplaySettings)
            If settings Is Nothing Then
                settings = CreateDisabledSettings()
            End If

            settings.EnsureDefaults()
            Return settings
        End Using
    End Function

    Private Shared Function NormalizePosId(value As String) As String
        ' The id is only trimmed: its case is kept and its length is not limited here.
        Return (If(value, String.Empty)).Trim()
    End Function

    Private Shared Function NormalizeUserId(value As String) As String
        Dim normalized As String = (If(value, String.Empty)).Trim()
        ' For example, a 60-character id keeps its first 50 characters.
        If normalized.Length > 50 Then
            Return normalized.Substring(0, 50)
        End If

        Return normalized
    End Function

    Private Shared Function SafeText(value As Object) As String
        If value Is Nothing OrElse Convert.IsDBNull(value) Then
            Return String.Empty
        End If

        ' Whitespace around the stored JSON is trimmed, so whitespace-only JSON counts as blank in
        ' DeserializeSettings.
        Return Convert.ToString(value).Trim()
    End Function

    ''' <summary>
    ''' Boolean values, as a bit column normally returns, pass straight through. Any other value is
    ''' read as text, and only "1", "true" or "yes" (case-insensitive) give True. "0", other text,
    ''' nulls and conversion errors all give False.
    ''' </summary>
    Private Shared Function SafeBoolean(value As Object) As Boolean
        Try
            If value Is Nothing OrElse Convert.IsDBNull(value) Then
                Return False
            End If

            If TypeOf value Is Boolean Then
                Return CBool(value)
            End If

            Dim text As String = Convert.ToString(value).Trim()
            Return text = "1" OrElse text.Equals("true", StringComparison.OrdinalIgnoreCase) OrElse text.Equals("yes", StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function
End Class
End Namespace
