' Starts the upload stand-in: BackupUploadServer.exe [prefix] [folder], by default
' http://localhost:8090/ and .\uploads, until Enter is pressed (for ever when input is redirected).
Module Program
    Sub Main(args As String())
        Dim prefix = If(args.Length > 0, args(0), "http://localhost:8090/")
        Dim folder = If(args.Length > 1, args(1), IO.Path.Combine(Environment.CurrentDirectory, "uploads"))
        Dim server As New UploadServer(prefix, folder)
        server.Start()
        Console.WriteLine("Backup upload stand-in listening on " & prefix & ", storing in " & folder)
        If Console.IsInputRedirected Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
        Console.ReadLine()
        server.Stop()
    End Sub
End Module
