' Stand-in for the SMS / WhatsApp messaging gateway (a provider's server that cannot be had here).
' It listens on this machine, takes every GET (SMS URL) or POST (JSON endpoint) request, keeps it
' in Received, prints it and answers "OK". Point the SMS URL of the settings at it, e.g.
' http://127.0.0.1:8087/send?to={Mobile}&Message= , and run: mono SmsGateway.exe [port]
Imports System.IO
Imports System.Net

Public Class LocalSmsGateway
    Implements IDisposable

    ''' <summary>
    ''' One request: its method, path with query (decoded) and body.
    ''' </summary>
    Public Class ReceivedMessage
        Public Property Method As String
        Public Property Url As String
        Public Property Body As String
    End Class

    Private ReadOnly _listener As New HttpListener()
    Public ReadOnly Property Received As New List(Of ReceivedMessage)
    Public ReadOnly Property Prefix As String

    Public Sub New(port As Integer)
        Prefix = "http://127.0.0.1:" & port.ToString() & "/"
        _listener.Prefixes.Add(Prefix)
        _listener.Start()
        _listener.BeginGetContext(AddressOf OnRequest, Nothing)
    End Sub

    Private Sub OnRequest(ar As IAsyncResult)
        Dim context As HttpListenerContext
        Try
            context = _listener.EndGetContext(ar)
            _listener.BeginGetContext(AddressOf OnRequest, Nothing)
        Catch
            Return
        End Try
        Dim message As New ReceivedMessage With {.Method = context.Request.HttpMethod, .Url = WebUtility.UrlDecode(context.Request.Url.PathAndQuery)}
        Using reader As New StreamReader(context.Request.InputStream, Text.Encoding.UTF8)
            message.Body = reader.ReadToEnd()
        End Using
        SyncLock Received
            Received.Add(message)
        End SyncLock
        Console.WriteLine(message.Method & " " & message.Url & " " & message.Body)
        Dim reply As Byte() = Text.Encoding.UTF8.GetBytes("OK")
        context.Response.OutputStream.Write(reply, 0, reply.Length)
        context.Response.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _listener.Close()
    End Sub

    Public Shared Sub Main(args As String())
        Using gateway As New LocalSmsGateway(If(args.Length > 0, CInt(args(0)), 8087))
            Console.WriteLine("SMS gateway stand-in on " & gateway.Prefix & " (Enter stops it)")
            Console.ReadLine()
        End Using
    End Sub
End Class
