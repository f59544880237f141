' Runs BackupUploadClient.UploadBackupFileAsync against local HTTP endpoints on a free loopback
' port. The first test uses the real BackupUploadServer.UploadServer and expects it to store the
' posted bytes under the given file name, with the form fields in a ".json" file beside it. The
' second test uses a bare HttpListener that always answers 500. It then repeats the call with a
' missing file after that listener is gone, and expects a failed result with status 0.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Web.Script.Serialization
Imports Xunit

Public Class UploadTests
    Private Shared Function LocalPrefix() As String
        ' Binding to port 0 lets the OS pick a free port; the listener is stopped at once so the
        ' HTTP server can take that port.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Return "http://127.0.0.1:" & port & "/"
    End Function

    <Fact>
    Public Async Function UploadBackupFileAsync_PostsTheFileAndItsInfoAsMultipart() As Task
        Dim work = Path.Combine(Path.GetTempPath(), "MaxBackupUpload_" & Guid.NewGuid().ToString("N"))
        Dim backupFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".bak")
        ' Values cycle every 251 bytes, so a dropped, repeated or reordered buffer would change
        ' the bytes compared below.
        Dim bytes = Enumerable.Range(0, 300000).Select(Function(i) CByte(i Mod 251)).ToArray()
        File.WriteAllBytes(backupFile, bytes)
        Dim prefix = LocalPrefix()
        Dim server As New BackupUploadServer.UploadServer(prefix, work)
        server.Start()
        Try
            ' The final argument is the upload URL, pointing the client at the local server
            ' instead of its default.
            Dim response = Await New BackupUploadClient().UploadBackupFileAsync("Sales", "Retail", backupFile, "bak", "Shop Sales 1.bak", CancellationToken.None, prefix & "upload_backup.php")

            Assert.Equal(1, response.Success)
            Assert.Equal(200, response.StatusCode)
            ' The stored file is named by the file_name argument, spaces included.
            Assert.Equal(bytes, File.ReadAllBytes(Path.Combine(work, "Shop Sales 1.bak")))
            Dim info = New JavaScriptSerializer().Deserialize(Of Dictionary(Of String, String))(File.ReadAllText(Path.Combine(work, "Shop Sales 1.bak.json")))
            Assert.Equal("Sales", info("device_id"))
            Assert.Equal("Retail", info("license_type"))
            Assert.Equal("bak", info("file_ext"))
            Assert.Equal("Shop Sales 1.bak", info("file_name"))
        Finally
            ' Cleanup runs even when an assertion fails; the work folder is removed with the files
            ' the server wrote into it.
            server.Stop()
            File.Delete(backupFile)
            Directory.Delete(work, True)
        End Try
    End Function

    <Fact>
    Public Async Function UploadBackupFileAsync_ReportsAnHttpErrorAndAMissingFileAsFailures() As Task
        Dim prefix = LocalPrefix()
        Dim backupFile = Path.GetTempFileName()
        Using listener As New HttpListener()
            listener.Prefixes.Add(prefix)
            listener.Start()
            Dim answer = Task.Run(Sub()
                                      ' Serves exactly one request; the body is drained before
                                      ' answering so the client's send completes before it reads
                                      ' the 500.
                                      Dim context = listener.GetContext()
                                      context.Request.InputStream.CopyTo(Stream.Null)
                                      context.Response.StatusCode = 500
                                      context.Response.Close()
                                  End Sub)
            Try
                Dim failed = Await New BackupUploadClient().UploadBackupFileAsync("Sales", "Non", backupFile, "bak", Nothing, CancellationToken.None, prefix)
                Assert.Equal(0, failed.Success)
                Assert.Equal(500, failed.StatusCode)
                Assert.Equal("Upload failed with HTTP 500", failed.Message)
            Finally
                File.Delete(backupFile)
            End Try
            ' Awaited inside the Using, so the one request is fully answered before the listener
            ' is disposed and any error thrown by the task surfaces here.
            Await answer
        End Using

        ' The file was deleted above and the listener is closed, so the client should fail before
        ' any HTTP exchange; hence the status code 0.
        Dim missing = Await New BackupUploadClient().UploadBackupFileAsync("Sales", "Non", backupFile & ".gone", "bak", Nothing, CancellationToken.None, prefix)
        Assert.Equal(0, missing.Success)
        Assert.Equal(0, missing.StatusCode)
    End Function
End Class
