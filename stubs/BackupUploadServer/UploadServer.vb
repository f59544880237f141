' Stand-in for the backup upload server that MaxBackup.Core's BackupUploadClient posts to (the
' MaxBackup.UploadUrl setting). It is not the real server: it takes the multipart/form-data POST
' on this machine, stores the "installer" part as a file under its folder and the "info" JSON
' beside it, and answers 200 with the stored name. A request without an "installer" part gets 400.
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text

Public Class UploadServer
    Private ReadOnly listener As New HttpListener()
    Private ReadOnly folder As String

    Public Sub New(prefix As String, storeFolder As String)
        listener.Prefixes.Add(prefix)
        folder = storeFolder
    End Sub

    Public Sub Start()
        Directory.CreateDirectory(folder)
        listener.Start()
        Task.Run(AddressOf ListenAsync)
    End Sub

    Public Sub [Stop]()
        listener.Close()
    End Sub

    Private Async Function ListenAsync() As Task
        While listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = Await listener.GetContextAsync()
            Catch ex As Exception When TypeOf ex Is HttpListenerException OrElse TypeOf ex Is ObjectDisposedException
                Return
            End Try
            Await HandleAsync(context)
        End While
    End Function

    Private Async Function HandleAsync(context As HttpListenerContext) As Task
        Dim status = 200
        Dim reply As String
        Try
            Dim content As New StreamContent(context.Request.InputStream)
            content.Headers.ContentType = MediaTypeHeaderValue.Parse(context.Request.ContentType)
            Dim provider = Await content.ReadAsMultipartAsync()
            Dim filePart = provider.Contents.FirstOrDefault(Function(p) p.Headers.ContentDisposition?.Name?.Trim(""""c) = "installer")
            Dim infoPart = provider.Contents.FirstOrDefault(Function(p) p.Headers.ContentDisposition?.Name?.Trim(""""c) = "info")
            If filePart Is Nothing Then
                status = 400
                reply = "{""error"":""installer part missing""}"
            Else
                Dim name = Path.GetFileName(If(filePart.Headers.ContentDisposition.FileName, "upload.bin").Trim(""""c))
                File.WriteAllBytes(Path.Combine(folder, name), Await filePart.ReadAsByteArrayAsync())
                If infoPart IsNot Nothing Then File.WriteAllText(Path.Combine(folder, name & ".json"), Await infoPart.ReadAsStringAsync())
                reply = "{""stored"":""" & name & """}"
            End If
        Catch ex As Exception
            status = 400
            reply = "{""error"":""" & ex.Message.Replace("""", "'") & """}"
        End Try

        Dim body = Encoding.UTF8.GetBytes(reply)
        context.Response.StatusCode = status
        context.Response.ContentType = "application/json"
        context.Response.OutputStream.Write(body, 0, body.Length)
        context.Response.Close()
    End Function
End Class
