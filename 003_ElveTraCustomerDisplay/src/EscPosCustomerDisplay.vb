Imports System.IO.Ports
Imports System.Text

Public Class EscPosCustomerDisplay
    Inherits CustomerDisplayBase

    ''' <summary>
    ''' Owned by this instance: it is replaced on each successful connect and disposed on
    ''' disconnect.
    ''' </summary>
    Private _port As SerialPort
    ''' <summary>
    ''' Set in ConnectCore and used by WriteText, so text can only be sent after connecting.
    ''' </summary>
    Private _encoding As Encoding

    Protected Overrides Sub ConnectCore()
        Dim serial As SerialDisplaySettings = Settings.Serial

        ' When already connected, connecting again does nothing.
        If _port IsNot Nothing AndAlso _port.IsOpen Then
            Return
        End If

        ' Disposes an existing but closed port before a new one is created.
        DisconnectCore()
        ' Resolved before the port is opened, so an unknown encoding name fails without opening
        ' the port.
        _encoding = Encoding.GetEncoding(Settings.EscPos.EncodingName)

        Dim port As New SerialPort(serial.PortName,
                                   serial.BaudRate,
                                   EnumParser.ParseParity(serial.Parity, Parity.None),
                                   serial.DataBits,
                                   EnumParser.ParseStopBits(serial.StopBits, StopBits.One))

        Try
            port.Handshake = EnumParser.ParseHandshake(serial.Handshake, Handshake.None)
            port.DtrEnable = serial.DtrEnable
            port.RtsEnable = serial.RtsEnable
            port.Encoding = _encoding
            port.WriteTimeout = Settings.SendTimeoutMs
            port.ReadTimeout = Settings.SendTimeoutMs

            port.Open()

            ' Assigned before the initialize command because WriteCommand writes through _port.
            _port = port
            WriteCommand(Settings.EscPos.InitializeCommandHex)

        Catch
            ' On any failure, the new port is detached and disposed, and the exception propagates
            ' to the caller.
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

        ' The Finally block disposes and clears the field even if Close throws.
        Try
            If _port.IsOpen Then
                _port.Close()
            End If

        Finally
            _port.Dispose()
            _port = Nothing

        End Try
    End Sub

    Protected Overrides Sub ClearCore()
        ClearAndHomeCore()
    End Sub

    Protected Overrides Sub ClearAndHomeCore()
        EnsureOpen()

        WriteCommand(Settings.EscPos.ClearCommandHex)

        ' In either branch, a blank home command writes nothing, because WriteCommand skips blank
        ' text.
        If Not Settings.EscPos.ClearCommandHomesCursor OrElse
           Not String.IsNullOrWhiteSpace(Settings.EscPos.HomeCommandHex) Then
            WriteCommand(Settings.EscPos.HomeCommandHex)
        End If
    End Sub

    Protected Overrides Sub SendLinesCore(lines As IList(Of String))
        EnsureOpen()

        ' Resolved once per frame; an empty result means no separator bytes are written between
        ' lines.
        Dim separatorBytes() As Byte = ResolveLineSeparatorBytes()

        For index As Integer = 0 To lines.Count - 1
            If index = 0 Then
                WriteLinePositionCommand(Settings.EscPos.Line1CommandHex)
            ElseIf index = 1 Then
                ' The separator is used only when no line-2 command was written, meaning it was
                ' blank, parsed to no bytes, or matched a frame-control command.
                If Not WriteLinePositionCommand(Settings.EscPos.Line2CommandHex) AndAlso separatorBytes.Length > 0 Then
                    _port.Write(separatorBytes, 0, separatorBytes.Length)
                End If
            ElseIf separatorBytes.Length > 0 Then
                _port.Write(separatorBytes, 0, separatorBytes.Length)
            End If

            WriteText(lines(index))
        Next
    End Sub

    Private Sub EnsureOpen()
        If _port Is Nothing OrElse Not _port.IsOpen Then
            Throw New CustomerDisplayException("ESC/POS customer display is not connected.")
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

    ''' <summary>
    ''' Returns False without writing when the command matches clear, home or initialize, so
    ''' positioning a line never re-sends those sequences.
    ''' </summary>
    Private Function WriteLinePositionCommand(hexCommand As String) As Boolean
        If IsFrameControlCommand(hexCommand) Then
            Return False
        End If

        Return WriteCommand(hexCommand)
    End Function

    Private Function IsFrameControlCommand(hexCommand As String) As Boolean
        If String.IsNullOrWhiteSpace(hexCommand) Then
            Return False
        End If

        Return HexUtil.HexEquals(hexCommand, Settings.EscPos.ClearCommandHex) OrElse
               HexUtil.HexEquals(hexCommand, Settings.EscPos.HomeCommandHex) OrElse
               HexUtil.HexEquals(hexCommand, Settings.EscPos.InitializeCommandHex)
    End Function

    ''' <summary>
    ''' A separator equal to a frame-control command is replaced by fixed separator bytes; a blank
    ''' separator yields an empty array.
    ''' </summary>
    Private Function ResolveLineSeparatorBytes() As Byte()
        If IsFrameControlCommand(Settings.EscPos.LineSeparatorHex) Then
            Return HexUtil.HexToBytes("0D 0A")
        End If

        Return HexUtil.HexToBytes(Settings.EscPos.LineSeparatorHex)
    End Function

    Private Sub WriteText(text As String)
        Dim bytes() As Byte = _encoding.GetBytes(If(text, ""))
        If bytes.Length > 0 Then
            _port.Write(bytes, 0, bytes.Length)
        End If
    End Sub

End Class
