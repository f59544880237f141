' Starts the update server stand-in: UpdateServer.exe [prefix] [releases folder], by default
' http://localhost:8095/ and .\releases, until Enter is pressed (for ever when input is redirected).
Module Program
    Sub Main(args As String())
        Dim prefix = If(args.Length > 0, args(0), "http://localhost:8095/")
        Dim folder = If(args.Length > 1, args(1), IO.Path.Combine(Environment.CurrentDirectory, "releases"))
        Dim server As New ReleaseServer(prefix, folder)
        server.Start()
        Console.WriteLine("Update server stand-in listening on " & prefix & ", releases from " & folder)
        If Console.IsInputRedirected Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
        Console.ReadLine()
        server.Stop()
    End Sub
End Module
