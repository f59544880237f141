' Renders an HTML receipt template with HtmlTemplateEngine2 and compares the exact output, then
' turns it into a receipt-sized PDF with WkHtmlToPdfPrinter and checks the file header. Another
' test checks that RenderAndPrint gives "" for a printer that does not exist. The last test checks
' that ReceiptPrint settings survive an XmlSerializer round trip.
Imports System.IO
Imports System.Xml.Serialization
Imports GreenTechPrint
Imports Xunit

Public Class PrintTests
    ''' <summary>
    ''' The engine finds values by property name, so bill_no must match the [[ o.bill_no ]]
    ''' placeholder exactly.
    ''' </summary>
    Public Class Row
        Public Property bill_no As String
    End Class
    Public Class Summary
        Public Property CompanyName As String
        Public Property Orders As List(Of Row)
    End Class

    <Fact>
    Public Sub Receipt_template_renders_to_a_thermal_PDF()
        ' "#each Orders as o" repeats the div once per row with o as the row. Per the expected
        ' output, '&' in a value is escaped to &amp;, and the unknown [[ Missing ]] renders as
        ' empty.
        Dim template As String = "<html><body><p>[[ CompanyName ]]</p><!--#each Orders as o--><div>Bill #[[ o.bill_no ]]</div><!--#end each Orders--><p>[[ Missing ]]</p></body></html>"
        Dim html As String = HtmlTemplateEngine2.Render(template, New Summary With {.CompanyName = "A & B", .Orders = New List(Of Row) From {New Row With {.bill_no = "7"}, New Row With {.bill_no = "8"}}})
        Assert.Equal("<html><body><p>A &amp; B</p><div>Bill #7</div><div>Bill #8</div><p></p></body></html>", html)

        Dim target As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pdf")
        ' PageSize is left Nothing and the page is given as 80mm wide by 120mm high, a thermal
        ' receipt size.
        Dim settings As New WkhtmlSettings With {.PageSize = Nothing, .PageWidth = "80mm", .PageHeight = "120mm", .MarginTop = "3mm", .DisableSmartShrinking = True, .PrintMediaType = True, .MinimumFontSize = 12}
        Try
            ' On success RenderPDF returns the target path, and the file must begin with the
            ' "%PDF" signature.
            Assert.Equal(target, WkHtmlToPdfPrinter.RenderPDF(html, target, settings, 60000))
            Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(target), 0, 4))
        Finally
            ' Deletes the temporary PDF even when an assertion has failed.
            File.Delete(target)
        End Try
    End Sub

    <Fact>
    Public Sub RenderAndPrint_gives_blank_when_the_printer_cannot_take_the_job()
        Assert.Equal("", WkHtmlToPdfPrinter.RenderAndPrint("<p>x</p>", "no-such-printer-" & Guid.NewGuid().ToString("N"), "", Nothing, False, 60000, 10000))
    End Sub

    <Fact>
    Public Sub Receipt_settings_survive_the_posmaster_xml_round_trip()
        ReceiptPrint.logo = New Drawing.Bitmap(2, 2)
        Dim saved As New ReceiptPrint With {.PrintMode = ReceiptPrint.Print_Mode.PrintDirect, .Cut_Command = True, .Receipt_Width = 282.5F}
        saved.ReceiptSettings.Global_Left_Margin = 2.5D
        Dim serializer As New XmlSerializer(GetType(ReceiptPrint))
        Dim xml As New StringWriter()
        serializer.Serialize(xml, saved)
        Dim loaded = DirectCast(serializer.Deserialize(New StringReader(xml.ToString())), ReceiptPrint)
        Assert.Equal(ReceiptPrint.Print_Mode.PrintDirect, loaded.PrintMode)
        Assert.Equal(282.5F, loaded.Receipt_Width)
        Assert.Equal(2.5D, loaded.ReceiptSettings.Global_Left_Margin)
        ' Width 300 was never set on the saved object, so this checks that the default
        ' ReportsPaperSize also comes back after the round trip.
        Assert.Equal(300, loaded.ReportsPaperSize.Width)
    End Sub
End Class
