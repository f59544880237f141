Imports LanriDex
Imports GreenTechPrint

''' <summary>
''' Fills a stored HTML template (TemplateRepository) with a bill through HtmlTemplateEngine2 and
''' shows, prints or exports the result as PDF (WkHtmlToPdfPrinter). The template's exported file
''' under the report path is read first, the database copy when there is none.
''' </summary>
Public NotInheritable Class PrintTemplateService
    Private Sub New()
    End Sub

    Private Const RenderTimeoutMs As Integer = 180000
    Private Const PrintTimeoutMs As Integer = 60000

    ''' <summary>The template's HTML filled with the bill, or "" when the template has none.</summary>
    Public Shared Function RenderByTemplateId(templateId As Integer, model As Object, reportPath As String) As String
        Dim html As String = String.Empty
        If Not String.IsNullOrWhiteSpace(reportPath) Then html = TemplateRepository.LoadHtmlFromDiskById(reportPath, templateId)
        If String.IsNullOrWhiteSpace(html) Then
            Dim template = TemplateRepository.LoadById(templateId)
            If template IsNot Nothing Then html = template.Html
        End If
        If String.IsNullOrWhiteSpace(html) Then Return String.Empty
        Return HtmlTemplateEngine2.Render(html, model)
    End Function

    ''' <summary>Shows the filled template in the HTML preview window.</summary>
    Public Shared Sub Preview(templateId As Integer, model As Object, reportPath As String, owner As IWin32Window)
        Using frm As New frm_html_preview()
            frm.WebBrowser1.DocumentText = RenderByTemplateId(templateId, model, reportPath)
            frm.ShowDialog(owner)
        End Using
    End Sub

    ''' <summary>
    ''' Writes the filled template as a PDF to outputPath (a temporary file when blank) and, when a
    ''' printer is named, prints it copies times. Returns the PDF's path, or "" when it failed.
    ''' </summary>
    Public Shared Function ExportHTMLtoPdf(templateId As Integer, model As Object, printerName As String, copies As Integer, reportPath As String, outputPath As String, settings As WkhtmlSettings) As String
        Dim html As String = RenderByTemplateId(templateId, model, reportPath)
        If String.IsNullOrWhiteSpace(html) Then Return String.Empty
        If String.IsNullOrWhiteSpace(printerName) Then Return WkHtmlToPdfPrinter.RenderPDF(html, outputPath, settings, RenderTimeoutMs)
        Return WkHtmlToPdfPrinter.RenderAndPrint(html, printerName, outputPath, settings, True, RenderTimeoutMs, PrintTimeoutMs, copies)
    End Function
End Class
