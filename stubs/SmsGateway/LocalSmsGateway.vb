' Stand-in for the SMS / WhatsApp messaging gateway (a provider's server that cannot be had here).
' It listens on this machine and takes a GET (SMS URL) or POST (JSON endpoint) request as a gateway
' does: it needs a recipient (to, mobile or number: digits, an optional leading +) and a text (text,
' message, msg or body), from the query string or the JSON body's fields. It answers "OK" to one it
' accepts and HTTP 400 "ERROR: ..." to one it refuses; each request is kept in Received and printed,
' and GET /received lists the accepted ones, one a line. Point the SMS URL of the settings at it,
' e.g. http://127.0.0.1:8087/send?to=@receivermobile&text=@msg , and run: mono SmsGateway.exe [port]
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

Public Class LocalSmsGateway
    Implements IDisposable

    ''' <summary>
    ''' One request: its method, path with query (decoded), body, and whether it was accepted.
    ''' </summary>
    Public Class ReceivedMessage
        Public Property Method As String
        Public Property Url As String
        Public Property Body As String
        Public Property Accepted As Boolean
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
        Dim reply As String
        If message.Method = "GET" AndAlso context.Request.Url.AbsolutePath.TrimEnd("/"c) = "/received" Then
            SyncLock Received
                reply = String.Join(vbLf, Received.Where(Function(m) m.Accepted).Select(Function(m) m.Method & " " & m.Url & " " & m.Body))
            End SyncLock
        Else
            Dim fields As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each key As String In context.Request.QueryString.AllKeys.Where(Function(k) k IsNot Nothing)
                fields(key) = context.Request.QueryString(key)
            Next
            For Each m As Match In Regex.Matches(message.Body, """(\w+)""\s*:\s*""((?:\\.|[^""\\])*)""")
                fields(m.Groups(1).Value) = Regex.Unescape(m.Groups(2).Value)
            Next
            Dim recipient = FirstField(fields, "to", "mobile", "number")
            Dim content = FirstField(fields, "text", "message", "msg", "body")
            If Not Regex.IsMatch(recipient, "^\+?\d+$") Then
                reply = "ERROR: no valid recipient number (" & recipient & ")"
            ElseIf content.Trim() = "" Then
                reply = "ERROR: no message text"
            Else
                reply = "OK"
                message.Accepted = True
            End If
            SyncLock Received
                Received.Add(message)
            End SyncLock
            Console.WriteLine(message.Method & " " & message.Url & " " & message.Body & " -> " & reply)
            If Not message.Accepted Then context.Response.StatusCode = 400
        End If
        Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(reply)
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    Private Shared Function FirstField(fields As Dictionary(Of String, String), ParamArray names() As String) As String
        Return If(names.Select(Function(n) If(fields.ContainsKey(n), fields(n), "")).FirstOrDefault(Function(v) Not String.IsNullOrEmpty(v)), "")
    End Function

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
