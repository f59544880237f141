' Sends HTML e-mail with MailKit: SendMail takes the sender passed in or reads one from the
' database of the licence's saved connection, ComposeMessage builds the MIME message and SendAsync
' delivers it over SMTP. SendMail turns every failure, including a missing connection or sender,
' into a MailResult with status 0 and a reason instead of an exception. ComposeMessage, SendAsync
' and ReadSender are shared, so they can be used without an instance.
Imports System.Data.SqlClient
Imports GreenTechConnections
Imports GreenTechDatabaseManager
Imports MailKit.Net.Smtp
Imports MailKit.Security
Imports MimeKit

''' <summary>
''' Sends the programs' e-mails through the SMTP sender kept in dbo.sys_mail_sender_master of the
''' saved connection of the given licence type (the sender flagged send_shift_report first).
''' </summary>
Public Class MaxEmail
    Public Class AttachedFile
        Public Property FileName As String
        Public Property Data As Byte()
    End Class

    ''' <summary>
    ''' One row of sys_mail_sender_master.
    ''' </summary>
    Public Class MailSender
        Public Property Name As String
        Public Property MailId As String
        Public Property Host As String
        ''' <summary>
        ''' Also the value ReadSender falls back to when the row's port is not numeric.
        ''' </summary>
        Public Property Port As Integer = 25
        Public Property SMTPAuth As Boolean
        Public Property Username As String
        Public Property Password As String
        Public Property SMTPSecure As Boolean
        Public Property SMTPAutoTLS As Boolean
    End Class

    ''' <summary>
    ''' status 1 = sent, 0 = not sent; message tells why. Read as an Integer it gives status.
    ''' </summary>
    Public Class MailResult
        Public Property status As Integer
        Public Property message As String

        ''' <summary>
        ''' Narrowing, so code under Option Strict needs CType(result, Integer), which gives the
        ''' status.
        ''' </summary>
        Public Shared Narrowing Operator CType(result As MailResult) As Integer
            Return result.status
        End Operator
    End Class

    Private ReadOnly _companyId As String

    Public Sub New(companyid As String)
        _companyId = companyid
    End Sub

    ''' <summary>
    ''' Sends through the given sender; without one, through the first sender row of the
    ''' licence's saved connection.
    ''' </summary>
    Public Async Function SendMail(deviceId As String, licenseType As String, mailTo As String, subject As String, body As String, senderName As String, attachment As Byte(), attachmentType As String, Optional sender As MailSender = Nothing) As Task(Of MailResult)
        Try
            If sender Is Nothing Then
                Dim profile As GreenTechConnection = MyRegistryConnection.Get_Connection(False, licenseType)
                ' A profile with a blank server name counts as no saved connection and ends here
                ' without touching the database.
                If String.IsNullOrWhiteSpace(profile.Server_Name) Then Return New MailResult With {.status = 0, .message = "No saved connection for " & licenseType & "."}
                sender = LoadSender(profile)
                ' LoadSender gives Nothing when the table has no rows.
                If sender Is Nothing Then Return New MailResult With {.status = 0, .message = "No mail sender is set up (sys_mail_sender_master)."}
            End If
            Await SendAsync(sender, ComposeMessage(sender, mailTo, subject, body, senderName, attachment, attachmentType)).ConfigureAwait(False)
            Return New MailResult With {.status = 1, .message = "mail sent"}
        Catch ex As Exception
            ' Any exception, from the database lookup, an unreadable address or the SMTP exchange,
            ' becomes a status 0 result carrying its message.
            Return New MailResult With {.status = 0, .message = ex.Message}
        End Try
    End Function

    ''' <summary>
    ''' Recipients are separated by "," or ";"; the body is HTML; the attachment is named
    ''' attachment.&lt;type&gt;.
    ''' </summary>
    Public Shared Function ComposeMessage(sender As MailSender, mailTo As String, subject As String, body As String, senderName As String, attachment As Byte(), attachmentType As String) As MimeMessage
        Dim message As New MimeMessage()
        ' Only a Nothing senderName falls back to the name stored for the sender.
        message.From.Add(New MailboxAddress(If(senderName, sender.Name), sender.MailId))
        For Each address As String In If(mailTo, "").Split({","c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
            If address.Trim() <> "" Then message.To.Add(MailboxAddress.Parse(address.Trim()))
        Next
        message.Subject = If(subject, "")
        Dim builder As New BodyBuilder With {.HtmlBody = If(body, "")}
        If attachment IsNot Nothing AndAlso attachment.Length > 0 Then
            ' Dots are trimmed from the type, so ".pdf" and "pdf" both give attachment.pdf; a
            ' blank type gives a name with no extension.
            builder.Attachments.Add("attachment" & If(String.IsNullOrWhiteSpace(attachmentType), "", "." & attachmentType.Trim("."c)), attachment)
        End If
        message.Body = builder.ToMessageBody()
        Return message
    End Function

    Public Shared Async Function SendAsync(sender As MailSender, message As MimeMessage) As Task
        Using client As New SmtpClient()
            ' SMTPSecure wins and means TLS from the first byte; otherwise SMTPAutoTLS asks for
            ' STARTTLS when the server offers it; otherwise no encryption. E.g. SMTPSecure False
            ' with SMTPAutoTLS True gives StartTlsWhenAvailable.
            Dim security As SecureSocketOptions = If(sender.SMTPSecure, SecureSocketOptions.SslOnConnect, If(sender.SMTPAutoTLS, SecureSocketOptions.StartTlsWhenAvailable, SecureSocketOptions.None))
            Await client.ConnectAsync(sender.Host, sender.Port, security).ConfigureAwait(False)
            ' Logs in only when the row's SMTPAuth flag is set; it has to come after ConnectAsync
            ' and before SendAsync.
            If sender.SMTPAuth Then Await client.AuthenticateAsync(sender.Username, sender.Password).ConfigureAwait(False)
            Await client.SendAsync(message).ConfigureAwait(False)
            ' True sends the QUIT command before the connection closes.
            Await client.DisconnectAsync(True).ConfigureAwait(False)
        End Using
    End Function

    Private Shared Function LoadSender(connection As GreenTechConnection) As MailSender
        Using conn As SqlConnection = New DatabaseManager(connection).GetConnection()
            ' Turned into an exception so that SendMail reports it as not sent.
            If conn Is Nothing Then Throw New InvalidOperationException("The database could not be reached.")
            ' Rows flagged send_shift_report sort first; among equals the lowest id wins.
            Using cmd As New SqlCommand("SELECT TOP (1) name, mail_id, host, SMTPAuth, Username, Password, port, SMTPSecure, SMTPAutoTLS FROM dbo.sys_mail_sender_master ORDER BY send_shift_report DESC, id", conn)
                Using r As SqlDataReader = cmd.ExecuteReader()
                    If Not r.Read() Then Return Nothing
                    ' The row is handed over as a lookup by column name, so ReadSender can also be
                    ' fed from sources other than a reader.
                    Return ReadSender(Function(column) r(column))
                End Using
            End Using
        End Using
    End Function

    ''' <summary>A sender from one sys_mail_sender_master row, whose columns column reads by name.</summary>
    Public Shared Function ReadSender(column As Func(Of String, Object)) As MailSender
        ' NULL flags read as False, NULL text columns as empty strings, and a port that is NULL or
        ' not numeric as 25; e.g. port "587" gives 587.
        Return New MailSender With {
            .Name = Convert.ToString(column("name")), .MailId = Convert.ToString(column("mail_id")), .Host = Convert.ToString(column("host")),
            .SMTPAuth = Not IsDBNull(column("SMTPAuth")) AndAlso CBool(column("SMTPAuth")), .Username = Convert.ToString(column("Username")),
            .Password = Convert.ToString(column("Password")), .Port = If(IsNumeric(column("port")), CInt(column("port")), 25),
            .SMTPSecure = Not IsDBNull(column("SMTPSecure")) AndAlso CBool(column("SMTPSecure")),
            .SMTPAutoTLS = Not IsDBNull(column("SMTPAutoTLS")) AndAlso CBool(column("SMTPAutoTLS"))}
    End Function
End Class
