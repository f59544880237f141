' Runs SerialPoleCustomerDisplay against a Linux pseudo-terminal through libc calls and checks the
' exact bytes that one message produces. The master side is opened and unlocked. The slave side is
' put in raw mode and wrapped in a SerialPort whose internal stream is filled in by reflection,
' and that port is set into the display's private _port field before Connect. After ShowMessage
' the test waits briefly, reads the master once and compares the bytes.
Imports System.IO.Ports
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Threading

''' <summary>
''' A pseudo-terminal pair stands in for the pole display's serial line, and the test reads what
''' the display wrote from the master side. Mono 6.8's SerialPort.Open always sets DTR, which a
''' pseudo-terminal refuses on current kernels, so the test hands the display a SerialPort that is
''' already open on the pseudo-terminal; every write still goes through SerialPort.Write.
''' </summary>
Public Class SerialDisplayTests
    ''' <summary>
    ''' These are the POSIX read-write flag and the flag that keeps the opened terminal from
    ''' becoming the process's controlling terminal.
    ''' </summary>
    Private Const O_RDWR As Integer = &H2
    Private Const O_NOCTTY As Integer = &H100
    ''' <summary>
    ''' Selects the private instance fields that are set by reflection.
    ''' </summary>
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    <DllImport("libc")>
    Private Shared Function posix_openpt(flags As Integer) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Function grantpt(fd As Integer) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Function unlockpt(fd As Integer) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Function ptsname(fd As Integer) As IntPtr
    End Function
    <DllImport("libc")>
    Private Shared Function open(path As String, flags As Integer) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Function tcgetattr(fd As Integer, termios As Byte()) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Sub cfmakeraw(termios As Byte())
    End Sub
    <DllImport("libc")>
    Private Shared Function tcsetattr(fd As Integer, action As Integer, termios As Byte()) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Function read(fd As Integer, buffer As Byte(), count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")>
    Private Shared Function close(fd As Integer) As Integer
    End Function

    Private Shared Function OpenPortOn(slavePath As String, settings As CustomerDisplaySettings) As SerialPort
        Dim slave As Integer = open(slavePath, O_RDWR Or O_NOCTTY)
        ' A 128-byte buffer serves as the termios structure and is filled and changed only by the
        ' libc calls.
        Dim termios(127) As Byte
        tcgetattr(slave, termios)
        ' Raw mode turns off the terminal's output processing, so newline bytes reach the master
        ' exactly as SerialPort wrote them.
        cfmakeraw(termios)
        tcsetattr(slave, 0, termios)

        ' Encoding and NewLine come from the same settings the display uses.
        Dim port As New SerialPort(slavePath) With {
            .Encoding = Encoding.GetEncoding(settings.Serial.EncodingName),
            .NewLine = TextUtil.DecodeEscaped(settings.Serial.NewLine)
        }
        Dim streamType As Type = GetType(SerialPort).Assembly.GetType("System.IO.Ports.SerialPortStream")
        ' Created without running its constructor, so nothing opens the device; only the
        ' descriptor and the write timeout are set.
        Dim stream As Object = FormatterServices.GetUninitializedObject(streamType)
        streamType.GetField("fd", Hidden).SetValue(stream, slave)
        streamType.GetField("write_timeout", Hidden).SetValue(stream, 2000)
        GetType(SerialPort).GetField("stream", Hidden).SetValue(port, stream)
        ' Makes the port count as open without Open ever being called.
        GetType(SerialPort).GetField("is_open", Hidden).SetValue(port, True)
        Return port
    End Function

    <Fact>
    Public Sub PoleDisplayClearsThenWritesTheFrameWithItsSeparator()
        Dim master As Integer = posix_openpt(O_RDWR Or O_NOCTTY)
        ' grantpt and unlockpt must succeed before the slave path can be opened; any failure stops
        ' the test with this message.
        Assert.True(master >= 0 AndAlso grantpt(master) = 0 AndAlso unlockpt(master) = 0, "no pseudo-terminal")
        Try
            Dim settings = CustomerDisplaySettings.CreateDefault(CustomerDisplayType.SerialPole)
            settings.PadLines = False
            ' No padding and no clear delay, so the output is exactly the clear and the two words,
            ' with no sleep between them.
            settings.Vfd.ClearDelayMs = 0
            Dim display As New SerialPoleCustomerDisplay()
            display.Configure(settings)
            ' The slave path comes from ptsname, and the prepared port replaces the display's own.
            GetType(SerialPoleCustomerDisplay).GetField("_port", Hidden).SetValue(display, OpenPortOn(Marshal.PtrToStringAnsi(ptsname(master)), settings))

            Using display
                Assert.True(display.Connect())
                display.ShowMessage("HELLO", "WORLD")
                ' Gives the written bytes time to reach the master before the single read.
                Thread.Sleep(100)

                Dim buffer(255) As Byte
                Dim count As Integer = read(master, buffer, New IntPtr(buffer.Length)).ToInt32()
                ' One leading byte from the clear, then both lines joined by CR LF with no
                ' trailing separator.
                Dim expected = New Byte() {&HC}.Concat(Encoding.ASCII.GetBytes("HELLO" & vbCrLf & "WORLD")).ToArray()
                Assert.Equal(expected, buffer.Take(count).ToArray())
            End Using
        Finally
            ' The master descriptor is closed even when an assertion fails.
            close(master)
        End Try
    End Sub
End Class
