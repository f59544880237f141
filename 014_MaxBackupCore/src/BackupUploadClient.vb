' Sends a backup file to an HTTP endpoint as a multipart POST. The file goes in part "installer"
' and a JSON "info" part carries the device id, license type, extension and file name. The URL
' comes from the argument, then the MaxBackup.UploadUrl app setting, then the built-in default.
' The timeout comes from the timeout setting, or 30 minutes. UploadBackupFileAsync reports
' failures in a BackupUploadResponse with Success 0 instead of throwing. UploadBackupBytesAsync
' writes bytes to a temp file, uploads that file through UploadBackupFileAsync and then deletes
' it.
Imports System.IO
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text
Imports System.Web.Script.Serialization
Imports System.Threading
Imports System.Net

Public Class BackupUploadClient
    Public Const DefaultUploadUrl As String = "https://backup.example/upload_backup.php"

    Private Const BufferSize As Integer = 1024 * 1024 ' 1 MB

    Private Shared Function ResolveUploadUrl(uploadUrl As String) As String
        ' A non-blank argument wins over the configured URL, and surrounding spaces are trimmed.
        If Not String.IsNullOrWhiteSpace(uploadUrl) Then Return uploadUrl.Trim()

        Dim configured = Global.System.Configuration.ConfigurationManager.AppSettings("MaxBackup.UploadUrl")
        If Not String.IsNullOrWhiteSpace(configured) Then Return configured.Trim()

        Return DefaultUploadUrl
    End Function

    Private Shared Function ResolveUploadTimeout() As TimeSpan
        Dim configured = Global.System.Configuration.ConfigurationManager.AppSettings("MaxBackup.UploadTimeoutSeconds")
        Dim seconds As Integer
        ' A missing, non-numeric, zero or negative value gives 30 minutes. For example, "90" gives
        ' 90 seconds.
        If Integer.TryParse(configured, seconds) AndAlso seconds > 0 Then
            Return TimeSpan.FromSeconds(CDbl(seconds))
        End If

        Return TimeSpan.FromMinutes(30)
    End Function

    ''' <summary>
    ''' Null inputs become empty strings, so the JSON always has all four keys.
    ''' </summary>
    Private Shared Function BuildPayload(deviceId As String, licenseType As String, fileExt As String, fileName As String) As String
        Dim serializer As New JavaScriptSerializer()
        Dim root As New Dictionary(Of String, Object) From {
            {"device_id", If(deviceId, String.Empty)},
            {"license_type", If(licenseType, String.Empty)},
            {"file_ext", If(fileExt, String.Empty)},
            {"file_name", If(fileName, String.Empty)}
        }
        Return serializer.Serialize(root)
    End Function

    Private Shared Function Preview(value As String) As String
        If String.IsNullOrEmpty(value) Then Return String.Empty
        ' At most the first 500 characters of the response body are kept.
        If value.Length <= 500 Then Return value
        Return value.Substring(0, 500)
    End Function

    Public Async Function UploadBackupFileAsync(deviceId As String, licenseType As String, filePath As String, fileExt As String, fileName As String, token As CancellationToken, Optional uploadUrl As String = Nothing) As Task(Of BackupUploadResponse)
        ' Success stays 0 unless the server answers with a 2xx status.
        Dim response As New BackupUploadResponse() With {
            .Success = 0,
            .Message = String.Empty
        }

        Try
            If String.IsNullOrWhiteSpace(filePath) OrElse Not File.Exists(filePath) Then
                ' This exception is handled by the general catch below, so the caller gets its
                ' message rather than an exception.
                Throw New FileNotFoundException("Backup upload file not found.", filePath)
            End If

            Dim targetUrl = ResolveUploadUrl(uploadUrl)
            Dim uploadTimeout = ResolveUploadTimeout()
            ' A blank file name falls back to the file's own name. The same rule sets the
            ' multipart file name below.
            Dim payload = BuildPayload(deviceId, licenseType, fileExt, If(String.IsNullOrWhiteSpace(fileName), Path.GetFileName(filePath), fileName))

            ' The file is streamed in 1 MB reads rather than loaded into memory. Other readers may
            ' open it meanwhile.
            Using fileStream As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read, BufferSize, FileOptions.SequentialScan)
                Using multipart As New MultipartFormDataContent(Guid.NewGuid().ToString("N"))
                    Dim fileContent As New StreamContent(fileStream, BufferSize)
                    fileContent.Headers.ContentType = MediaTypeHeaderValue.Parse("application/octet-stream")
                    multipart.Add(fileContent, "installer", If(String.IsNullOrWhiteSpace(fileName), Path.GetFileName(filePath), fileName))
                    multipart.Add(New StringContent(payload, Encoding.UTF8, "application/json"), "info")

                    Using handler As New HttpClientHandler()
                        handler.PreAuthenticate = False
                        ' The process's default credentials are sent only when the server
                        ' challenges, because PreAuthenticate is off.
                        handler.Credentials = CredentialCache.DefaultCredentials

                        Using client As New HttpClient(handler)
                            ' If this timeout runs out, the request fails with an
                            ' OperationCanceledException. The catch below handles it the same way
                            ' as token cancellation.
                            client.Timeout = uploadTimeout
                            Using httpResponse = Await client.PostAsync(targetUrl, multipart, token).ConfigureAwait(False)
                                Dim body = Await httpResponse.Content.ReadAsStringAsync().ConfigureAwait(False)
                                ' The status code and body preview are recorded for failed
                                ' responses too.
                                response.StatusCode = CInt(httpResponse.StatusCode)
                                response.ResponsePreview = Preview(body)

                                If httpResponse.IsSuccessStatusCode Then
                                    response.Success = 1
                                    response.Message = "Upload completed."
                                Else
                                    response.Message = "Upload failed with HTTP " & CInt(httpResponse.StatusCode).ToString()
                                End If
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As OperationCanceledException
            ' Cancellations and timeouts are not logged, while other errors are.
            response.Success = 0
            response.Message = "Upload canceled or timed out."
        Catch ex As Exception
            response.Success = 0
            response.Message = ex.Message
            BackupLogger.Error("BackupUploadClient.UploadBackupFileAsync", ex)
        End Try

        Return response
    End Function

    Public Async Function UploadBackupBytesAsync(deviceId As String, licenseType As String, data As Byte(), fileExt As String, fileName As String, token As CancellationToken, Optional uploadUrl As String = Nothing) As Task(Of BackupUploadResponse)
        Dim tempPath As String = Nothing

        Try
            If data Is Nothing Then data = New Byte() {}
            ' A random name avoids clashes between uploads, and a null extension becomes "bak".
            ' When fileName is blank, this temp name is also what gets uploaded.
            tempPath = Path.Combine(Path.GetTempPath(), "MaxBackup_" & Guid.NewGuid().ToString("N") & "." & If(fileExt, "bak"))
            ' This method has no Catch, so an error while writing the temp file goes to the caller
            ' as an exception.
            File.WriteAllBytes(tempPath, data)
            Return Await UploadBackupFileAsync(deviceId, licenseType, tempPath, fileExt, fileName, token, uploadUrl).ConfigureAwait(False)
        Finally
            ' The temp file is removed whether the upload succeeded or not. Errors while deleting
            ' it are ignored.
            If Not String.IsNullOrWhiteSpace(tempPath) Then
                Try
                    If File.Exists(tempPath) Then File.Delete(tempPath)
                Catch
                End Try
            End If
        End Try
    End Function
End Class
