' Sends a shift report through MaxEmail to SmtpReceiver on a loopback port and checks the SMTP
' session for both recipients, the subject and the PDF attachment name. A second test checks that
' a SendMail that fails converts to status 0 and still carries a message.
Imports System.Net
Imports System.Net.Sockets
Imports maxmail
Imports Xunit

Public Class MailTests
    <Fact>
    Public Sub Shift_report_mail_goes_to_every_receiver_with_its_pdf()
        ' Port 0 lets the system choose a free port, which is read back from LocalEndpoint and
        ' given to the sender.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Try
            ' The receiver starts waiting for a connection before the send, so the client finds it
            ' ready.
            Dim received = ReceiveOneAsync(listener)
            Dim sender As New MaxEmail.MailSender With {.Name = "POS", .MailId = "pos@shop.test", .Host = "127.0.0.1", .Port = CType(listener.LocalEndpoint, IPEndPoint).Port}
            ' The receiver list mixes ';' and ',' and ends with a separator; both addresses must
            ' still come out as separate RCPT lines.
            Dim message = MaxEmail.ComposeMessage(sender, "a@shop.test;b@shop.test,", "Shift End Report", "<p>done</p>", "Auto Mail", Text.Encoding.ASCII.GetBytes("%PDF-1.4"), "pdf")
            MaxEmail.SendAsync(sender, message).Wait(30000)
            Dim data As String = received.Result
            Assert.Contains("RCPT TO:<a@shop.test>", data)
            Assert.Contains("RCPT TO:<b@shop.test>", data)
            Assert.Contains("Subject: Shift End Report", data)
            Assert.Contains("filename=attachment.pdf", data)
        Finally
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub A_failed_send_reads_as_zero()
        Dim result = New MaxEmail("01").SendMail("dev", "NO-SUCH-LICENCE-" & Guid.NewGuid().ToString("N"), "a@shop.test", "s", "b", "n", Nothing, "").Result
        ' The result converts implicitly to Integer, and a failure converts to 0.
        Dim status As Integer = result
        Assert.Equal(0, status)
        Assert.False(String.IsNullOrEmpty(result.message))
    End Sub
End Class
