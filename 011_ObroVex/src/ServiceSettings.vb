Friend NotInheritable Class ServiceSettings

    Public Property ConnectionString As String

    Public Property FallbackPollSeconds As Integer = 30

    Public Property InitialDelaySeconds As Integer = 10

    ''' <summary>
    ''' Maximum parallel ZATCA submissions per poll cycle. Default 2.
    ''' </summary>
    Public Property MaxConcurrentWorkers As Integer = 2

    ''' <summary>
    ''' Consecutive failures before an endpoint is paused.
    ''' </summary>
    Public Property EndpointFailureThreshold As Integer = 3

    ''' <summary>
    ''' How long a paused endpoint stays out of the pending poll.
    ''' </summary>
    Public Property EndpointPauseSeconds As Integer = 600

    ''' <summary>
    ''' Spread applied on service startup so endpoints do not all fire in the same second.
    ''' </summary>
    Public Property StartupSpreadSeconds As Integer = 30

    ''' <summary>
    ''' Small per-cycle jitter added to the poll wait.
    ''' </summary>
    Public Property CycleJitterSeconds As Integer = 5

    ''' <summary>
    ''' Settings that are missing or not numeric keep the property defaults. Numeric values are
    ''' clamped into range instead of being rejected.
    ''' </summary>
    Public Shared Function Load() As ServiceSettings
        Dim o As New ServiceSettings()

        o.ConnectionString = CleanConfigValue(System.Configuration.ConfigurationManager.AppSettings("MaxPlusZatca.ConnectionString"))

        Dim n As Integer
        ' Only the prefixed key is read here, with no bare-name fallback. There is a floor but no
        ' ceiling, so 2 becomes 5.
        If Integer.TryParse(System.Configuration.ConfigurationManager.AppSettings("MaxPlusZatca.FallbackPollSeconds"), n) Then
            o.FallbackPollSeconds = Math.Max(5, n)
        End If
        If Integer.TryParse(System.Configuration.ConfigurationManager.AppSettings("MaxPlusZatca.InitialDelaySeconds"), n) Then
            o.InitialDelaySeconds = Math.Max(0, n)
        End If
        ' Each throttle setting accepts the prefixed AppSettings key but ALSO
        ' falls back to its bare name (e.g. "EndpointPauseSeconds").
        If Integer.TryParse(ReadSetting("MaxPlusZatca.MaxConcurrentWorkers", "MaxConcurrentWorkers"), n) Then
            ' Example: 12 becomes 8, and 0 or -3 becomes 1.
            o.MaxConcurrentWorkers = Math.Max(1, Math.Min(8, n))
        End If
        If Integer.TryParse(ReadSetting("MaxPlusZatca.EndpointFailureThreshold", "EndpointFailureThreshold"), n) Then
            o.EndpointFailureThreshold = Math.Max(1, Math.Min(20, n))
        End If
        If Integer.TryParse(ReadSetting("MaxPlusZatca.EndpointPauseSeconds", "EndpointPauseSeconds"), n) Then
            ' The bounds are 30 seconds to one day, so 100000 becomes 86400.
            o.EndpointPauseSeconds = Math.Max(30, Math.Min(86400, n))
        End If
        If Integer.TryParse(ReadSetting("MaxPlusZatca.StartupSpreadSeconds", "StartupSpreadSeconds"), n) Then
            o.StartupSpreadSeconds = Math.Max(0, Math.Min(300, n))
        End If
        If Integer.TryParse(ReadSetting("MaxPlusZatca.CycleJitterSeconds", "CycleJitterSeconds"), n) Then
            o.CycleJitterSeconds = Math.Max(0, Math.Min(30, n))
        End If

        Return o
    End Function

    Private Shared Function ReadSetting(primaryKey As String, fallbackKey As String) As String
        Dim o = System.Configuration.ConfigurationManager.AppSettings(primaryKey)
        ' A primary key that is present but blank or whitespace also falls through to the bare
        ' name.
        If String.IsNullOrWhiteSpace(o) Then o = System.Configuration.ConfigurationManager.AppSettings(fallbackKey)
        Return o
    End Function

    ''' <summary>
    ''' Treat an unfilled placeholder (anything starting with "{{") as missing.
    ''' </summary>
    Private Shared Function CleanConfigValue(value As String) As String
        ' This never returns Nothing, so a missing or placeholder connection string reads as an
        ' empty string.
        If String.IsNullOrWhiteSpace(value) Then Return ""
        ' Surrounding whitespace is dropped before the placeholder check, so "  {{x}}" is still
        ' treated as missing.
        Dim v = value.Trim()
        If v.StartsWith("{{", StringComparison.Ordinal) Then Return ""
        Return v
    End Function

End Class
