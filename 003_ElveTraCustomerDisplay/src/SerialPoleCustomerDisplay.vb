' Drives a pole display over a serial port. It builds each frame of lines into one byte buffer
' that is written in a single call, while initialize, clear and home commands are written
' directly. ConnectCore must run first: it opens the port, sets its encoding and decoded NewLine,
' and sends the initialize command. Later calls rely on _port for both writing and encoding.
' Between lines it uses the line-2 position command when usable, otherwise the port's NewLine.
' NewLine is skipped when padded lines already fill the display width.
Imports System.IO.Ports
Imports System.Text

Public Class SerialPoleCustomerDisplay
    Inherits CustomerDisplayBase

    ''' <summary>
    ''' Besides writing, this port supplies the Encoding and NewLine used to build frames.
    ''' </summary>
    Private _port As SerialPort

    Protected Overrides Sub ConnectCore()
        Dim serial As SerialDisplaySettings = Settings.Serial

        If _port IsNot Nothing AndAlso _port.IsOpen Then
            Return
        End If

        DisconnectCore()

        Dim port As New SerialPort(serial.PortName,
                                   serial.BaudRate,
                                   EnumParser.ParseParity(serial.Parity, Parity.None),
                                   serial.DataBits,
                                   EnumParser.ParseStopBits(serial.StopBits, StopBits.One))

        Try
            port.Handshake = EnumParser.ParseHandshake(serial.Handshake, Handshake.None)
            port.DtrEnable = serial.DtrEnable
            port.RtsEnable = serial.RtsEnable
            port.Encoding = Encoding.GetEncoding(serial.EncodingName)
            ' NewLine arrives from settings as text with \r, \n and \t escapes and is decoded
            ' here; it later serves as the line separator.
            port.NewLine = TextUtil.DecodeEscaped(serial.NewLine)
            port.WriteTimeout = Settings.SendTimeoutMs
            port.ReadTimeout = Settings.SendTimeoutMs

            port.Open()

            _port = port
            ' Written only after _port is set, because WriteCommand writes through it; any failure
            ' disposes the new port in the Catch block.
            WriteCommand(serial.InitializeCommandHex)

        Catch
            If ReferenceEquals(_port, port) Then
                _port = Nothing
            End If

            port.Dispose()
            Throw

        End Try
    End Sub

    Protected Overrides Sub DisconnectCore()
        If _port Is Nothing Then
            Return
        End If

        Try
            If _port.IsOpen Then
                _port.Close()
            End If

        Finally
            ' Runs even if Close throws, so the field never keeps a disposed port.
            _port.Dispose()
            _port = Nothing

        End Try
    End Sub

    Protected Overrides Sub ClearCore()
        ClearAndHomeCore()
    End Sub

    Protected Overrides Sub ClearAndHomeCore()
        EnsureOpen()

        WriteCommand(Settings.Serial.ClearCommandHex)

        ' In either branch, a blank home command writes nothing, because WriteCommand skips blank
        ' text.
        If Not Settings.Serial.ClearCommandHomesCursor OrElse
           Not String.IsNullOrWhiteSpace(Settings.Serial.HomeCommandHex) Then
            WriteCommand(Settings.Serial.HomeCommandHex)
        End If
    End Sub

    Protected Overrides Sub SendLinesCore(lines As IList(Of String))
        EnsureOpen()

        ' The whole frame goes out in one write, so line commands, separators and text are not
        ' interleaved with other writes from this class.
        Dim payload As Byte() = BuildFramePayload(lines)
        If payload.Length > 0 Then
            _port.Write(payload, 0, payload.Length)
        End If
    End Sub

    Private Function BuildFramePayload(lines As IList(Of String)) As Byte()
        Dim payload As New List(Of Byte)()

        For index As Integer = 0 To lines.Count - 1
            If index = 0 Then
                AppendLinePositionCommand(payload, Settings.Serial.Line1CommandHex)
            ElseIf index = 1 Then
                If Not AppendLinePositionCommand(payload, Settings.Serial.Line2CommandHex) Then
                    ' Passes the previous line so the separator can be skipped when that line
                    ' already fills the width.
                    AppendLineSeparator(payload, lines(index - 1))
                End If
            Else
                AppendLineSeparator(payload, lines(index - 1))
            End If

            AppendText(payload, lines(index))
        Next

        Return payload.ToArray()
    End Function

    Private Sub EnsureOpen()
        If _port Is Nothing OrElse Not _port.IsOpen Then
            Throw New CustomerDisplayException("Serial customer display is not connected.")
        End If
    End Sub

    Private Function WriteCommand(hexCommand As String) As Boolean
        If String.IsNullOrWhiteSpace(hexCommand) Then
            Return False
        End If

        Dim bytes() As Byte = HexUtil.HexToBytes(hexCommand)
        If bytes.Length > 0 Then
            _port.Write(bytes, 0, bytes.Length)
            Return True
        End If

        Return False
    End Function

    Private Function AppendLinePositionCommand(payload As IList(Of Byte), hexCommand As String) As Boolean
        ' Returns False and adds nothing when the command is blank, parses to no bytes, or matches
        ' clear, home or initialize.
        If IsFrameControlCommand(hexCommand) Then
            Return False
        End If

        Dim bytes() As Byte = HexUtil.HexToBytes(hexCommand)
        If bytes.Length = 0 Then
            Return False
        End If

        For Each item As Byte In bytes
            payload.Add(item)
        Next

        Return True
    End Function

    Private Function IsFrameControlCommand(hexCommand As String) As Boolean
        If String.IsNullOrWhiteSpace(hexCommand) Then
            Return False
        End If

        Return HexUtil.HexEquals(hexCommand, Settings.Serial.ClearCommandHex) OrElse
               HexUtil.HexEquals(hexCommand, Settings.Serial.HomeCommandHex) OrElse
               HexUtil.HexEquals(hexCommand, Settings.Serial.InitializeCommandHex)
    End Function

    ''' <summary>
    ''' The separator is skipped entirely if the previous line fills the width. Otherwise NewLine is
    ''' used, replaced by CR LF when its bytes equal a frame-control command. An empty NewLine adds
    ''' nothing.
    ''' </summary>
    Private Sub AppendLineSeparator(payload As IList(Of Byte), previousLine As String)
        If ShouldAdvanceByFullWidth(previousLine) Then
            Return
        End If

        Dim separator As String = If(_port.NewLine, "")
        If IsFrameControlText(separator) Then
            separator = vbCrLf
        End If

        If separator.Length = 0 Then
            Return
        End If

        AppendText(payload, separator)
    End Sub

    Private Sub AppendText(payload As IList(Of Byte), text As String)
        Dim bytes() As Byte = _port.Encoding.GetBytes(If(text, ""))
        For Each item As Byte In bytes
            payload.Add(item)
        Next
    End Sub

    ''' <summary>
    ''' True only with padded lines, a positive column count, no line-2 command and a previous line
    ''' at least Columns long. Example: with 20 columns, PadLines on and a 20-character previous
    ''' line, no separator is added.
    ''' </summary>
    Private Function ShouldAdvanceByFullWidth(previousLine As String) As Boolean
        Return Settings IsNot Nothing AndAlso
               Settings.PadLines AndAlso
               Settings.Columns > 0 AndAlso
               String.IsNullOrWhiteSpace(Settings.Serial.Line2CommandHex) AndAlso
               (If(previousLine, "")).Length >= Settings.Columns
    End Function

    ''' <summary>
    ''' Compares the encoded separator with each command's bytes; empty text never matches.
    ''' </summary>
    Private Function IsFrameControlText(value As String) As Boolean
        If String.IsNullOrEmpty(value) Then
            Return False
        End If

        Dim bytes() As Byte = _port.Encoding.GetBytes(value)
        Return HexUtil.HexEqualsBytes(Settings.Serial.ClearCommandHex, bytes) OrElse
               HexUtil.HexEqualsBytes(Settings.Serial.HomeCommandHex, bytes) OrElse
               HexUtil.HexEqualsBytes(Settings.Serial.InitializeCommandHex, bytes)
    End Function

End Class
