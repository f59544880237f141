Imports Newtonsoft.Json

''' <summary>
''' One release as the update server lists it; the names are the server's JSON field names.
''' </summary>
Public Class VersionInfo
    Public Property version_code As String
    Public Property version_title As String
    Public Property release_date As String
    Public Property release_type As String
    Public Property min_supported_version As String
    Public Property summary As String
    Public Property html_notes As String
    Public Property download_file_name As String
    Public Property download_url As String
End Class

''' <summary>
''' The "data" part of the latest-version answer.
''' </summary>
Public Class LatestVersionData
    Public Property latest_version As VersionInfo
End Class

''' <summary>
''' The update server's answer: {"success":true,"message":"","data":{"latest_version":{...}}}.
''' </summary>
Public Class LatestVersionResponse
    <JsonProperty("success")>
    Public Property Success As Boolean
    <JsonProperty("message")>
    Public Property Message As String
    <JsonProperty("data")>
    Public Property Data As LatestVersionData
End Class
