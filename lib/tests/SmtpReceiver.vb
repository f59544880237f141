' Plays the server side of one SMTP session. It greets with 220, answers 250 to each command
' except DATA and QUIT, and logs the RCPT lines and every DATA line up to the lone ".". It returns
' the log after QUIT or when the client closes the connection.
Imports System.IO
Imports System.Net.Sockets

''' <summary>Shared by the library's and 016's mail tests.</summary>
Friend Module SmtpReceiver
    ''' <summary>
    ''' A one-message SMTP receiver on 127.0.0.1 standing in for the mail server; gives the
    ''' recipients and the DATA it took.
    ''' </summary>
    Public Async Function ReceiveOneAsync(listener As TcpListener) As Task(Of String)
        ' Accepts exactly one client; stopping the listener is left to the caller.
        Using client = Await listener.AcceptTcpClientAsync()
            Dim stream = client.GetStream()
            Dim reader As New StreamReader(stream)
            ' AutoFlush sends each reply at once, and CRLF line ends are what SMTP clients expect.
            Dim writer As New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
            Dim log As New Text.StringBuilder()
            writer.WriteLine("220 localhost")
            Do
                Dim line As String = Await reader.ReadLineAsync()
                If line Is Nothing Then Exit Do
                ' The verb is the text before the first space, upper-cased, so "rcpt to:<x>" and
                ' "RCPT TO:<x>" are both RCPT.
                Dim verb As String = line.Split(" "c)(0).ToUpperInvariant()
                If verb = "DATA" Then
                    writer.WriteLine("354 go on")
                    Do
                        Dim dataLine As String = Await reader.ReadLineAsync()
                        ' A lone "." ends the message; every other line, headers included, is
                        ' logged as received.
                        If dataLine = "." Then Exit Do
                        log.AppendLine(dataLine)
                    Loop
                    writer.WriteLine("250 queued")
                ElseIf verb = "QUIT" Then
                    writer.WriteLine("221 bye")
                    Exit Do
                Else
                    ' Only RCPT lines go into the log; EHLO, MAIL and the rest are simply
                    ' acknowledged.
                    If verb = "RCPT" Then log.AppendLine(line)
                    writer.WriteLine("250 ok")
                End If
            Loop
            Return log.ToString()
        End Using
    End Function
End Module
