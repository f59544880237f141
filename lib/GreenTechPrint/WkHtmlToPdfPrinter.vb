Imports System.IO
Imports GreenTechEventViewer

''' <summary>
''' Turns HTML into a PDF with the wkhtmltopdf program (wkhtmltopdf.exe beside the program, else
''' wkhtmltopdf on the PATH) and sends PDFs to a printer: SumatraPDF.exe beside the program on
''' Windows, the lp command elsewhere.
''' </summary>
Public NotInheritable Class WkHtmlToPdfPrinter
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Writes the PDF to outputPath (a temporary file when blank) and returns its path, or "" when
    ''' wkhtmltopdf fails or runs longer than timeoutMs.
    ''' </summary>
    Public Shared Function RenderPDF(html As String, outputPath As String, settings As WkhtmlSettings, timeoutMs As Integer) As String
        Dim htmlFile As String = Path.Combine(Path.GetTempPath(), "gtprint-" & Guid.NewGuid().ToString("N") & ".html")
        Try
            If String.IsNullOrWhiteSpace(outputPath) Then outputPath = Path.ChangeExtension(htmlFile, ".pdf")
            File.WriteAllText(htmlFile, If(html, ""), Text.Encoding.UTF8)
            Dim args As String = If(settings, New WkhtmlSettings()).ToArguments() & " """ & htmlFile & """ """ & outputPath & """"
            If RunTool(ToolPath("wkhtmltopdf"), args, timeoutMs) AndAlso File.Exists(outputPath) Then Return outputPath
            GreenTechEvent.Message("RenderPDF: wkhtmltopdf gave no PDF for " & outputPath, EventLogEntryType.Error, GetType(WkHtmlToPdfPrinter))
        Catch ex As Exception
            GreenTechEvent.Message("RenderPDF: " & ex.Message, EventLogEntryType.Error, GetType(WkHtmlToPdfPrinter))
        Finally
            Try
                File.Delete(htmlFile)
            Catch
            End Try
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Renders the PDF once and prints it copies times on printerName. Returns the PDF path, or ""
    ''' when rendering or printing failed; with showErrors the failure is also shown in a message box.
    ''' </summary>
    Public Shared Function RenderAndPrint(html As String, printerName As String, outputPath As String, settings As WkhtmlSettings, showErrors As Boolean, renderTimeoutMs As Integer, printTimeoutMs As Integer, Optional copies As Integer = 1) As String
        Dim pdf As String = RenderPDF(html, outputPath, settings, renderTimeoutMs)
        Dim failure As String = Nothing
        If pdf = "" Then
            failure = "The HTML could not be converted to PDF (wkhtmltopdf)."
        Else
            For copy As Integer = 1 To Math.Max(copies, 1)
                If Not PrintPdf(pdf, printerName, printTimeoutMs) Then
                    failure = "The PDF could not be sent to printer '" & printerName & "'."
                    Exit For
                End If
            Next
        End If
        If failure Is Nothing Then Return pdf
        GreenTechEvent.Message("RenderAndPrint: " & failure, EventLogEntryType.Error, GetType(WkHtmlToPdfPrinter))
        If showErrors Then MsgBox(failure, MsgBoxStyle.Exclamation, "Print")
        Return ""
    End Function

    Friend Shared Function PrintPdf(pdfPath As String, printerName As String, timeoutMs As Integer) As Boolean
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            Return RunTool(ToolPath("SumatraPDF"), "-print-to """ & printerName & """ -silent """ & pdfPath & """", timeoutMs)
        End If
        Return RunTool("lp", If(String.IsNullOrWhiteSpace(printerName), "", "-d """ & printerName & """ ") & """" & pdfPath & """", timeoutMs)
    End Function

    Friend Shared Function ToolPath(name As String) As String
        Dim beside As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name & ".exe")
        Return If(File.Exists(beside), beside, name)
    End Function

    ''' <summary>
    ''' True when the program ends with exit code 0 within timeoutMs; a late one is stopped, a
    ''' missing one gives False.
    ''' </summary>
    Friend Shared Function RunTool(fileName As String, arguments As String, timeoutMs As Integer) As Boolean
        Dim info As New ProcessStartInfo(fileName, arguments) With {.UseShellExecute = False, .CreateNoWindow = True, .RedirectStandardError = True}
        Dim started As Process
        Try
            started = Process.Start(info)
        Catch ex As Exception
            GreenTechEvent.Message(fileName & ": " & ex.Message, EventLogEntryType.Error, GetType(WkHtmlToPdfPrinter))
            Return False
        End Try
        Using p As Process = started
            Dim errors = p.StandardError.ReadToEndAsync()
            If Not p.WaitForExit(If(timeoutMs > 0, timeoutMs, Integer.MaxValue)) Then
                p.Kill()
                Return False
            End If
            If p.ExitCode <> 0 Then GreenTechEvent.Message(Path.GetFileName(fileName) & ": " & errors.Result, EventLogEntryType.Warning, GetType(WkHtmlToPdfPrinter))
            Return p.ExitCode = 0
        End Using
    End Function
End Class
