' Holds the switches and lists that steer CustomerDisplayAutoDetector: which probes run, whether
' serial ports are opened, how long a TCP connect may wait, and which ports and baud rates to try.
' A new instance enables the second-screen, OPOS and serial probes, and leaves the network probe
' and serial opening off.
Imports System.Collections.Generic

Public Class CustomerDisplayDetectionOptions
    Private _ProbeSerial As Boolean = True
    Public Property ProbeSerial As Boolean
        Get
            Return _ProbeSerial
        End Get
        Set(value As Boolean)
            _ProbeSerial = value
        End Set
    End Property

    Private _ProbeSecondScreen As Boolean = True
    Public Property ProbeSecondScreen As Boolean
        Get
            Return _ProbeSecondScreen
        End Get
        Set(value As Boolean)
            _ProbeSecondScreen = value
        End Set
    End Property

    Private _ProbeOpos As Boolean = True
    Public Property ProbeOpos As Boolean
        Get
            Return _ProbeOpos
        End Get
        Set(value As Boolean)
            _ProbeOpos = value
        End Set
    End Property

    Private _ProbeNetwork As Boolean = False
    Public Property ProbeNetwork As Boolean
        Get
            Return _ProbeNetwork
        End Get
        Set(value As Boolean)
            _ProbeNetwork = value
        End Set
    End Property

    ''' <summary>
    ''' Off by default, which leaves every serial candidate unavailable. Turning it on lets an
    ''' opened port score 80.
    ''' </summary>
    Private _TryOpenSerialPorts As Boolean = False
    Public Property TryOpenSerialPorts As Boolean
        Get
            Return _TryOpenSerialPorts
        End Get
        Set(value As Boolean)
            _TryOpenSerialPorts = value
        End Set
    End Property

    ''' <summary>
    ''' The detector waits at least 250 ms even when this value is smaller.
    ''' </summary>
    Private _NetworkTimeoutMs As Integer = 1000
    Public Property NetworkTimeoutMs As Integer
        Get
            Return _NetworkTimeoutMs
        End Get
        Set(value As Integer)
            _NetworkTimeoutMs = value
        End Set
    End Property

    ''' <summary>
    ''' An empty or Nothing list makes the detector enumerate the system's port names instead.
    ''' </summary>
    Private _SerialPortNames As IList(Of String) = New List(Of String)()
    Public Property SerialPortNames As IList(Of String)
        Get
            Return _SerialPortNames
        End Get
        Set(value As IList(Of String))
            _SerialPortNames = value
        End Set
    End Property

    ''' <summary>
    ''' Rates listed here are tried after the configured baud rate, skipping non-positive and
    ''' repeated values. A Nothing list leaves only the configured rate, or 9600.
    ''' </summary>
    Private _SerialBaudRates As IList(Of Integer) = New List(Of Integer)()
    Public Property SerialBaudRates As IList(Of Integer)
        Get
            Return _SerialBaudRates
        End Get
        Set(value As IList(Of Integer))
            _SerialBaudRates = value
        End Set
    End Property

    ''' <summary>
    ''' Seeds four common rates into the default list; assigning a new SerialBaudRates list discards
    ''' them.
    ''' </summary>
    Public Sub New()
        SerialBaudRates.Add(9600)
        SerialBaudRates.Add(19200)
        SerialBaudRates.Add(38400)
        SerialBaudRates.Add(115200)
    End Sub
End Class
