Imports System.Net.Http
Imports System.Threading

''' <summary>
''' Sends customer messages: SMS through the HTTP gateway whose address is the configured URL,
''' WhatsApp Business through the configured JSON endpoint, plain WhatsApp by opening a chat for
''' the user to send.
''' </summary>
Public Class GreenTechMessagingService
    ''' <summary>
    ''' Plain WhatsApp has no API: unless set to Manual it waits for a browser send. The other
    ''' channels send by API unless set to Manual.
    ''' </summary>
    Public Shared Function ResolveEffectiveMode(channel As MessageChannel, mode As MessageSendMode) As MessageSendMode
        If mode = MessageSendMode.Manual Then Return MessageSendMode.Manual
        Return If(channel = MessageChannel.WhatsApp, MessageSendMode.ManualBrowser, MessageSendMode.Api)
    End Function

    Public Shared Function BuildWhatsAppWebUrl(mobile As String, body As String) As String
        Return "https://web.whatsapp.com/send?phone=" & Digits(mobile) & "&text=" & Uri.EscapeDataString(If(body, ""))
    End Function

    ''' <summary>
    ''' Opens the WhatsApp app (Manual) or WhatsApp Web with the message typed in; Status tells
    ''' which (ManualOpenedApp / ManualOpenedWeb).
    ''' </summary>
    Public Shared Function OpenManualWhatsApp(mobile As String, message As String, mode As MessageSendMode) As MessageSendResult
        Dim result As New MessageSendResult With {.RequiresManual = True, .EffectiveSendMode = mode}
        If Digits(mobile) = "" Then
            result.ErrorMessage = "The customer has no mobile number."
            Return result
        End If
        If mode <> MessageSendMode.ManualBrowser AndAlso TryOpen("whatsapp://send?phone=" & Digits(mobile) & "&text=" & Uri.EscapeDataString(If(message, ""))) Then
            result.Success = True
            result.Status = "ManualOpenedApp"
        ElseIf TryOpen(BuildWhatsAppWebUrl(mobile, message)) Then
            result.Success = True
            result.Status = "ManualOpenedWeb"
        Else
            result.ErrorMessage = "WhatsApp could not be opened."
        End If
        Return result
    End Function

    Public Async Function SendAsync(request As MessageRequest, cancellationToken As CancellationToken) As Task(Of MessageSendResult)
        Dim mode As MessageSendMode = ResolveEffectiveMode(request.Channel, request.SendMode)
        Dim tokens As New Dictionary(Of String, Object)(If(request.Tokens, New Dictionary(Of String, Object)), StringComparer.OrdinalIgnoreCase)
        tokens("Mobile") = Digits(request.RecipientMobile)
        Dim text As String = MessageTemplateRenderer.Render(request.MessageText, tokens)
        If request.Channel = MessageChannel.WhatsApp Then Return OpenManualWhatsApp(request.RecipientMobile, text, mode)
        Dim result As New MessageSendResult With {.EffectiveSendMode = mode}
        If Digits(request.RecipientMobile) = "" Then
            result.Status = "Failed"
            result.ErrorMessage = "The customer has no mobile number."
            Return result
        End If
        Try
            Using client As New HttpClient() With {.Timeout = TimeSpan.FromSeconds(If(request.TimeoutSeconds > 0, request.TimeoutSeconds, 15))}
                Dim response As HttpResponseMessage
                Select Case request.Channel
                    Case MessageChannel.Sms, MessageChannel.SmsHttp
                        response = Await client.GetAsync(BuildSmsUrl(request.SmsUrlTemplate, tokens, text, request.SmsKeyword, request.SmsEncodingMessage), cancellationToken).ConfigureAwait(False)
                    Case MessageChannel.MetaCloudApi, MessageChannel.MetaHttpEndPoint
                        tokens("Message") = text
                        Dim body As String = MessageTemplateRenderer.Render(request.JsonBodyTemplate, tokens, AddressOf JsonEscape)
                        Dim post As New HttpRequestMessage(HttpMethod.Post, request.EndpointUrl) With {.Content = New StringContent(body, System.Text.Encoding.UTF8, "application/json")}
                        If Not String.IsNullOrWhiteSpace(request.AuthToken) Then post.Headers.Authorization = New Headers.AuthenticationHeaderValue("Bearer", request.AuthToken)
                        response = Await client.SendAsync(post, cancellationToken).ConfigureAwait(False)
                    Case Else
                        result.Status = "Unsupported"
                        result.ErrorMessage = request.Channel.ToString() & " messages are not sent by this service."
                        Return result
                End Select
                result.ProviderResponse = Await response.Content.ReadAsStringAsync().ConfigureAwait(False)
                result.Success = response.IsSuccessStatusCode
                result.Status = If(result.Success, "Sent", "Failed")
                If Not result.Success Then result.ErrorMessage = "HTTP " & CInt(response.StatusCode).ToString() & " " & response.ReasonPhrase
            End Using
        Catch ex As Exception
            result.Status = "Failed"
            result.ErrorMessage = ex.Message
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The gateway URL with its placeholders filled: {Token} names and the @names the SMS settings
    ''' screen offers (@receivermobile the recipient, @msg the message, @billno, @customername...
    ''' from the tokens), each URL-encoded when asked; an @name with no value stays as written. When
    ''' the URL names no message ({Message} or @msg) the keyword and the message are appended, e.g.
    ''' "...&amp;Message=Hello%20Sara".
    ''' </summary>
    Friend Shared Function BuildSmsUrl(template As String, tokens As IDictionary(Of String, Object), message As String, keyword As String, encodeMessage As Boolean) As String
        Dim encode As Func(Of String, String) = Function(v) If(encodeMessage, Uri.EscapeDataString(If(v, "")), v)
        Dim values As New Dictionary(Of String, Object)(tokens, StringComparer.OrdinalIgnoreCase)
        values("Message") = message
        values("msg") = message
        values("receivermobile") = If(values.ContainsKey("Mobile"), values("Mobile"), "")
        Dim url As String = Text.RegularExpressions.Regex.Replace(MessageTemplateRenderer.Render(template, values, encode), "@(\w+)",
            Function(m) If(values.ContainsKey(m.Groups(1).Value), encode(Convert.ToString(values(m.Groups(1).Value), Globalization.CultureInfo.InvariantCulture)), m.Value))
        If Text.RegularExpressions.Regex.IsMatch(If(template, ""), "\{message\}|@msg\b", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Return url
        Return url & If(keyword, "") & encode(message)
    End Function

    Private Shared Function JsonEscape(value As String) As String
        Return Web.HttpUtility.JavaScriptStringEncode(value)
    End Function

    Private Shared Function Digits(mobile As String) As String
        Return New String(If(mobile, "").Where(AddressOf Char.IsDigit).ToArray())
    End Function

    Private Shared Function TryOpen(url As String) As Boolean
        Try
            Process.Start(url)
            Return True
        Catch
            Return False
        End Try
    End Function
End Class
