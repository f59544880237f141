' Describes one candidate display found by CustomerDisplayAutoDetector. It carries the display
' kind, whether it can be used, a confidence score, the connection details for that kind,
' messages, and a settings object ready to apply. The detector sorts these by IsAvailable, then
' Confidence, and ToString gives a one-line summary.
Imports System.Globalization

Public Class CustomerDisplayDetectionResult
    Private _DisplayType As CustomerDisplayType
    Public Property DisplayType As CustomerDisplayType
        Get
            Return _DisplayType
        End Get
        Set(value As CustomerDisplayType)
            _DisplayType = value
        End Set
    End Property

    ''' <summary>
    ''' True for a found second monitor, a registered OPOS ProgID, an opened serial port, a
    ''' reachable TCP endpoint, and also for the None fallback.
    ''' </summary>
    Private _IsAvailable As Boolean
    Public Property IsAvailable As Boolean
        Get
            Return _IsAvailable
        End Get
        Set(value As Boolean)
            _IsAvailable = value
        End Set
    End Property

    ''' <summary>
    ''' Values set by the detector run from 10 for the None fallback to 82 for OPOS; ToString shows
    ''' the value as a percentage.
    ''' </summary>
    Private _Confidence As Integer
    Public Property Confidence As Integer
        Get
            Return _Confidence
        End Get
        Set(value As Integer)
            _Confidence = value
        End Set
    End Property

    ''' <summary>
    ''' PortName and BaudRate are filled only for serial candidates, Host and Port only for TCP, and
    ''' ScreenIndex only for a second monitor. The rest keep Nothing or 0.
    ''' </summary>
    Private _PortName As String
    Public Property PortName As String
        Get
            Return _PortName
        End Get
        Set(value As String)
            _PortName = value
        End Set
    End Property

    Private _BaudRate As Integer
    Public Property BaudRate As Integer
        Get
            Return _BaudRate
        End Get
        Set(value As Integer)
            _BaudRate = value
        End Set
    End Property

    Private _Host As String
    Public Property Host As String
        Get
            Return _Host
        End Get
        Set(value As String)
            _Host = value
        End Set
    End Property

    Private _Port As Integer
    Public Property Port As Integer
        Get
            Return _Port
        End Get
        Set(value As Integer)
            _Port = value
        End Set
    End Property

    Private _ScreenIndex As Integer
    Public Property ScreenIndex As Integer
        Get
            Return _ScreenIndex
        End Get
        Set(value As Integer)
            _ScreenIndex = value
        End Set
    End Property

    Private _Message As String
    Public Property Message As String
        Get
            Return _Message
        End Get
        Set(value As String)
            _Message = value
        End Set
    End Property

    ''' <summary>
    ''' Carries the exception or timeout text from a failed serial open or TCP connect. It is empty
    ''' or unset otherwise.
    ''' </summary>
    Private _ErrorMessage As String
    Public Property ErrorMessage As String
        Get
            Return _ErrorMessage
        End Get
        Set(value As String)
            _ErrorMessage = value
        End Set
    End Property

    ''' <summary>
    ''' Settings for this candidate, with DisplayType and Enabled already set; the None fallback has
    ''' Enabled False.
    ''' </summary>
    Private _Settings As CustomerDisplaySettings
    Public Property Settings As CustomerDisplaySettings
        Get
            Return _Settings
        End Get
        Set(value As CustomerDisplaySettings)
            _Settings = value
        End Set
    End Property

    ''' <summary>
    ''' Example: "SerialPole - Not available - 30% - COM3 @ 9600 - COM port exists, but it was not
    ''' opened and the device identity is unconfirmed."
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim state As String = If(IsAvailable, "Available", "Not available")
        Return DisplayType.ToString() & " - " & state & " - " & Confidence.ToString(CultureInfo.InvariantCulture) & "% - " & Message
    End Function
End Class
