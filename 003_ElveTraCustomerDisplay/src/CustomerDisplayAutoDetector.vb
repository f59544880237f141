' Probes the machine for a customer display and turns each find into a ranked candidate. DetectAll
' runs the enabled probes in a fixed order: second monitor, OPOS ProgID, every serial port and
' baud pair, then one TCP endpoint. Each probe edits its own clone of a shared template settings
' object. When nothing is available, DetectAll adds a disabled "None" candidate, then sorts
' available-first by confidence. DetectBest takes the top available candidate, and ApplyBest
' reduces that to its settings object.
Imports System.Globalization
Imports System.IO.Ports
Imports System.Linq
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms

Public NotInheritable Class CustomerDisplayAutoDetector
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns the highest-confidence available candidate from DetectAll. When no probe succeeds,
    ''' DetectAll has already added the available None candidate, so that fallback at confidence 10
    ''' is what gets picked.
    ''' </summary>
    Public Shared Function DetectBest(Optional baseSettings As CustomerDisplaySettings = Nothing, Optional options As CustomerDisplayDetectionOptions = Nothing) As CustomerDisplayDetectionResult
        Dim results As IList(Of CustomerDisplayDetectionResult) = DetectAll(baseSettings, options)
        Return If(results.Where(Function(item) item.IsAvailable).OrderByDescending(Function(item) item.Confidence).FirstOrDefault(),
                  CreateNoneResult(If(baseSettings, CustomerDisplaySettings.CreateDefault(CustomerDisplayType.None))))
    End Function

    ''' <summary>
    ''' Both arguments may be Nothing. Options fall back to a new instance with its defaults, and
    ''' settings fall back to a default None configuration.
    ''' </summary>
    Public Shared Function DetectAll(Optional baseSettings As CustomerDisplaySettings = Nothing, Optional options As CustomerDisplayDetectionOptions = Nothing) As IList(Of CustomerDisplayDetectionResult)
        Dim detectionOptions As CustomerDisplayDetectionOptions = If(options, New CustomerDisplayDetectionOptions())
        Dim settingsTemplate As CustomerDisplaySettings = If(baseSettings, CustomerDisplaySettings.CreateDefault(CustomerDisplayType.None))
        ' EnsureDefaults runs on the template before any probe clones it, so every candidate
        ' starts from the same filled-in values. When the caller passes settings, this is the
        ' caller's own instance.
        settingsTemplate.EnsureDefaults()

        Dim results As New List(Of CustomerDisplayDetectionResult)

        If detectionOptions.ProbeSecondScreen Then
            AddIfNotNothing(results, DetectSecondScreen(settingsTemplate))
        End If

        If detectionOptions.ProbeOpos Then
            AddIfNotNothing(results, DetectOpos(settingsTemplate))
        End If

        If detectionOptions.ProbeSerial Then
            ' Serial probing adds one result per port and baud pair, available or not, so it can
            ' contribute many entries.
            For Each item As CustomerDisplayDetectionResult In DetectSerial(settingsTemplate, detectionOptions)
                results.Add(item)
            Next
        End If

        If detectionOptions.ProbeNetwork Then
            AddIfNotNothing(results, DetectNetwork(settingsTemplate, detectionOptions))
        End If

        ' The None candidate is added only when no probe produced an available result, which keeps
        ' it out of the list whenever a real display was found.
        If Not results.Any(Function(item) item.IsAvailable) Then
            results.Add(CreateNoneResult(settingsTemplate))
        End If

        ' Sorts available-first, then by confidence. Because OrderBy is stable, ties keep probe
        ' order. For example, an opened serial port at 80 and a reachable TCP display at 80 stay
        ' serial first, both behind OPOS at 82.
        Return results.OrderByDescending(Function(item) item.IsAvailable).ThenByDescending(Function(item) item.Confidence).ToList()
    End Function

    ''' <summary>
    ''' Returns the settings of the best candidate. If there is no result or it carries no settings,
    ''' it returns the given settings, or a default None set when none were given.
    ''' </summary>
    Public Shared Function ApplyBest(baseSettings As CustomerDisplaySettings, Optional options As CustomerDisplayDetectionOptions = Nothing) As CustomerDisplaySettings
        Dim result As CustomerDisplayDetectionResult = DetectBest(baseSettings, options)
        If result Is Nothing OrElse result.Settings Is Nothing Then
            Return If(baseSettings, CustomerDisplaySettings.CreateDefault(CustomerDisplayType.None))
        End If
        Return result.Settings
    End Function

    ''' <summary>
    ''' Needs at least two entries in Screen.AllScreens and always targets the entry at index 1.
    ''' With three monitors, the third is never offered.
    ''' </summary>
    Private Shared Function DetectSecondScreen(baseSettings As CustomerDisplaySettings) As CustomerDisplayDetectionResult
        Dim screens() As Screen = Screen.AllScreens
        If screens Is Nothing OrElse screens.Length <= 1 Then Return Nothing

        Dim settings As CustomerDisplaySettings = CloneSettings(baseSettings)
        settings.DisplayType = CustomerDisplayType.SecondScreen.ToString()
        settings.Enabled = True
        settings.SecondScreen.ScreenIndex = 1
        settings.SecondScreen.ScreenDeviceName = screens(1).DeviceName
        ' Rows and columns are only raised, never lowered: Rows 2 becomes 3, while Columns 40
        ' stays 40.
        settings.Rows = Math.Max(settings.Rows, 3)
        settings.Columns = Math.Max(settings.Columns, 32)
        settings.PadLines = False

        Return New CustomerDisplayDetectionResult() With {
            .DisplayType = CustomerDisplayType.SecondScreen,
            .IsAvailable = True,
            .Confidence = 78,
            .ScreenIndex = 1,
            .Message = "Second monitor detected: " & screens(1).DeviceName,
            .Settings = settings
        }
    End Function

    ''' <summary>
    ''' Only checks that the ProgID is registered with COM; the device is neither created nor
    ''' opened. A registered but absent display therefore still scores 82, the highest of all
    ''' probes.
    ''' </summary>
    Private Shared Function DetectOpos(baseSettings As CustomerDisplaySettings) As CustomerDisplayDetectionResult
        Dim settings As CustomerDisplaySettings = CloneSettings(baseSettings)
        Dim progId As String = settings.Opos.ProgramId
        ' A blank configured ProgID falls back to the generic name for this lookup only; the
        ' settings keep their own value.
        If String.IsNullOrWhiteSpace(progId) Then progId = "OPOS.LineDisplay"

        ' GetTypeFromProgID returns Nothing rather than throwing when the ProgID is not
        ' registered, which turns a missing driver into no result.
        If Type.GetTypeFromProgID(progId) Is Nothing Then Return Nothing

        settings.DisplayType = CustomerDisplayType.OposLineDisplay.ToString()
        settings.Enabled = True
        PrepareVfdCandidate(settings)

        Return New CustomerDisplayDetectionResult() With {
            .DisplayType = CustomerDisplayType.OposLineDisplay,
            .IsAvailable = True,
            .Confidence = 82,
            .Message = "OPOS ProgID found: " & progId,
            .Settings = settings
        }
    End Function

    ''' <summary>
    ''' Builds the cross product of candidate ports and baud rates, so two ports and four rates give
    ''' eight results.
    ''' </summary>
    Private Shared Function DetectSerial(baseSettings As CustomerDisplaySettings, options As CustomerDisplayDetectionOptions) As IList(Of CustomerDisplayDetectionResult)
        Dim results As New List(Of CustomerDisplayDetectionResult)
        Dim ports As IList(Of String) = GetSerialPortNames(options)
        If ports.Count = 0 Then Return results

        Dim bauds As IList(Of Integer) = GetSerialBaudRates(baseSettings, options)
        For Each portName As String In ports
            For Each baud As Integer In bauds
                Dim settings As CustomerDisplaySettings = CloneSettings(baseSettings)
                settings.DisplayType = CustomerDisplayType.SerialPole.ToString()
                settings.Enabled = True
                PrepareVfdCandidate(settings)
                settings.Serial.PortName = portName
                settings.Serial.BaudRate = baud

                Dim opened As Boolean = False
                Dim errorMessage As String = ""
                ' Opening is optional because it briefly takes the port. When it is skipped, only
                ' the port's existence is reported.
                If options.TryOpenSerialPorts Then
                    opened = TryOpenSerial(portName, baud, settings, errorMessage)
                End If

                ' Confidence is 80 when the port opened, 25 when the open failed and 30 when no
                ' open was tried. A port that was never tried is still marked unavailable, so with
                ' default options no serial candidate can win.
                Dim confidence As Integer = If(options.TryOpenSerialPorts, If(opened, 80, 25), 30)
                Dim message As String = If(options.TryOpenSerialPorts,
                                           If(opened, "COM port opened successfully; device identity is still unconfirmed.", "COM port found but open test failed."),
                                           "COM port exists, but it was not opened and the device identity is unconfirmed.")

                results.Add(New CustomerDisplayDetectionResult() With {
                    .DisplayType = CustomerDisplayType.SerialPole,
                    .IsAvailable = If(options.TryOpenSerialPorts, opened, False),
                    .Confidence = confidence,
                    .PortName = portName,
                    .BaudRate = baud,
                    .Message = portName & " @ " & baud.ToString(CultureInfo.InvariantCulture) & " - " & message,
                    .ErrorMessage = errorMessage,
                    .Settings = settings
                })
            Next
        Next

        Return results
    End Function

    ''' <summary>
    ''' Tries the single endpoint taken from the template's Network host and port; no other hosts
    ''' are scanned.
    ''' </summary>
    Private Shared Function DetectNetwork(baseSettings As CustomerDisplaySettings, options As CustomerDisplayDetectionOptions) As CustomerDisplayDetectionResult
        Dim settings As CustomerDisplaySettings = CloneSettings(baseSettings)
        settings.DisplayType = CustomerDisplayType.NetworkTcp.ToString()
        settings.Enabled = True
        PrepareVfdCandidate(settings)

        Dim errorMessage As String = ""
        ' A failed or timed-out connect still yields a result, marked unavailable at confidence
        ' 20, so the error text reaches the caller.
        If Not TryConnectTcp(settings.Network.Host, settings.Network.Port, options.NetworkTimeoutMs, errorMessage) Then
            Return New CustomerDisplayDetectionResult() With {
                .DisplayType = CustomerDisplayType.NetworkTcp,
                .IsAvailable = False,
                .Confidence = 20,
                .Host = settings.Network.Host,
                .Port = settings.Network.Port,
                .Message = "Network display host did not respond.",
                .ErrorMessage = errorMessage,
                .Settings = settings
            }
        End If

        Return New CustomerDisplayDetectionResult() With {
            .DisplayType = CustomerDisplayType.NetworkTcp,
            .IsAvailable = True,
            .Confidence = 80,
            .Host = settings.Network.Host,
            .Port = settings.Network.Port,
            .Message = "TCP display endpoint is reachable.",
            .Settings = settings
        }
    End Function

    ''' <summary>
    ''' The fallback is marked available with confidence 10, so it sorts below every real candidate
    ''' yet can still be chosen by DetectBest. Enabled False keeps the display off.
    ''' </summary>
    Private Shared Function CreateNoneResult(baseSettings As CustomerDisplaySettings) As CustomerDisplayDetectionResult
        Dim settings As CustomerDisplaySettings = CloneSettings(baseSettings)
        settings.DisplayType = CustomerDisplayType.None.ToString()
        settings.Enabled = False
        Return New CustomerDisplayDetectionResult() With {
            .DisplayType = CustomerDisplayType.None,
            .IsAvailable = True,
            .Confidence = 10,
            .Message = "No customer display was detected. Using safe fallback.",
            .Settings = settings
        }
    End Function

    ''' <summary>
    ''' A non-empty explicit port list replaces system enumeration. Blank names are dropped and
    ''' case-insensitive duplicates merged, so "COM3" and "com3" become one. The rest are sorted as
    ''' plain strings, which puts "COM10" before "COM2".
    ''' </summary>
    Private Shared Function GetSerialPortNames(options As CustomerDisplayDetectionOptions) As IList(Of String)
        If options.SerialPortNames IsNot Nothing AndAlso options.SerialPortNames.Count > 0 Then
            Return options.SerialPortNames.Where(Function(item) Not String.IsNullOrWhiteSpace(item)).Distinct(StringComparer.OrdinalIgnoreCase).OrderBy(Function(item) item).ToList()
        End If

        Return SerialPort.GetPortNames().Where(Function(item) Not String.IsNullOrWhiteSpace(item)).Distinct(StringComparer.OrdinalIgnoreCase).OrderBy(Function(item) item).ToList()
    End Function

    ''' <summary>
    ''' The configured baud rate is tried first, then each positive option rate not already listed.
    ''' For example, a configured 19200 with options 9600, 19200 and 38400 gives 19200, 9600, 38400.
    ''' When neither source supplies a rate, 9600 is used.
    ''' </summary>
    Private Shared Function GetSerialBaudRates(baseSettings As CustomerDisplaySettings, options As CustomerDisplayDetectionOptions) As IList(Of Integer)
        Dim result As New List(Of Integer)
        If baseSettings IsNot Nothing AndAlso baseSettings.Serial IsNot Nothing AndAlso baseSettings.Serial.BaudRate > 0 Then
            result.Add(baseSettings.Serial.BaudRate)
        End If

        If options.SerialBaudRates IsNot Nothing Then
            For Each baud As Integer In options.SerialBaudRates
                If baud > 0 AndAlso Not result.Contains(baud) Then result.Add(baud)
            Next
        End If

        If result.Count = 0 Then result.Add(9600)
        Return result
    End Function

    ''' <summary>
    ''' Success means only that the port could be opened with these line settings; nothing is
    ''' written or read. The Using block closes the port again at once. Any exception, such as the
    ''' port being in use, becomes False plus its message.
    ''' </summary>
    Private Shared Function TryOpenSerial(portName As String, baudRate As Integer, settings As CustomerDisplaySettings, ByRef errorMessage As String) As Boolean
        Try
            Using port As New SerialPort(portName, baudRate, EnumParser.ParseParity(settings.Serial.Parity, Parity.None), settings.Serial.DataBits, EnumParser.ParseStopBits(settings.Serial.StopBits, StopBits.One))
                port.Handshake = EnumParser.ParseHandshake(settings.Serial.Handshake, Handshake.None)
                port.DtrEnable = settings.Serial.DtrEnable
                port.RtsEnable = settings.Serial.RtsEnable
                port.ReadTimeout = 250
                port.WriteTimeout = 250
                port.Open()
            End Using

            errorMessage = ""
            Return True
        Catch ex As Exception
            errorMessage = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Waits at most max(timeoutMs, 250) milliseconds, so a 100 ms setting still waits 250. A
    ''' timeout returns False without calling EndConnect. A refused or failed connection surfaces as
    ''' an exception from EndConnect and is caught below.
    ''' </summary>
    Private Shared Function TryConnectTcp(host As String, port As Integer, timeoutMs As Integer, ByRef errorMessage As String) As Boolean
        Try
            Using client As New TcpClient()
                Dim result As IAsyncResult = client.BeginConnect(host, port, Nothing, Nothing)
                Using waitHandle As WaitHandle = result.AsyncWaitHandle
                    If Not waitHandle.WaitOne(Math.Max(timeoutMs, 250)) Then
                        errorMessage = "TCP connection timed out."
                        Return False
                    End If
                End Using
                client.EndConnect(result)
            End Using

            errorMessage = ""
            Return True
        Catch ex As Exception
            errorMessage = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Every probe edits the object returned here rather than the template. A missing template
    ''' becomes a default None configuration.
    ''' </summary>
    Private Shared Function CloneSettings(settings As CustomerDisplaySettings) As CustomerDisplaySettings
        If settings Is Nothing Then Return CustomerDisplaySettings.CreateDefault(CustomerDisplayType.None)
        Return settings.Clone()
    End Function

    ''' <summary>
    ''' Shapes settings for a two-line character display used by the OPOS, serial and TCP
    ''' candidates. Rows is forced to 2 and Columns raised to at least 8, so 0 becomes 8 while 20
    ''' stays 20. Lines are padded, and the display is cleared before each message.
    ''' </summary>
    Private Shared Sub PrepareVfdCandidate(settings As CustomerDisplaySettings)
        settings.Rows = 2
        settings.Columns = Math.Max(8, settings.Columns)
        settings.PadLines = True
        settings.Vfd.ClearBeforeEveryMessage = True
    End Sub

    ''' <summary>
    ''' Lets probes that found nothing return Nothing without adding an entry.
    ''' </summary>
    Private Shared Sub AddIfNotNothing(results As IList(Of CustomerDisplayDetectionResult), result As CustomerDisplayDetectionResult)
        If result IsNot Nothing Then results.Add(result)
    End Sub
End Class
