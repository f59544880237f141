' Stand-in for the WScript.Network COM object (Windows Script Host), which Code.SetDefaulPrinter
' reaches through CreateObject("WScript.Network"). There is no COM here: CreateObject finds this
' class of the program by its ProgId (the file is compiled into 016). Only SetDefaultPrinter is
' called: it makes the named printer the print system's default (CUPS: lpoptions -d), which
' PrintDocument then starts on, and throws when the print system refuses the name.
Imports System.Diagnostics
Imports System.Runtime.InteropServices

<ProgId("WScript.Network")>
Public Class WScriptNetwork

    Public Sub SetDefaultPrinter(printerName As String)
        Dim start As New ProcessStartInfo("lpoptions", "-d """ & printerName.Replace("""", "") & """") With {
            .UseShellExecute = False, .CreateNoWindow = True, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p = Process.Start(start)
            Dim errorText = p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New ArgumentException(errorText.Trim(), NameOf(printerName))
        End Using
    End Sub

End Class
