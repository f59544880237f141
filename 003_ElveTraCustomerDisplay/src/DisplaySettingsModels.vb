' Holds the saved settings for five display outputs: a serial port, an ESC/POS device, a TCP host
' and port, a second-screen window and an OPOS line display. Each class is a data contract. Its
' constructor sets working defaults, and its EnsureDefaults method repairs values after loading.
' The data contract serializers create objects without running the constructor, so a member
' missing from stored data arrives as Nothing, zero or False. EnsureDefaults should therefore run
' on each loaded object before its values are read.
Imports System.Runtime.Serialization

''' <summary>
''' Serial port settings, plus the command bytes written to the device. The Order numbers decide the
''' element sequence in the serialized form. Declaration order and constructor order do not.
''' </summary>
<DataContract>
Public Class SerialDisplaySettings
    ''' <summary>
    ''' These are the defaults for a newly created profile. Deserialization skips this constructor,
    ''' which is why EnsureDefaults repeats most of these values.
    ''' </summary>
    Public Sub New()
        Me.ProfileName = "Generic VFD 20x2"
        Me.PortName = "COM1"
        Me.BaudRate = 9600
        Me.DataBits = 8
        Me.Parity = "None"
        Me.StopBits = "One"
        Me.Handshake = "None"
        Me.DtrEnable = False
        Me.RtsEnable = False
        Me.EncodingName = "windows-1256"
        ' VB string literals have no escape sequences. This value is four characters (backslash,
        ' r, backslash, n), not a carriage return and line feed.
        Me.NewLine = "\r\n"
        ' Command strings hold bytes as hex pairs separated by spaces, as in "1B 40". An empty
        ' string holds no bytes.
        Me.ClearCommandHex = "0C"
        Me.InitializeCommandHex = ""
        Me.HomeCommandHex = ""
        Me.Line1CommandHex = ""
        Me.Line2CommandHex = ""
        Me.ClearCommandHomesCursor = True
        Me.ClearBeforeWrite = True
    End Sub

    <DataMember(Order:=1)>
    Public Property PortName As String

    <DataMember(Order:=2)>
    Public Property BaudRate As Integer

    <DataMember(Order:=3)>
    Public Property DataBits As Integer

    <DataMember(Order:=4)>
    Public Property Parity As String

    <DataMember(Order:=5)>
    Public Property StopBits As String

    <DataMember(Order:=6)>
    Public Property Handshake As String

    <DataMember(Order:=7)>
    Public Property DtrEnable As Boolean

    <DataMember(Order:=8)>
    Public Property RtsEnable As Boolean

    <DataMember(Order:=9)>
    Public Property EncodingName As String

    <DataMember(Order:=10)>
    Public Property NewLine As String

    <DataMember(Order:=11)>
    Public Property ClearCommandHex As String

    <DataMember(Order:=12)>
    Public Property InitializeCommandHex As String

    <DataMember(Order:=13)>
    Public Property ClearBeforeWrite As Boolean

    <DataMember(Order:=14)>
    Public Property ProfileName As String

    <DataMember(Order:=15)>
    Public Property HomeCommandHex As String

    <DataMember(Order:=16)>
    Public Property Line1CommandHex As String

    <DataMember(Order:=17)>
    Public Property Line2CommandHex As String

    <DataMember(Order:=18)>
    Public Property ClearCommandHomesCursor As Boolean

    ''' <summary>
    ''' Numbers are reset when zero or negative; for example, a BaudRate of 0 becomes 9600. Text
    ''' settings that need content are reset when they are null, empty or whitespace. The Boolean
    ''' members are not checked, so one that is absent from stored data stays False.
    ''' </summary>
    Public Sub EnsureDefaults()
        If String.IsNullOrWhiteSpace(Me.ProfileName) Then
            Me.ProfileName = "Generic VFD 20x2"
        End If

        If String.IsNullOrWhiteSpace(Me.PortName) Then
            Me.PortName = "COM1"
        End If

        If Me.BaudRate <= 0 Then
            Me.BaudRate = 9600
        End If

        If Me.DataBits <= 0 Then
            Me.DataBits = 8
        End If

        If String.IsNullOrWhiteSpace(Me.Parity) Then
            Me.Parity = "None"
        End If

        If String.IsNullOrWhiteSpace(Me.StopBits) Then
            Me.StopBits = "One"
        End If

        If String.IsNullOrWhiteSpace(Me.Handshake) Then
            Me.Handshake = "None"
        End If

        If String.IsNullOrWhiteSpace(Me.EncodingName) Then
            Me.EncodingName = "windows-1256"
        End If

        ' Only Nothing is replaced here and in the checks below, so an empty line ending or
        ' command saved on purpose survives a reload.
        If Me.NewLine Is Nothing Then
            Me.NewLine = "\r\n"
        End If

        ' A missing clear command becomes an empty string, not the constructor's "0C".
        If Me.ClearCommandHex Is Nothing Then
            Me.ClearCommandHex = ""
        End If

        If Me.InitializeCommandHex Is Nothing Then
            Me.InitializeCommandHex = ""
        End If

        If Me.HomeCommandHex Is Nothing Then
            Me.HomeCommandHex = ""
        End If

        If Me.Line1CommandHex Is Nothing Then
            Me.Line1CommandHex = ""
        End If

        If Me.Line2CommandHex Is Nothing Then
            Me.Line2CommandHex = ""
        End If
    End Sub
End Class

''' <summary>
''' ESC/POS settings, which describe output as hex command bytes. Unlike the serial class,
''' EnsureDefaults here restores the constructor's command values rather than empty strings.
''' </summary>
<DataContract>
Public Class EscPosDisplaySettings
    Public Sub New()
        Me.ProfileName = "ESC/POS VFD 20x2"
        Me.EncodingName = "windows-1256"
        Me.InitializeCommandHex = "1B 40"
        Me.ClearCommandHex = "0C"
        Me.HomeCommandHex = "0B"
        Me.Line1CommandHex = ""
        Me.Line2CommandHex = ""
        ' The line separator is kept as hex bytes in the same format as the commands, not as text.
        Me.LineSeparatorHex = "0D 0A"
        Me.ClearCommandHomesCursor = True
        Me.ClearBeforeWrite = True
    End Sub

    <DataMember(Order:=1)>
    Public Property EncodingName As String

    <DataMember(Order:=2)>
    Public Property InitializeCommandHex As String

    <DataMember(Order:=3)>
    Public Property ClearCommandHex As String

    <DataMember(Order:=4)>
    Public Property LineSeparatorHex As String

    <DataMember(Order:=5)>
    Public Property ClearBeforeWrite As Boolean

    <DataMember(Order:=6)>
    Public Property ProfileName As String

    <DataMember(Order:=7)>
    Public Property HomeCommandHex As String

    <DataMember(Order:=8)>
    Public Property Line1CommandHex As String

    <DataMember(Order:=9)>
    Public Property Line2CommandHex As String

    <DataMember(Order:=10)>
    Public Property ClearCommandHomesCursor As Boolean

    ''' <summary>
    ''' Missing members get the constructor's values back. ClearBeforeWrite and
    ''' ClearCommandHomesCursor are not checked, so they are False when absent.
    ''' </summary>
    Public Sub EnsureDefaults()
        If String.IsNullOrWhiteSpace(Me.ProfileName) Then
            Me.ProfileName = "ESC/POS VFD 20x2"
        End If

        If String.IsNullOrWhiteSpace(Me.EncodingName) Then
            Me.EncodingName = "windows-1256"
        End If

        ' A missing initialize command is restored to "1B 40", but a stored empty string is kept.
        ' An empty value saved by the user therefore stays empty across reloads.
        If Me.InitializeCommandHex Is Nothing Then
            Me.InitializeCommandHex = "1B 40"
        End If

        If Me.ClearCommandHex Is Nothing Then
            Me.ClearCommandHex = "0C"
        End If

        If Me.HomeCommandHex Is Nothing Then
            Me.HomeCommandHex = "0B"
        End If

        If Me.Line1CommandHex Is Nothing Then
            Me.Line1CommandHex = ""
        End If

        If Me.Line2CommandHex Is Nothing Then
            Me.Line2CommandHex = ""
        End If

        If Me.LineSeparatorHex Is Nothing Then
            Me.LineSeparatorHex = "0D 0A"
        End If
    End Sub
End Class

''' <summary>
''' Settings for sending display text to a TCP host. Its text encoding defaults to UTF-8, unlike the
''' single-byte code page used by the two device classes above.
''' </summary>
<DataContract>
Public Class NetworkTcpDisplaySettings
    Public Sub New()
        Me.Host = "127.0.0.1"
        Me.Port = 9100
        Me.EncodingName = "UTF-8"
        Me.ConnectTimeoutMs = 1500
        Me.KeepConnection = False
        ' This is the same four-character literal as the serial NewLine default.
        Me.LineSeparator = "\r\n"
        Me.ClearCommandHex = ""
        Me.HomeCommandHex = ""
        Me.ClearCommandHomesCursor = True
        Me.ReplaceFrame = True
    End Sub

    <DataMember(Order:=1)>
    Public Property Host As String

    <DataMember(Order:=2)>
    Public Property Port As Integer

    <DataMember(Order:=3)>
    Public Property EncodingName As String

    <DataMember(Order:=4)>
    Public Property ConnectTimeoutMs As Integer

    <DataMember(Order:=5)>
    Public Property KeepConnection As Boolean

    <DataMember(Order:=6)>
    Public Property LineSeparator As String

    <DataMember(Order:=7)>
    Public Property ClearCommandHex As String

    <DataMember(Order:=8)>
    Public Property HomeCommandHex As String

    <DataMember(Order:=9)>
    Public Property ReplaceFrame As Boolean

    <DataMember(Order:=10)>
    Public Property ClearCommandHomesCursor As Boolean

    ''' <summary>
    ''' KeepConnection, ReplaceFrame and ClearCommandHomesCursor are not checked, so each is False
    ''' when absent from stored data.
    ''' </summary>
    Public Sub EnsureDefaults()
        If String.IsNullOrWhiteSpace(Me.Host) Then
            Me.Host = "127.0.0.1"
        End If

        ' The accepted range is 1 to 65535. For example, 0 and 70000 are both replaced by 9100.
        If Me.Port <= 0 OrElse Me.Port > 65535 Then
            Me.Port = 9100
        End If

        If String.IsNullOrWhiteSpace(Me.EncodingName) Then
            Me.EncodingName = "UTF-8"
        End If

        ' The timeout is in milliseconds; a stored 0 or negative value becomes 1500.
        If Me.ConnectTimeoutMs <= 0 Then
            Me.ConnectTimeoutMs = 1500
        End If

        If Me.LineSeparator Is Nothing Then
            Me.LineSeparator = "\r\n"
        End If

        If Me.ClearCommandHex Is Nothing Then
            Me.ClearCommandHex = ""
        End If

        If Me.HomeCommandHex Is Nothing Then
            Me.HomeCommandHex = ""
        End If
    End Sub
End Class

''' <summary>
''' Appearance and placement of a window shown on another monitor. Colours are HTML-style strings,
''' and font sizes are in the units of the Single values given.
''' </summary>
<DataContract>
Public Class SecondScreenDisplaySettings
    Public Sub New()
        ' ScreenIndex picks a monitor by position. ScreenDeviceName is an alternative identifier
        ' that is left empty by default.
        Me.ScreenIndex = 1
        Me.ScreenDeviceName = ""
        Me.FullScreen = True
        Me.TopMost = True
        Me.BackColorHtml = "#111111"
        Me.ForeColorHtml = "#FFFFFF"
        Me.AccentColorHtml = "#00A86B"
        Me.FontName = "Segoe UI"
        Me.TitleFontSize = 28
        Me.LineFontSize = 42
        Me.FooterFontSize = 18
        Me.FooterText = "Thank you for shopping"
    End Sub

    <DataMember(Order:=1)>
    Public Property ScreenIndex As Integer

    <DataMember(Order:=2)>
    Public Property FullScreen As Boolean

    <DataMember(Order:=3)>
    Public Property TopMost As Boolean

    <DataMember(Order:=4)>
    Public Property BackColorHtml As String

    <DataMember(Order:=5)>
    Public Property ForeColorHtml As String

    <DataMember(Order:=6)>
    Public Property AccentColorHtml As String

    <DataMember(Order:=7)>
    Public Property FontName As String

    <DataMember(Order:=8)>
    Public Property TitleFontSize As Single

    <DataMember(Order:=9)>
    Public Property LineFontSize As Single

    <DataMember(Order:=10)>
    Public Property FooterFontSize As Single

    <DataMember(Order:=11)>
    Public Property FooterText As String

    <DataMember(Order:=12)>
    Public Property ScreenDeviceName As String

    ''' <summary>
    ''' ScreenIndex 0 passes the check and stays 0. Only negative values, such as -1, are moved to
    ''' 1, the constructor default.
    ''' </summary>
    Public Sub EnsureDefaults()
        If Me.ScreenIndex < 0 Then
            Me.ScreenIndex = 1
        End If

        If Me.ScreenDeviceName Is Nothing Then
            Me.ScreenDeviceName = ""
        End If

        ' Colour strings are only checked for content, not parsed, so a malformed value such as
        ' "#12" is kept.
        If String.IsNullOrWhiteSpace(Me.BackColorHtml) Then
            Me.BackColorHtml = "#111111"
        End If

        If String.IsNullOrWhiteSpace(Me.ForeColorHtml) Then
            Me.ForeColorHtml = "#FFFFFF"
        End If

        If String.IsNullOrWhiteSpace(Me.AccentColorHtml) Then
            Me.AccentColorHtml = "#00A86B"
        End If

        If String.IsNullOrWhiteSpace(Me.FontName) Then
            Me.FontName = "Segoe UI"
        End If

        ' The font sizes are Single values, so a fractional size such as 0.5 is above zero and
        ' kept.
        If Me.TitleFontSize <= 0 Then
            Me.TitleFontSize = 28
        End If

        If Me.LineFontSize <= 0 Then
            Me.LineFontSize = 42
        End If

        If Me.FooterFontSize <= 0 Then
            Me.FooterFontSize = 18
        End If

        ' A missing footer becomes empty rather than the constructor's thank-you text, so an empty
        ' footer can be stored and kept.
        If Me.FooterText Is Nothing Then
            Me.FooterText = ""
        End If
    End Sub
End Class

''' <summary>
''' Identifies an OPOS line display by program ID and device name, with the timeout used when
''' claiming it.
''' </summary>
<DataContract>
Public Class OposDisplaySettings
    Public Sub New()
        Me.ProgramId = "OPOS.LineDisplay"
        Me.DeviceName = "LineDisplay"
        Me.ClaimTimeoutMs = 3000
        Me.ClearBeforeWrite = True
    End Sub

    <DataMember(Order:=1)>
    Public Property ProgramId As String

    <DataMember(Order:=2)>
    Public Property DeviceName As String

    <DataMember(Order:=3)>
    Public Property ClaimTimeoutMs As Integer

    <DataMember(Order:=4)>
    Public Property ClearBeforeWrite As Boolean

    ''' <summary>
    ''' ClearBeforeWrite is not restored here, so it is False when absent from stored data. A
    ''' ClaimTimeoutMs of 0 or less becomes 3000.
    ''' </summary>
    Public Sub EnsureDefaults()
        If String.IsNullOrWhiteSpace(Me.ProgramId) Then
            Me.ProgramId = "OPOS.LineDisplay"
        End If

        If String.IsNullOrWhiteSpace(Me.DeviceName) Then
            Me.DeviceName = "LineDisplay"
        End If

        If Me.ClaimTimeoutMs <= 0 Then
            Me.ClaimTimeoutMs = 3000
        End If
    End Sub
End Class
