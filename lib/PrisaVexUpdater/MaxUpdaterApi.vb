Imports System.Configuration
Imports System.Net.Http
Imports Newtonsoft.Json

''' <summary>
''' Asks the update server for the latest release. Its address is the appSetting
''' MaxUpdater.ApiUrl of the running program (EvteLin.exe.config).
''' </summary>
Public NotInheritable Class MaxUpdaterApi
    Public Const ApiUrlSettingName As String = "MaxUpdater.ApiUrl"

    Private Shared _apiUrl As String

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The latest-version address: the setting, unless a caller set another.
    ''' </summary>
    Public Shared Property ApiUrl As String
        Get
            If String.IsNullOrWhiteSpace(_apiUrl) Then Return ConfigurationManager.AppSettings(ApiUrlSettingName)
            Return _apiUrl
        End Get
        Set(value As String)
            _apiUrl = value
        End Set
    End Property

    ''' <summary>
    ''' GET ApiUrl?current_version=... Never throws: a missing setting, a network error, an HTTP
    ''' error or an unreadable answer comes back as Success False with the reason in Message.
    ''' </summary>
    Public Shared Async Function GetLatestVersionAsync(currentVersion As String) As Task(Of LatestVersionResponse)
        Dim url As String = ApiUrl
        If String.IsNullOrWhiteSpace(url) Then
            Return New LatestVersionResponse With {.Message = "The update server address (" & ApiUrlSettingName & ") is not set."}
        End If

        Try
            Dim requestUrl As String = url & If(url.Contains("?"), "&", "?") & "current_version=" & Uri.EscapeDataString(If(currentVersion, String.Empty))
            Using client As New HttpClient() With {.Timeout = TimeSpan.FromSeconds(30)}
                Using reply As HttpResponseMessage = Await client.GetAsync(requestUrl).ConfigureAwait(False)
                    Dim body As String = Await reply.Content.ReadAsStringAsync().ConfigureAwait(False)
                    If Not reply.IsSuccessStatusCode Then
                        Return New LatestVersionResponse With {.Message = "The update server answered " & CInt(reply.StatusCode).ToString() & " " & reply.ReasonPhrase & "."}
                    End If
                    Dim response = JsonConvert.DeserializeObject(Of LatestVersionResponse)(body)
                    If response Is Nothing Then Return New LatestVersionResponse With {.Message = "The update server sent an empty answer."}
                    Return response
                End Using
            End Using
        Catch ex As Exception
            UpdaterErrorLogger.LogException("MaxUpdaterApi.GetLatestVersionAsync", ex, "Url=" & url)
            Return New LatestVersionResponse With {.Message = "Could not reach the update server: " & ex.Message}
        End Try
    End Function
End Class
