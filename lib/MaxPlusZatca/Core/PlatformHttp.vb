' Sends one POST per call through a new HttpClient that is disposed after the reply. The URL is
' checked first: it must be absolute, and http only when the profile allows developer http. The
' compact UTF-8 JSON body goes out with Basic auth and an X-Source-Token header, each added only
' when supplied. Every completed response, whatever its status, comes back as a PlatformReply
' holding the code, the raw text and the parsed body, or an empty object when parsing fails;
' callers judge success and read fields through Text.
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json.Linq

Namespace MaxPlusZatca.Core

    ''' <summary>
    ''' One JSON POST to the platform endpoint of a profile (its ApiBaseUrl). The body names the
    ''' action; plain http is refused unless the profile allows developer http.
    ''' </summary>
    Public NotInheritable Class PlatformHttp
        ''' <summary>
        ''' The private constructor keeps the class to its shared members.
        ''' </summary>
        Private Sub New()
        End Sub

        Public Class PlatformReply
            Public Property StatusCode As Integer
            Public Property Body As JObject
            Public Property RawText As String
        End Class

        Public Shared Async Function PostAsync(apiBaseUrl As String, allowDeveloperHttp As Boolean, timeoutSeconds As Integer, body As JObject, basicUser As String, basicPassword As String, sourceToken As String, cancellationToken As CancellationToken) As Task(Of PlatformReply)
            Dim uri As Uri = Nothing
            ' Order matters: http without permission gets the https message, and only then are
            ' other schemes such as ftp refused.
            If Not Uri.TryCreate(If(apiBaseUrl, "").Trim(), UriKind.Absolute, uri) Then Throw New InvalidOperationException("The platform API URL is not a valid absolute URL.")
            If uri.Scheme = Uri.UriSchemeHttp AndAlso Not allowDeveloperHttp Then Throw New InvalidOperationException("The platform API URL must use https (developer http is not allowed for this profile).")
            If uri.Scheme <> Uri.UriSchemeHttp AndAlso uri.Scheme <> Uri.UriSchemeHttps Then Throw New InvalidOperationException("The platform API URL must use http or https.")

            Using client As New HttpClient()
                ' A timeout of 0 or less becomes 30 seconds.
                client.Timeout = TimeSpan.FromSeconds(If(timeoutSeconds > 0, timeoutSeconds, 30))
                Using request As New HttpRequestMessage(HttpMethod.Post, uri)
                    request.Content = New StringContent(body.ToString(Newtonsoft.Json.Formatting.None), Encoding.UTF8, "application/json")
                    If Not String.IsNullOrEmpty(basicUser) Then
                        ' A Nothing password is sent as "", giving "user:" before Base64 encoding.
                        request.Headers.Authorization = New AuthenticationHeaderValue("Basic", Convert.ToBase64String(Encoding.UTF8.GetBytes(basicUser & ":" & If(basicPassword, ""))))
                    End If
                    If Not String.IsNullOrWhiteSpace(sourceToken) Then request.Headers.Add("X-Source-Token", sourceToken.Trim())
                    Using response = Await client.SendAsync(request, cancellationToken).ConfigureAwait(False)
                        Dim text = Await response.Content.ReadAsStringAsync().ConfigureAwait(False)
                        Dim parsed As JObject = Nothing
                        Try
                            parsed = JObject.Parse(text)
                        Catch
                            ' A reply that is not a JSON object still yields a reply, with an
                            ' empty body, so Text returns "" while the raw text stays for logging.
                            parsed = New JObject()
                        End Try
                        Return New PlatformReply With {.StatusCode = CInt(response.StatusCode), .Body = parsed, .RawText = text}
                    End Using
                End Using
            End Using
        End Function

        ''' <summary>
        ''' The name is a JSON path, so "validationResults.errorMessages" reaches nested fields; a
        ''' missing token or JSON null gives "".
        ''' </summary>
        Public Shared Function Text(body As JObject, name As String) As String
            If body Is Nothing Then Return ""
            Dim token = body.SelectToken(name)
            If token Is Nothing OrElse token.Type = JTokenType.Null Then Return ""
            Return token.ToString()
        End Function
    End Class

End Namespace
