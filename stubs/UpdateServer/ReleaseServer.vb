' Stand-in for the update server that EvteLin asks through PrisaVexUpdater.MaxUpdaterApi (the
' MaxUpdater.ApiUrl setting). It is not the real server. Its releases folder holds one subfolder
' per release, named by its version (e.g. releases\2.1.0.0\ with the setup wizard's files):
'   GET /api/latest-version  -> {"success":true,"message":"","data":{"latest_version":{...}}}
'                               for the highest version folder (latest_version null when none);
'   GET /download/<version>/<name>.zip -> that folder packed as a zip; 404 for an unknown version.
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Text
Imports System.Web.Script.Serialization

''' <summary>
''' Start creates the releases folder and runs ListenAsync on a pool thread. ListenAsync passes each
''' request to Handle and turns any exception into a 500 reply carrying its message, and Stop closes
''' the listener, which ends the loop. Handle matches on the unescaped path segments. Both the
''' version answer and the download check draw on ReleaseFolders, so only folders named by dotted
''' numbers count as releases, and PartsComparer treats missing parts as zero, so 2.1 and 2.1.0 rank
''' equal.
''' </summary>
Public Class ReleaseServer
    Private ReadOnly listener As New HttpListener()
    Private ReadOnly releasesFolder As String

    Public Sub New(prefix As String, folder As String)
        listener.Prefixes.Add(prefix)
        releasesFolder = folder
    End Sub

    Public Sub Start()
        Directory.CreateDirectory(releasesFolder)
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
            Try
                Handle(context)
            Catch ex As Exception
                Reply(context, 500, "text/plain", Encoding.UTF8.GetBytes(ex.Message))
            End Try
        End While
    End Function

    Private Sub Handle(context As HttpListenerContext)
        Dim segments = context.Request.Url.AbsolutePath.Trim("/"c).Split("/"c).Select(AddressOf Uri.UnescapeDataString).ToArray()
        If segments.Length = 2 AndAlso segments(0) = "api" AndAlso segments(1) = "latest-version" Then
            Dim answer As New Dictionary(Of String, Object) From {
                {"success", True},
                {"message", String.Empty},
                {"data", New Dictionary(Of String, Object) From {{"latest_version", LatestRelease(context.Request.Url)}}}
            }
            Reply(context, 200, "application/json", Encoding.UTF8.GetBytes(New JavaScriptSerializer().Serialize(answer)))
        ElseIf segments.Length = 3 AndAlso segments(0) = "download" AndAlso ReleaseFolders().Any(Function(f) f.Name = segments(1)) Then
            Using package As New MemoryStream()
                Using archive As New ZipArchive(package, ZipArchiveMode.Create, True)
                    Dim root = Path.Combine(releasesFolder, segments(1))
                    For Each file In Directory.GetFiles(root, "*", SearchOption.AllDirectories)
                        archive.CreateEntryFromFile(file, file.Substring(root.Length + 1).Replace("\"c, "/"c))
                    Next
                End Using
                Reply(context, 200, "application/zip", package.ToArray())
            End Using
        Else
            Reply(context, 404, "text/plain", Encoding.UTF8.GetBytes("Not found"))
        End If
    End Sub

    ''' <summary>
    ''' The release entry for the highest version folder, or Nothing when the folder holds none.
    ''' Versions compare part by part as numbers, so 2.10 is above 2.9.
    ''' </summary>
    Private Function LatestRelease(requestUrl As Uri) As Dictionary(Of String, Object)
        Dim latest = ReleaseFolders().OrderByDescending(Function(f) f.Name.Split("."c).Select(Function(part) CInt(part)).ToArray(), New PartsComparer()).FirstOrDefault()
        If latest Is Nothing Then Return Nothing
        Dim fileName = "MAX Setup Wizard " & latest.Name & ".zip"
        Return New Dictionary(Of String, Object) From {
            {"version_code", latest.Name},
            {"version_title", "Release " & latest.Name},
            {"release_date", latest.LastWriteTime.ToString("yyyy-MM-dd")},
            {"download_file_name", fileName},
            {"download_url", requestUrl.GetLeftPart(UriPartial.Authority) & "/download/" & Uri.EscapeDataString(latest.Name) & "/" & Uri.EscapeDataString(fileName)}
        }
    End Function

    Private Function ReleaseFolders() As IEnumerable(Of DirectoryInfo)
        Return New DirectoryInfo(releasesFolder).GetDirectories().Where(Function(f) Text.RegularExpressions.Regex.IsMatch(f.Name, "^\d+(\.\d+)*$"))
    End Function

    Private Class PartsComparer
        Implements IComparer(Of Integer())

        Public Function Compare(x As Integer(), y As Integer()) As Integer Implements IComparer(Of Integer()).Compare
            For index = 0 To Math.Max(x.Length, y.Length) - 1
                Dim difference = If(index < x.Length, x(index), 0).CompareTo(If(index < y.Length, y(index), 0))
                If difference <> 0 Then Return difference
            Next
            Return 0
        End Function
    End Class

    Private Shared Sub Reply(context As HttpListenerContext, status As Integer, contentType As String, body As Byte())
        context.Response.StatusCode = status
        context.Response.ContentType = contentType
        context.Response.ContentLength64 = body.Length
        context.Response.OutputStream.Write(body, 0, body.Length)
        context.Response.Close()
    End Sub
End Class
