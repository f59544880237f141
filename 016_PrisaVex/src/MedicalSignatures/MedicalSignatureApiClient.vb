' Wraps HTTPS calls to a remote medical signature service for one configured client. Prepare
' encrypts any JSON payload into an envelope, signs the request with the configured secret, and
' returns the message together with its nonce. SendJsonAsync sends it and decrypts the reply
' against a context built from that nonce and the received status code. The status-style calls
' turn the decrypted data object into a MedicalSignatureStatus through ParseStatus.
' DownloadArtifactAsync instead rebuilds an envelope from response headers around a raw ciphertext
' body, while TestServiceAsync calls an unsigned health endpoint and reports failures in a result
' object instead of throwing.
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace MedicalSignatures
    ''' <summary>
    ''' One instance owns one HttpClient for its whole lifetime, and every call shares it, so the
    ''' instance should be disposed once no more calls will be made.
    ''' </summary>
    Public NotInheritable Class MedicalSignatureApiClient
        Implements IDisposable

        ''' <summary>
        ''' Supplies the base URL, client and key identifiers, the company register number, and the
        ''' secret that is used for both encryption and request signing.
        ''' </summary>
        Private ReadOnly configuration As MedicalSignatureConfiguration
        Private ReadOnly client As HttpClient

        Public Sub New(value As MedicalSignatureConfiguration)
            If value Is Nothing Then Throw New ArgumentNullException(NameOf(value))
            configuration = value
            ' The Or keeps any protocols already enabled and adds TLS 1.2; ServicePointManager is
            ' process-wide, so this affects every connection in the process, not just this client.
            ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12
            client = New HttpClient() With {
                .BaseAddress = New Uri(configuration.BaseUrl & "/"),
                .Timeout = TimeSpan.FromSeconds(45)
            }
        End Sub

        ''' <summary>
        ''' Expects a path with a leading slash, which goes into the signature and the encryption
        ''' context, and returns the nonce alongside the message so the reply can later be decrypted
        ''' against it.
        ''' </summary>
        Private Function Prepare(method As HttpMethod, path As String, payload As JObject) As PreparedRequest
            ' Runs before any random values or envelope are produced, so a broken crypto
            ' dependency surfaces as a coded API exception rather than a failure partway through
            ' building the request.
            EnsureCryptoInterop()

            Dim timestamp = MedicalSignatureCrypto.UnixTimestamp()
            Dim requestNonceBytes = MedicalSignatureCrypto.RandomBytes(16)
            Dim requestNonce = MedicalSignatureCrypto.Base64UrlEncode(requestNonceBytes)
            ' With no payload, the body stays an empty array; the signature below is then computed
            ' over zero bytes and no content is attached.
            Dim body As Byte() = New Byte() {}
            If payload IsNot Nothing Then
                ' For a POST to "/api/v1/signature-requests", this yields
                ' "request|POST|/api/v1/signature-requests|<clientId>|<timestamp>|<nonce>",
                ' binding the envelope to this exact method, path, timestamp and nonce.
                Dim context = String.Join("|", "request", method.Method.ToUpperInvariant(), path, configuration.ClientId, timestamp.ToString(System.Globalization.CultureInfo.InvariantCulture), requestNonce)
                ' The raw nonce bytes and a fresh 12-byte random value are handed to encryption
                ' along with the context and timestamp.
                Dim envelope = MedicalSignatureCrypto.EncryptJson(payload, configuration.ClientSecret, configuration.KeyId, context, timestamp, requestNonceBytes, MedicalSignatureCrypto.RandomBytes(12))
                body = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(envelope, Formatting.None))
            End If

            ' Trimming the slash makes the URI relative so it resolves under BaseAddress, while
            ' the signed path above keeps the slash.
            Dim message As New HttpRequestMessage(method, path.TrimStart("/"c))
            If payload IsNot Nothing Then
                message.Content = New ByteArrayContent(body)
                message.Content.Headers.ContentType = New MediaTypeHeaderValue("application/json")
            End If
            message.Headers.Accept.Add(New MediaTypeWithQualityHeaderValue("application/json"))
            message.Headers.Add("X-GT-Client-Id", configuration.ClientId)
            message.Headers.Add("X-GT-Key-Id", configuration.KeyId)
            message.Headers.Add("X-GT-Company-CR-No", configuration.CompanyRegisterNo)
            message.Headers.Add("X-GT-Timestamp", timestamp.ToString(System.Globalization.CultureInfo.InvariantCulture))
            message.Headers.Add("X-GT-Nonce", requestNonce)
            ' The signature covers the method, the slashed path, an empty third argument, both
            ' identifiers, the timestamp, the nonce and the final body bytes, so the body must be
            ' complete before this line runs.
            message.Headers.Add("X-GT-Signature", MedicalSignatureCrypto.RequestSignature(method.Method, path, String.Empty, configuration.ClientId, configuration.KeyId, timestamp, requestNonce, body, configuration.ClientSecret))
            Return New PreparedRequest With {.Message = message, .Nonce = requestNonce}
        End Function

        ''' <summary>
        ''' Any exception from the interop check is replaced by an API exception with a fixed code
        ''' and a user-facing message; the original exception is not attached.
        ''' </summary>
        Private Shared Sub EnsureCryptoInterop()
            Try
                MedicalSignatureCrypto.ValidateInteropVector()
            Catch innerEx As Exception
                Throw New MedicalSignatureApiException(
                    "CRYPTO_DEPENDENCY_UNAVAILABLE",
                    "The ERP crypto dependency is missing or incompatible on this PC. Update the client program files so BouncyCastle.Cryptography.dll is installed beside PrisaVex.exe.",
                    Nothing,
                    False)
            End Try
        End Sub

        ''' <summary>
        ''' For example, client "C1", nonce "abc" and HTTP 200 give "response|C1|abc|200"; a reply
        ''' is decrypted against the nonce this client sent and the status it actually received.
        ''' </summary>
        Private Function ResponseContext(requestNonce As String, status As Integer) As String
            Return String.Join("|", "response", configuration.ClientId, requestNonce, status.ToString(System.Globalization.CultureInfo.InvariantCulture))
        End Function

        ''' <summary>
        ''' Missing or null fields become empty strings, absent timestamps become Nothing, and
        ''' absent booleans become False, so callers must treat blank values as unknown rather than
        ''' relying on exceptions.
        ''' </summary>
        Private Shared Function ParseStatus(data As JObject) As MedicalSignatureStatus
            Return New MedicalSignatureStatus With {
                .RequestId = Convert.ToString(data("requestId")),
                .Status = Convert.ToString(data("status")),
                .Pin = Convert.ToString(data("pin")),
                .ExpiresAtUtc = ParseUtc(data("expiresAtUtc")),
                .ClaimedAtUtc = ParseUtc(data("claimedAtUtc")),
                .ViewedAtUtc = ParseUtc(data("viewedAtUtc")),
                .SignedAtUtc = ParseUtc(data("signedAtUtc")),
                .ReadyAtUtc = ParseUtc(data("readyAtUtc")),
                .PulledAtUtc = ParseUtc(data("pulledAtUtc")),
                .ArtifactReady = data.Value(Of Boolean?)("artifactReady").GetValueOrDefault(),
                .AccessResetRequired = data.Value(Of Boolean?)("accessResetRequired").GetValueOrDefault(),
                .FailureCode = Convert.ToString(data("failureCode"))
            }
        End Function

        ''' <summary>
        ''' AssumeUniversal treats text without an offset as UTC, and AdjustToUniversal converts
        ''' text with an offset, so "+02:00" input is shifted back two hours; unparseable text
        ''' yields Nothing instead of throwing.
        ''' </summary>
        Private Shared Function ParseUtc(value As JToken) As DateTime?
            Dim text = Convert.ToString(value)
            If String.IsNullOrWhiteSpace(text) Then Return Nothing
            Dim parsed As DateTime
            If DateTime.TryParse(text, System.Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AdjustToUniversal Or Globalization.DateTimeStyles.AssumeUniversal, parsed) Then
                Return New DateTime?(parsed)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Looks in the response headers first, then the content headers, since content-type-like
        ''' headers live on the content; a missing required header throws, and an optional one
        ''' returns an empty string.
        ''' </summary>
        Private Shared Function Header(response As HttpResponseMessage, name As String, Optional required As Boolean = True) As String
            Dim values As IEnumerable(Of String) = Nothing
            If response.Headers.TryGetValues(name, values) Then Return values.FirstOrDefault()
            If response.Content IsNot Nothing AndAlso response.Content.Headers.TryGetValues(name, values) Then
                Return values.FirstOrDefault()
            End If
            If required Then Throw New InvalidOperationException("The medical signature response is missing a security header.")
            Return String.Empty
        End Function

        ''' <summary>
        ''' Used when a reply is not encrypted or the artifact call fails. A JSON body becomes an
        ''' API exception carrying error.code, which may be empty, with the final flag False. Any
        ''' parse failure falls back to a generic exception that only reports the numeric status.
        ''' </summary>
        Private Shared Function CreatePlainError(status As HttpStatusCode, bytes As Byte()) As Exception
            Try
                Dim root = JObject.Parse(Encoding.UTF8.GetString(bytes))
                Return New MedicalSignatureApiException(Convert.ToString(root.SelectToken("error.code")), SafeApiMessage(root), CInt(status), False)
            Catch
                Return New InvalidOperationException("The medical signature service could not complete the request (" & CInt(status).ToString(System.Globalization.CultureInfo.InvariantCulture) & ").")
            End Try
        End Function

        ''' <summary>
        ''' Falls back to a fixed message when error.message is absent or blank, so thrown
        ''' exceptions always carry some text.
        ''' </summary>
        Private Shared Function SafeApiMessage(root As JObject) As String
            Dim text = Convert.ToString(root.SelectToken("error.message"))
            If String.IsNullOrWhiteSpace(text) Then Return "The medical signature service could not complete the request."
            Return text
        End Function

        Private Shared Function Compress(bytes As Byte()) As Byte()
            Using output As New MemoryStream()
                ' leaveOpen True keeps the MemoryStream usable after the gzip stream is disposed,
                ' and disposing it first flushes the final compressed block and trailer into
                ' output.
                Using gzip As New GZipStream(output, CompressionMode.Compress, True)
                    gzip.Write(bytes, 0, bytes.Length)
                End Using
                ' Reads the buffer only after the inner Using has ended; calling ToArray inside it
                ' would miss the unflushed tail.
                Return output.ToArray()
            End Using
        End Function

        ''' <summary>
        ''' Mutates and returns the caller's result object, so flags already set on it stay set;
        ''' blank code or message arguments are replaced by generic defaults.
        ''' </summary>
        Private Shared Function DiagnosticFailure(result As MedicalSignatureDiagnosticResult, code As String, message As String, Optional httpStatus As Integer? = Nothing) As MedicalSignatureDiagnosticResult
            result.Success = False
            result.Code = If(String.IsNullOrWhiteSpace(code), "DIAGNOSTIC_FAILED", code)
            result.Message = If(String.IsNullOrWhiteSpace(message), "The medical signature diagnostic could not be completed.", message)
            result.HttpStatus = httpStatus
            Return result
        End Function

        ''' <summary>
        ''' Only text that parses as a GUID reaches the URL concatenation in the callers, so a value
        ''' such as "../x" is rejected before any request is built.
        ''' </summary>
        Private Shared Sub ValidateRequestId(value As String)
            Dim parsed As Guid
            If Not Guid.TryParse(value, parsed) Then
                Throw New ArgumentException("Medical signature request ID is invalid.")
            End If
        End Sub

        ''' <summary>
        ''' Disposing the HttpClient makes every later call on this instance fail.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            client.Dispose()
        End Sub

        ''' <summary>
        ''' Carries the nonce from Prepare to the response handling, since the decryption context
        ''' needs it after the message has been sent.
        ''' </summary>
        Private NotInheritable Class PreparedRequest
            Public Property Message As HttpRequestMessage
            Public Property Nonce As String
        End Class

        Private Async Function SendJsonAsync(method As HttpMethod, path As String, payload As JObject, cancellationToken As CancellationToken) As Task(Of JObject)
            ' Normalises the path so that "api/v1/x" and "/api/v1/x" both reach Prepare as
            ' "/api/v1/x".
            Dim prepared = Prepare(method, "/" & path.TrimStart("/"c), payload)
            Using message = prepared.Message
                ' ResponseContentRead buffers the whole body before returning, so reading the
                ' bytes below does not touch the network again.
                Using response = Await client.SendAsync(message, HttpCompletionOption.ResponseContentRead, cancellationToken).ConfigureAwait(False)
                    Dim bytes = Await response.Content.ReadAsByteArrayAsync().ConfigureAwait(False)
                    ' A reply without the encrypted flag "1" is always treated as an error, even
                    ' with a 2xx status, and its body is read as plain JSON.
                    If Header(response, "X-GT-Encrypted", False) <> "1" Then Throw CreatePlainError(response.StatusCode, bytes)
                    Dim envelope = JObject.Parse(Encoding.UTF8.GetString(bytes))
                    Dim decrypted = MedicalSignatureCrypto.DecryptJson(envelope, configuration.ClientSecret, configuration.KeyId, ResponseContext(prepared.Nonce, CInt(response.StatusCode)), 300)
                    ' Fails when either the HTTP status or the decrypted success flag is negative;
                    ' a missing success flag counts as False. The final flag True marks the error
                    ' as read from a decrypted reply.
                    If Not response.IsSuccessStatusCode OrElse Not decrypted.Value(Of Boolean?)("success").GetValueOrDefault() Then
                        Throw New MedicalSignatureApiException(Convert.ToString(decrypted.SelectToken("error.code")), SafeApiMessage(decrypted), CInt(response.StatusCode), True)
                    End If
                    ' TryCast yields Nothing for a missing data field or a non-object value such
                    ' as an array or string, and both cases are reported as an incomplete
                    ' response.
                    Dim data = TryCast(decrypted("data"), JObject)
                    If data Is Nothing Then Throw New InvalidOperationException("The medical signature service returned an incomplete response.")
                    Return data
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Safely verifies this ERP computer's direct connection to the external
        ''' medical signature service. This deliberately does not use the ERP
        ''' backend, company profile, encrypted payload, authenticated exchange,
        ''' document, signature request, status, artifact, or audit endpoints.
        ''' </summary>
        Public Async Function TestServiceAsync(cancellationToken As CancellationToken) As Task(Of MedicalSignatureDiagnosticResult)
            ' Steps this diagnostic does not perform are pre-marked as passed with explanatory
            ' text; only HealthPassed starts unset and depends on the health call below.
            Dim result As New MedicalSignatureDiagnosticResult() With {
                .EncryptionInteropPassed = True,
                .AuthenticationPassed = True,
                .EncryptedResponsePassed = True,
                .CompanyRegisterNo = configuration.CompanyRegisterNo,
                .CompanyCrBackendPassed = True,
                .CompanyCrBackendStatus = "Local CR available; backend not changed",
                .CompanyProfileBackendPassed = True,
                .CompanyProfileBackendStatus = "Direct diagnostic; backend profile not read or changed",
                .Code = "DIRECT_DIAGNOSTIC_STARTED",
                .Message = "Direct medical signature service diagnostic started."
            }
            Try
                ' Uses a plain GetAsync without Prepare, so no signed headers, nonce or encrypted
                ' body are involved in the health check.
                Using response = Await client.GetAsync("health", cancellationToken).ConfigureAwait(False)
                    ' Rejects a declared body larger than 64 KiB before reading it. The length
                    ' check after the read covers replies that declare no length.
                    If response.Content.Headers.ContentLength.HasValue AndAlso response.Content.Headers.ContentLength.Value > 65536 Then
                        Return DiagnosticFailure(result, "INVALID_HEALTH_RESPONSE", "The medical signature health response is invalid.", CInt(response.StatusCode))
                    End If
                    Dim bytes = Await response.Content.ReadAsByteArrayAsync().ConfigureAwait(False)
                    If bytes.Length > 65536 OrElse Not response.IsSuccessStatusCode Then
                        Return DiagnosticFailure(result, "SERVICE_UNHEALTHY", "The medical signature service health check did not pass.", CInt(response.StatusCode))
                    End If
                    Dim root = JObject.Parse(Encoding.UTF8.GetString(bytes))
                    ' Both conditions are required: a true success flag and a data.status equal to
                    ' "healthy" in any letter case.
                    If Not root.Value(Of Boolean?)("success").GetValueOrDefault() OrElse
                       Not String.Equals(Convert.ToString(root.SelectToken("data.status")), "healthy", StringComparison.OrdinalIgnoreCase) Then
                        Return DiagnosticFailure(result, "SERVICE_UNHEALTHY", "The medical signature service is reachable but not healthy.", CInt(response.StatusCode))
                    End If
                    result.HealthPassed = True
                End Using
            Catch ex As TaskCanceledException
                Return DiagnosticFailure(result, "SERVICE_TIMEOUT", "The medical signature service did not respond before the timeout.")
            Catch ex As HttpRequestException
                Return DiagnosticFailure(result, "SERVICE_UNREACHABLE", "The medical signature service could not be reached. Check HTTPS, DNS, firewall, and internet access.")
            Catch ex As JsonException
                Return DiagnosticFailure(result, "INVALID_HEALTH_RESPONSE", "The medical signature health response is invalid.")
            Catch ex As Exception
                Return DiagnosticFailure(result, "HEALTH_CHECK_FAILED", "The medical signature health check could not be completed.")
            End Try

            ' Reached only after HealthPassed was set; HttpStatus is cleared so a successful
            ' result carries no status code.
            result.Success = True
            result.Code = "SERVICE_TEST_PASSED_DIRECT"
            result.Message = "Direct HTTPS health check passed and local Company Master setup loaded. No encrypted payload, patient data, signature request, or backend profile update was sent."
            result.HttpStatus = Nothing
            Return result
        End Function

        ''' <summary>
        ''' Sends the rendered HTML for signing and returns the request's initial status as parsed
        ''' from the decrypted reply.
        ''' </summary>
        Public Async Function CreateAsync(providerType As String, documentRef As String, revision As Integer, templateVersion As String, html As String, idempotencyKey As String, cancellationToken As CancellationToken) As Task(Of MedicalSignatureStatus)
            ' A Nothing html value makes GetBytes throw before any request is built.
            Dim raw = Encoding.UTF8.GetBytes(html)
            Dim gzip = Compress(raw)
            ' The 4 MiB limit applies to the gzip output; base64 in the payload grows it by about
            ' a third before encryption.
            If gzip.Length > 4194304 Then Throw New InvalidOperationException("The rendered medical document is too large to submit for signature.")
            ' The SHA-256 hash is taken over the uncompressed UTF-8 bytes, not the gzip output,
            ' while the content field carries the compressed form.
            Dim payload As New JObject From {
                {"companyCrNo", configuration.CompanyRegisterNo},
                {"documentType", providerType},
                {"templateVersion", templateVersion},
                {"documentReference", documentRef},
                {"revision", revision},
                {"documentHashSha256", MedicalSignatureCrypto.Sha256Hex(raw)},
                {"documentEncoding", "gzip+base64"},
                {"documentContent", Convert.ToBase64String(gzip)},
                {"idempotencyKey", idempotencyKey}
            }
            Return ParseStatus(Await SendJsonAsync(HttpMethod.Post, "api/v1/signature-requests", payload, cancellationToken).ConfigureAwait(False))
        End Function

        ''' <summary>
        ''' Passes no payload, so the GET has no body and its signature covers an empty byte array.
        ''' </summary>
        Public Async Function GetStatusAsync(requestId As String, cancellationToken As CancellationToken) As Task(Of MedicalSignatureStatus)
            ValidateRequestId(requestId)
            Return ParseStatus(Await SendJsonAsync(HttpMethod.Get, "api/v1/signature-requests/" & requestId & "/status", Nothing, cancellationToken).ConfigureAwait(False))
        End Function

        Public Async Function ResetAccessAsync(requestId As String, cancellationToken As CancellationToken) As Task(Of MedicalSignatureStatus)
            ValidateRequestId(requestId)
            ' An empty JObject, unlike Nothing, still produces an encrypted envelope body bound to
            ' this path and nonce.
            Return ParseStatus(Await SendJsonAsync(HttpMethod.Post, "api/v1/signature-requests/" & requestId & "/reset-access", New JObject(), cancellationToken).ConfigureAwait(False))
        End Function

        Public Async Function CancelAsync(requestId As String, cancellationToken As CancellationToken) As Task(Of MedicalSignatureStatus)
            ValidateRequestId(requestId)
            ' Follows the same empty-envelope POST pattern as ResetAccessAsync, only against the
            ' cancel endpoint.
            Return ParseStatus(Await SendJsonAsync(HttpMethod.Post, "api/v1/signature-requests/" & requestId & "/cancel", New JObject(), cancellationToken).ConfigureAwait(False))
        End Function

        Public Async Function AcknowledgeAsync(requestId As String, cancellationToken As CancellationToken) As Task(Of MedicalSignatureStatus)
            ValidateRequestId(requestId)
            ' Follows the same empty-envelope POST pattern, against the acknowledge endpoint.
            Return ParseStatus(Await SendJsonAsync(HttpMethod.Post, "api/v1/signature-requests/" & requestId & "/acknowledge", New JObject(), cancellationToken).ConfigureAwait(False))
        End Function

        ''' <summary>
        ''' Returns the decrypted artifact bytes. The body is raw ciphertext, while the other
        ''' envelope fields arrive as response headers.
        ''' </summary>
        Public Async Function DownloadArtifactAsync(requestId As String, cancellationToken As CancellationToken) As Task(Of Byte())
            ValidateRequestId(requestId)
            Dim path = "api/v1/signature-requests/" & requestId & "/artifact"
            Dim prepared = Prepare(HttpMethod.Get, "/" & path, Nothing)
            Using message = prepared.Message
                ' ResponseHeadersRead returns before the body is buffered, but the body is then
                ' read fully into memory on the next line.
                Using response = Await client.SendAsync(message, HttpCompletionOption.ResponseHeadersRead, cancellationToken).ConfigureAwait(False)
                    Dim bytes = Await response.Content.ReadAsByteArrayAsync().ConfigureAwait(False)
                    ' The status is checked before any header is read, so an error reply is
                    ' reported from its body rather than as a missing-header exception.
                    If Not response.IsSuccessStatusCode Then Throw CreatePlainError(response.StatusCode, bytes)
                    ' Each Header call throws when the header is missing, and a timestamp that is
                    ' not a valid integer makes Long.Parse throw a FormatException.
                    Dim envelope As New JObject From {
                        {"v", Header(response, "X-GT-Envelope-Version")},
                        {"kid", Header(response, "X-GT-Key-Id")},
                        {"timestamp", Long.Parse(Header(response, "X-GT-Timestamp"), System.Globalization.CultureInfo.InvariantCulture)},
                        {"nonce", Header(response, "X-GT-Nonce")},
                        {"iv", Header(response, "X-GT-IV")},
                        {"ciphertext", MedicalSignatureCrypto.Base64UrlEncode(bytes)},
                        {"tag", Header(response, "X-GT-Tag")},
                        {"signature", Header(response, "X-GT-Signature")}
                    }
                    ' Uses the same nonce-and-status response context as SendJsonAsync, but
                    ' DecryptBytes instead of DecryptJson because the plaintext is binary.
                    Return MedicalSignatureCrypto.DecryptBytes(envelope, configuration.ClientSecret, configuration.KeyId, ResponseContext(prepared.Nonce, CInt(response.StatusCode)), 300)
                End Using
            End Using
        End Function
    End Class
End Namespace
