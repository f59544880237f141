' Each test builds its input in memory (data tables, a data reader, raw shortcut text, an empty
' data set, or files in a fresh temp folder) and checks the text the production code returns. The
' tests share no state. Only the template test touches disk, and its Finally removes the folder it
' made.
Imports System.IO

''' <summary>
''' A back-office invoice printed on the till's receipt layout, the exported template file that
''' printing reads first, the informed consent HTML, and the function keys' shortcut form.
''' </summary>
Public Class PrintAndShortcutTests

    <Fact>
    Public Sub InvoicePrintsOnTheBuiltInReceiptLayout()
        Dim header As New DataTable()
        For Each c In {"DOC_REF", "branch_code", "DOC_TYPE", "CUST_CODE", "CUST_NAME", "MOBILE"}
            header.Columns.Add(c, GetType(String))
        Next
        For Each c In {"TRAN_AMT", "DISC_AMT", "vat_amt"}
            header.Columns.Add(c, GetType(Decimal))
        Next
        ' The customer name holds an ampersand so the render can be checked for HTML encoding, and
        ' 110.5 is looked for later in the rendered receipt.
        header.Rows.Add("IN-0007", "01", "IN", "C1", "Ali & Sons", "3300", 110.5D, 4.5D, 5D)
        Dim lines As New DataTable()
        lines.Columns.Add("TRN", GetType(Integer))
        lines.Columns.Add("ITEM_DESCR", GetType(String))
        lines.Columns.Add("ITEM_QTY", GetType(Decimal))
        lines.Columns.Add("ITEM_PRICE", GetType(Decimal))
        lines.Columns.Add("LOC_TOT_AMT", GetType(Decimal))
        lines.Rows.Add(1, "Ring", 2D, 50D, 100D)

        Dim bill = BackOfficeBillConvertor.ToBill(header.Rows(0), lines)
        ' Because 115.0 is a Double, this overload compares rounded to three decimal places rather
        ' than exactly.
        Assert.Equal(115.0, bill.Bill.Amt, 3)
        ' The converted bill is fed straight to the built-in receipt template, with no template
        ' read from disk.
        Dim html = GreenTechPrint.HtmlTemplateEngine2.Render(HTMLTemplateClass.ReceiptTemplate, bill)
        Assert.Contains("Bill IN-0007", html)
        Assert.Contains("Ali &amp; Sons", html)
        Assert.Contains("<td>Ring</td>", html)
        Assert.Contains("110.5", html)
    End Sub

    <Fact>
    Public Sub ExportedTemplateFileIsReadByIdAndAMissingOneGivesEmpty()
        ' The "N" GUID format gives 32 hex digits with no hyphens, so each run gets its own folder
        ' name.
        Dim reportPath = Path.Combine(Path.GetTempPath(), "rest016-" & Guid.NewGuid().ToString("N"))
        Try
            Dim file = LanriDex.TemplateRepository.TemplateFilePath(reportPath, 4)
            ' The template path can lie below the report folder, so its parent directory is
            ' created before writing.
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            IO.File.WriteAllText(file, "<p>[[ Bill.BillNo ]]</p>")
            Assert.Equal("<p>[[ Bill.BillNo ]]</p>", LanriDex.TemplateRepository.LoadHtmlFromDiskById(reportPath, 4))
            ' Id 5 has no file, and the expected result is an empty string rather than an
            ' exception.
            Assert.Equal("", LanriDex.TemplateRepository.LoadHtmlFromDiskById(reportPath, 5))
        Finally
            If Directory.Exists(reportPath) Then Directory.Delete(reportPath, True)
        End Try
    End Sub

    <Fact>
    Public Sub ConsentHtmlEncodesTextAndShowsTickedProcedures()
        Dim t As New DataTable()
        t.Columns.Add("patient_name", GetType(String))
        t.Columns.Add("surgical_procedure", GetType(Boolean))
        t.Columns.Add("invasive_procedure", GetType(Boolean))
        ' The patient name carries markup that must come out encoded, and the two booleans must
        ' render as Yes and No.
        t.Rows.Add("<b>Sara</b>", True, False)
        Using reader = t.CreateDataReader()
            ' A DataTableReader starts before the first row, so Read is needed before BuildHtml
            ' reads the row's columns.
            reader.Read()
            Dim html = cls_Informed_Consent.BuildHtml(reader)
            Assert.Contains("&lt;b&gt;Sara&lt;/b&gt;", html)
            Assert.Contains("<td>Surgical procedure</td><td>Yes</td>", html)
            Assert.Contains("<td>Invasive procedure</td><td>No</td>", html)
        End Using
    End Sub

    <Fact>
    Public Sub ShortcutTextHasOneFormWhateverTheOrderOrCase()
        ' Surrounding and inner spaces, reversed modifier order, "control" and the "D5" key name
        ' all collapse to one form.
        Assert.Equal("Ctrl+Shift+5", POSFunctionKeys.NormalizeShortcutKey(" shift + control + D5 "))
        Assert.Equal("Esc", POSFunctionKeys.NormalizeShortcutKey("escape"))
        Assert.Equal("", POSFunctionKeys.NormalizeShortcutKey("  "))
    End Sub

    <Fact>
    Public Sub PosSummaryReportBuildsWithoutACompanyRow()
        ' An empty data set gives the model no company row to read, and the last argument is
        ' Nothing.
        Dim model = PosSummaryReportService.BuildModel(New DataSet(), Date.Today, Date.Today, "01", "", Nothing)
        Dim html = PosSummaryReportHtmlBuilder.BuildHtml(model, PosSummaryLayout.A4, PosSummaryLanguage.English)
        Assert.Contains(">MR<", html)
    End Sub

End Class
