' Builds a narrow, receipt-style HTML report of balances per customer, then prints it through a
' hidden WebBrowser or shows it in a preview form. Data comes from a stored procedure into a
' DataSet. It is merged by customer code into summary objects, totalled, and written as HTML whose
' page width and margins come from the receipt print settings loaded in the constructor. The
' constructor must run first, because every width and margin getter reads those settings, and it
' also writes the same margins to the browser page-setup registry. Data-load, layout and print
' failures show a message box and fall back to an empty table or a plain message page instead of
' reaching the caller.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Net
Imports System.Text
Imports GreenTechPrint

Public Class html_laundry_statement
    ''' <summary>
    ''' The same name is the stored procedure run in GetDataSet and the DataSet table it fills, and
    ''' GetLaundryTable and EnsureLaundryTable look the table up by it, so changing it changes all
    ''' three.
    ''' </summary>
    Private Const DataTableName As String = "load_laundry_statement"
    Private Const ReportTitle As String = "Binding Summary"
    Private Const SummaryTitle As String = "Customer Binding Summary"
    ''' <summary>
    ''' Serves both as the fallback paper width and as the scale target in
    ''' NormalizeReceiptWidthMillimeters, where a raw width of 284 maps to exactly this value.
    ''' </summary>
    Private Const DefaultReceiptWidthMillimeters As Decimal = 80D

    Public Property PR As ToolStripProgressBar
    ''' <summary>
    ''' The constructor replaces this with LoadPrintSettings. The width and margin getters read it
    ''' on every report build, so assigning another settings object later changes the next report's
    ''' layout but not the registry margins the constructor already wrote.
    ''' </summary>
    Public Property _Print_Settings As New ReceiptPrint
    Public Property PrintedHTML As String
    ''' <summary>
    ''' Keeps the browser alive between Print_Report and its DocumentCompleted event, and lets the
    ''' next Print_Report dispose one that has not finished.
    ''' </summary>
    Private WithEvents myweb As WebBrowser

    Public Sub New(pro As ToolStripProgressBar)
        ' Settings are loaded before the registry is written because
        ' ApplyInternetExplorerPrintSettings reads them through the margin getters.
        PR = pro
        _Print_Settings = LoadPrintSettings()
        ApplyInternetExplorerPrintSettings()
    End Sub

    Private Function LoadPrintSettings() As ReceiptPrint
        ' Any exception, or Nothing from Code.Get_Direct_Print, falls through to a default
        ' ReceiptPrint, so the constructor never leaves the settings as Nothing.
        Try
            Dim directPrintSettings = Code.Get_Direct_Print()
            If directPrintSettings IsNot Nothing Then
                Return directPrintSettings
            End If
        Catch
        End Try

        Return New ReceiptPrint()
    End Function

    Private Sub ApplyInternetExplorerPrintSettings()
        ' Writes page-setup values under the current user's browser key, so WebBrowser.Print uses
        ' a blank header and footer and the receipt margins. The block swallows failures, so if
        ' the writes fail the earlier values stay and the report still builds.
        Try
            Dim pageSetupKey As String = "HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\PageSetup"
            My.Computer.Registry.SetValue(pageSetupKey, "duplex", "1")
            My.Computer.Registry.SetValue(pageSetupKey, "orientation", "1")
            My.Computer.Registry.SetValue(pageSetupKey, "header", "")
            My.Computer.Registry.SetValue(pageSetupKey, "footer", "")
            ' Margins are written here in inches: millimetres divided by 25.4. For example, 10 mm
            ' gives 0.3937…, which CssNumber turns into "0.394". A missing setting yields 0 mm,
            ' written as "0".
            My.Computer.Registry.SetValue(pageSetupKey, "margin_bottom", CssNumber(GetBottomMarginMillimeters() / 25.4D))
            My.Computer.Registry.SetValue(pageSetupKey, "margin_left", CssNumber(GetLeftMarginMillimeters() / 25.4D))
            My.Computer.Registry.SetValue(pageSetupKey, "margin_right", CssNumber(GetRightMarginMillimeters() / 25.4D))
            My.Computer.Registry.SetValue(pageSetupKey, "margin_top", CssNumber(GetTopMarginMillimeters() / 25.4D))
        Catch
        End Try
    End Sub

    Public Function GetDataSet() As DataSet
        ' Every path returns this DataSet, including a missing connection or a load failure.
        ' EnsureLaundryTable then makes sure it holds a table with code, name, mobile and balance
        ' columns.
        Dim rVal As New DataSet("laundry_statement_report")

        Try
            Using connection As SqlConnection = Code.GetConnection(60)
                ' With no connection the user sees no message; the report just renders the
                ' empty-state text because the table has no rows.
                If connection Is Nothing Then
                    EnsureLaundryTable(rVal)
                    Return rVal
                End If

                Using command As New SqlCommand(DataTableName, connection)
                    command.CommandType = CommandType.StoredProcedure
                    ' A timeout of 0 lets the stored procedure run with no client-side time limit.
                    command.CommandTimeout = 0

                    Using adapter As New SqlDataAdapter(command)
                        ' Fill names the first result table after DataTableName. Any further
                        ' result sets get generated names, and GetLaundryTable ignores them while
                        ' the named table exists.
                        adapter.Fill(rVal, DataTableName)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Laundry statement data could not be loaded: " & ex.Message, MsgBoxStyle.Critical, ReportTitle, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

        ' Also reached after a caught exception, so a failed load still leaves a table under the
        ' expected name for GetData.
        EnsureLaundryTable(rVal)
        Return rVal
    End Function

    Public Function GetHTML() As String
        Try
            ' GetDataSet runs first and handles its own errors. This catch returns a plain message
            ' page, so callers get displayable HTML rather than an exception.
            Return GetData(GetDataSet)
        Catch ex As Exception
            Code.MsgBox("Laundry statement report could not be generated: " & ex.Message, MsgBoxStyle.Critical, ReportTitle, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return BuildMessageHtml("The report could not be generated.")
        End Try
    End Function

    Private Function GetData(e As DataSet) As String
        Try
            Dim table As DataTable = GetLaundryTable(e)
            Dim summaries As List(Of CustomerBindingSummary) = BuildCustomerSummaries(table)
            Dim totalBalance As Decimal = SumCustomerBalances(summaries)
            ' rowCount counts source rows, so it can exceed the customer count when several rows
            ' share a code.
            Dim rowCount As Integer = If(table Is Nothing, 0, table.Rows.Count)
            Dim companyName As String = GetCompanyName()
            Dim arabicUi As Boolean = IsArabicUi()
            ' Direction and language go on the html element, so the CSS [dir='rtl'] rules flip
            ' text alignment for Arabic without separate markup.
            Dim dir As String = If(arabicUi, "rtl", "ltr")
            Dim lang As String = If(arabicUi, "ar", "en")
            ' The invariant culture keeps the timestamp's digits and separators the same whatever
            ' the UI language.
            Dim generatedOn As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture)

            ' The capacity is only an initial size hint: 4096 plus about 320 characters per
            ' customer, never below 16384. For example, 50 customers give 20096, while 30 give
            ' 13696 and so 16384.
            Dim html As New StringBuilder(Math.Max(16384, 4096 + (summaries.Count * 320)))
            html.AppendLine("<!DOCTYPE html>")
            html.AppendLine("<html lang=""" & lang & """ dir=""" & dir & """>")
            html.AppendLine("<head>")
            ' The X-UA-Compatible value asks the embedded WebBrowser engine for its newest
            ' document mode instead of an older compatibility mode.
            html.AppendLine("<meta http-equiv=""X-UA-Compatible"" content=""IE=edge"" />")
            html.AppendLine("<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"" />")
            html.AppendLine("<meta name=""viewport"" content=""width=device-width, initial-scale=1.0"" />")
            ' These meta values carry the report name and the clamped paper width inside the page
            ' for whatever reads the generated HTML; nothing in this class reads them back.
            html.AppendLine("<meta name=""pdf-report-name"" content=""" & HtmlEncode(ReportTitle) & """ />")
            html.AppendLine("<meta name=""pdf-width"" content=""" & CssNumber(GetReceiptPaperWidthMillimeters()) & "mm"" />")
            html.AppendLine("<title>" & HtmlEncode(ReportTitle) & "</title>")
            AppendStyles(html)
            html.AppendLine("</head>")
            html.AppendLine("<body>")
            html.AppendLine("<main class=""receipt"">")

            ' The same total goes to both the metrics and the table footer and is formatted the
            ' same way, so the two figures always agree.
            AppendHeader(html, companyName, generatedOn)
            AppendMetrics(html, summaries.Count, rowCount, totalBalance)
            AppendCustomerSummaryTable(html, summaries, totalBalance)
            AppendFooterNote(html, generatedOn)

            html.AppendLine("</main>")
            html.AppendLine("</body>")
            html.AppendLine("</html>")

            Return html.ToString()
        Catch ex As Exception
            Code.MsgBox("Laundry statement layout could not be generated: " & ex.Message, MsgBoxStyle.Critical, ReportTitle, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return BuildMessageHtml("The report layout could not be generated.")
        End Try
    End Function

    Private Sub AppendStyles(ByVal html As StringBuilder)
        ' Each size is computed once and passed through CssNumber, so the CSS keeps '.' as the
        ' decimal point even under cultures that use a comma.
        Dim receiptWidth As String = CssNumber(GetReceiptPaperWidthMillimeters())
        Dim topMargin As String = CssNumber(GetTopMarginMillimeters())
        Dim rightMargin As String = CssNumber(GetRightMarginMillimeters())
        Dim bottomMargin As String = CssNumber(GetBottomMarginMillimeters())
        Dim leftMargin As String = CssNumber(GetLeftMarginMillimeters())

        html.AppendLine("<style>")
        ' The @page rule sets the paper to the receipt width with automatic height, and the margin
        ' shorthand runs top, right, bottom, left. For example, width 80 with margins 2, 3, 4 and
        ' 5 gives "size:80mm auto;margin:2mm 3mm 4mm 5mm;".
        html.AppendLine("@page{size:" & receiptWidth & "mm auto;margin:" & topMargin & "mm " & rightMargin & "mm " & bottomMargin & "mm " & leftMargin & "mm;}")
        html.AppendLine("*{box-sizing:border-box;}")
        ' print-color-adjust:exact asks for background colours to be kept when printing, which the
        ' striped rows, metric boxes and dark total row depend on.
        html.AppendLine("html,body{margin:0;padding:0;background:#eef2f7;color:#111827;font-family:Tahoma,Arial,sans-serif;font-size:11px;line-height:1.35;-webkit-print-color-adjust:exact;print-color-adjust:exact;}")
        html.AppendLine("body{width:" & receiptWidth & "mm;margin:0 auto;}")
        ' On screen the receipt is a white bordered card on a grey page. The @media print rule
        ' below removes that border, padding and margin, so on paper only the @page margins apply.
        html.AppendLine(".receipt{width:" & receiptWidth & "mm;margin:8px auto;padding:4mm;background:#fff;border:1px solid #cbd5e1;}")
        html.AppendLine(".report-header{text-align:center;border-bottom:2px solid #111827;padding-bottom:6px;margin-bottom:7px;}")
        html.AppendLine(".company-name{font-size:13px;font-weight:bold;line-height:1.25;margin-bottom:2px;word-wrap:break-word;}")
        html.AppendLine(".report-title{font-size:17px;font-weight:bold;line-height:1.2;margin:0;}")
        html.AppendLine(".report-meta{display:table;width:100%;border-collapse:collapse;margin:7px 0;}")
        html.AppendLine(".report-meta div{display:table-cell;width:50%;border:1px solid #d1d5db;padding:5px 6px;vertical-align:top;background:#f8fafc;}")
        html.AppendLine(".label{display:block;color:#4b5563;font-size:9px;text-transform:uppercase;letter-spacing:.03em;margin-bottom:1px;}")
        html.AppendLine(".value{font-weight:bold;word-wrap:break-word;}")
        html.AppendLine(".metric-row{display:table;width:100%;border-collapse:separate;border-spacing:3px;margin:5px -3px 8px;}")
        html.AppendLine(".metric{display:table-cell;border:1px solid #d1d5db;background:#f9fafb;padding:5px 6px;vertical-align:top;}")
        html.AppendLine(".metric strong{display:block;font-size:12px;line-height:1.2;}")
        html.AppendLine(".section-title{font-size:12px;font-weight:bold;margin:8px 0 5px;color:#111827;}")
        html.AppendLine("table{width:100%;border-collapse:collapse;table-layout:fixed;}")
        html.AppendLine("caption{caption-side:top;text-align:left;font-weight:bold;padding:0 0 4px;color:#111827;}")
        html.AppendLine("th{background:#e5e7eb;color:#111827;border:1px solid #9ca3af;padding:5px 4px;text-align:left;font-weight:bold;vertical-align:middle;}")
        html.AppendLine("td{border:1px solid #d1d5db;padding:5px 4px;vertical-align:top;word-wrap:break-word;overflow-wrap:break-word;}")
        html.AppendLine("tbody tr:nth-child(even) td{background:#f9fafb;}")
        html.AppendLine(".num{text-align:right;font-variant-numeric:tabular-nums;white-space:nowrap;}")
        html.AppendLine(".center{text-align:center;}")
        html.AppendLine(".total-row td{background:#111827!important;color:#fff;font-weight:bold;border-color:#111827;}")
        html.AppendLine(".empty-state{border:1px dashed #9ca3af;background:#f9fafb;color:#374151;padding:10px;text-align:center;margin-top:6px;}")
        html.AppendLine(".footer-note{border-top:1px dashed #9ca3af;margin-top:8px;padding-top:5px;color:#4b5563;font-size:9px;text-align:center;}")
        ' In right-to-left pages text cells align right and numeric cells flip to left, so amounts
        ' sit on the edge opposite the text.
        html.AppendLine("[dir='rtl'] caption,[dir='rtl'] th,[dir='rtl'] td{text-align:right;}")
        html.AppendLine("[dir='rtl'] .num{text-align:left;}")
        ' thead and tfoot are header and footer groups, so long tables repeat the column headings
        ' and the total on each printed page. Rows avoid page breaks, and the hidden-print caption
        ' is dropped from paper.
        html.AppendLine("@media print{html,body{background:#fff;width:" & receiptWidth & "mm;}body{margin:0;}.receipt{margin:0;padding:0;width:100%;border:0;}thead{display:table-header-group;}tfoot{display:table-footer-group;}tr{page-break-inside:avoid;}.hidden-print{display:none!important;}}")
        html.AppendLine("</style>")
    End Sub

    Private Sub AppendHeader(ByVal html As StringBuilder, ByVal companyName As String, ByVal generatedOn As String)
        html.AppendLine("<header class=""report-header"">")
        ' dir="auto" lets the company name take its direction from its own first strong character,
        ' so a Latin name stays left-to-right inside a right-to-left page.
        html.AppendLine("<div class=""company-name"" dir=""auto"">" & HtmlEncode(companyName) & "</div>")
        html.AppendLine("<h1 class=""report-title"">" & HtmlEncode(ReportTitle) & "</h1>")
        html.AppendLine("</header>")
        html.AppendLine("<section class=""report-meta"" aria-label=""Report metadata"">")
        AppendMetaCell(html, "Generated On", generatedOn)
        ' The two meta cells render side by side because .report-meta div makes each one a table
        ' cell at 50% width.
        AppendMetaCell(html, "Report", SummaryTitle)
        html.AppendLine("</section>")
    End Sub

    Private Sub AppendMetrics(ByVal html As StringBuilder, ByVal customerCount As Integer, ByVal rowCount As Integer, ByVal totalBalance As Decimal)
        html.AppendLine("<section class=""metric-row"" aria-label=""Report totals"">")
        AppendMetric(html, "Customers", customerCount.ToString(CultureInfo.InvariantCulture))
        AppendMetric(html, "Rows", rowCount.ToString(CultureInfo.InvariantCulture))
        ' Only the balance is flagged numeric. That gives it the num class and forces
        ' left-to-right, so signs and separators are not reordered in the Arabic layout.
        AppendMetric(html, "Total Balance", FormatAmount(totalBalance), True)
        html.AppendLine("</section>")
    End Sub

    Private Sub AppendCustomerSummaryTable(ByVal html As StringBuilder, ByVal summaries As List(Of CustomerBindingSummary), ByVal totalBalance As Decimal)
        html.AppendLine("<section aria-label=""" & HtmlEncode(SummaryTitle) & """>")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(SummaryTitle) & "</div>")

        ' An empty or missing list emits a message instead of the table, so no header, rows or
        ' total row appear. The metrics above still show 0 customers.
        If summaries Is Nothing OrElse summaries.Count = 0 Then
            html.AppendLine("<div class=""empty-state"">No customer balances found.</div>")
            html.AppendLine("</section>")
            Return
        End If

        html.AppendLine("<table>")
        html.AppendLine("<caption class=""hidden-print"">" & HtmlEncode(SummaryTitle) & "</caption>")
        ' The column widths add up to 100% and the CSS sets table-layout:fixed, so long names wrap
        ' inside their 36% column instead of widening the receipt.
        html.AppendLine("<colgroup><col style=""width:18%""><col style=""width:24%""><col style=""width:36%""><col style=""width:22%""></colgroup>")
        html.AppendLine("<thead><tr>")
        AppendHeaderCell(html, "Code")
        AppendHeaderCell(html, "Mobile")
        AppendHeaderCell(html, "Name")
        AppendHeaderCell(html, "Balance", "num")
        html.AppendLine("</tr></thead>")
        html.AppendLine("<tbody>")

        ' rowIndex is incremented before use, so ids start at row1 and balance1 and follow list
        ' order, which is the order in which customers first appear in the data.
        Dim rowIndex As Integer = 0

        For Each item As CustomerBindingSummary In summaries
            rowIndex += 1
            ' Rows whose merged balance is exactly zero get the zero-balance class. With the row
            ' and balance ids, this gives each row a handle in the loaded document; no rule in
            ' this stylesheet targets them.
            Dim zeroClass As String = If(item.Balance = 0D, " class=""zero-balance""", String.Empty)
            html.AppendLine("<tr id=""row" & rowIndex.ToString(CultureInfo.InvariantCulture) & """" & zeroClass & ">")
            AppendTextCell(html, item.Code, "center")
            AppendTextCell(html, item.Mobile, "center")
            ' The name cell gets dir="auto" and no class, so mixed Arabic and Latin names align by
            ' their own content, while code and mobile are centred.
            AppendTextCell(html, item.Name, String.Empty, True)
            AppendMoneyCell(html, item.Balance, "balance" & rowIndex.ToString(CultureInfo.InvariantCulture))
            html.AppendLine("</tr>")
        Next

        html.AppendLine("</tbody>")
        html.AppendLine("<tfoot>")
        html.AppendLine("<tr class=""total-row"">")
        AppendTextCell(html, "Total", String.Empty)
        AppendTextCell(html, String.Empty)
        AppendTextCell(html, String.Empty)
        ' The footer uses the total passed in rather than recomputing it, and its cell gets no id,
        ' unlike the balance cells in each row.
        AppendMoneyCell(html, totalBalance)
        html.AppendLine("</tr>")
        html.AppendLine("</tfoot>")
        html.AppendLine("</table>")
        html.AppendLine("</section>")
    End Sub

    Private Sub AppendFooterNote(ByVal html As StringBuilder, ByVal generatedOn As String)
        html.AppendLine("<div class=""footer-note"">Generated " & HtmlEncode(generatedOn) & "</div>")
    End Sub

    Private Shared Sub AppendMetaCell(ByVal html As StringBuilder, ByVal labelText As String, ByVal valueText As String)
        html.AppendLine("<div><span class=""label"">" & HtmlEncode(labelText) & "</span><span class=""value"" dir=""auto"">" & HtmlEncode(valueText) & "</span></div>")
    End Sub

    ''' <summary>
    ''' Callers pass raw text; this and the other cell helpers encode labels and values themselves.
    ''' </summary>
    Private Shared Sub AppendMetric(ByVal html As StringBuilder, ByVal labelText As String, ByVal valueText As String, Optional ByVal numeric As Boolean = False)
        Dim cssClass As String = If(numeric, "value num", "value")
        Dim directionAttribute As String = If(numeric, " dir=""ltr""", " dir=""auto""")
        html.AppendLine("<div class=""metric""><span class=""label"">" & HtmlEncode(labelText) & "</span><strong class=""" & cssClass & """" & directionAttribute & ">" & HtmlEncode(valueText) & "</strong></div>")
    End Sub

    Private Shared Sub AppendHeaderCell(ByVal html As StringBuilder, ByVal value As String, Optional ByVal cssClass As String = "")
        ' The class attribute is emitted only for a non-blank class, so AppendHeaderCell(html,
        ' "Code") produces a bare <th scope="col">.
        Dim classAttribute As String = If(String.IsNullOrWhiteSpace(cssClass), String.Empty, " class=""" & cssClass & """")
        html.AppendLine("<th scope=""col""" & classAttribute & ">" & HtmlEncode(value) & "</th>")
    End Sub

    Private Shared Sub AppendTextCell(ByVal html As StringBuilder, ByVal value As String, Optional ByVal cssClass As String = "", Optional ByVal directionAuto As Boolean = False)
        Dim classAttribute As String = If(String.IsNullOrWhiteSpace(cssClass), String.Empty, " class=""" & cssClass & """")
        Dim directionAttribute As String = If(directionAuto, " dir=""auto""", String.Empty)
        html.AppendLine("<td" & classAttribute & directionAttribute & ">" & HtmlEncode(value) & "</td>")
    End Sub

    Private Sub AppendMoneyCell(ByVal html As StringBuilder, ByVal value As Decimal, Optional ByVal elementId As String = "")
        ' A blank id is left out entirely, which is how the total row's cell ends up with no id.
        ' The amount text goes through FormatAmount and then HTML encoding.
        Dim idAttribute As String = If(String.IsNullOrWhiteSpace(elementId), String.Empty, " id=""" & HtmlEncode(elementId) & """")
        html.AppendLine("<td" & idAttribute & " class=""num"" dir=""ltr"">" & HtmlEncode(FormatAmount(value)) & "</td>")
    End Sub

    ''' <summary>
    ''' Merges source rows into one summary per customer code. result keeps the order in which
    ''' customers are first seen, while keyMap gives the lookup.
    ''' </summary>
    Private Shared Function BuildCustomerSummaries(ByVal table As DataTable) As List(Of CustomerBindingSummary)
        Dim result As New List(Of CustomerBindingSummary)()
        ' Keys are compared ordinally and ignoring case, after the code is trimmed, so "A1" and "
        ' a1 " fall into the same customer.
        Dim keyMap As New Dictionary(Of String, CustomerBindingSummary)(StringComparer.OrdinalIgnoreCase)
        Dim anonymousCustomerCount As Integer = 0

        If table Is Nothing Then
            Return result
        End If

        For Each row As DataRow In table.Rows
            Dim code As String = GetStringValue(GetColumnValue(row, "code")).Trim()
            Dim name As String = GetStringValue(GetColumnValue(row, "name")).Trim()
            Dim mobile As String = GetStringValue(GetColumnValue(row, "mobile")).Trim()
            Dim balance As Decimal = GetDecimalValue(GetColumnValue(row, "balance"))
            Dim key As String = code

            ' Each blank code gets its own numbered key, so rows without a code are never merged.
            ' Two such rows become "__anonymous_1" and "__anonymous_2" and show as separate lines
            ' with an empty code.
            If String.IsNullOrWhiteSpace(key) Then
                anonymousCustomerCount += 1
                key = "__anonymous_" & anonymousCustomerCount.ToString(CultureInfo.InvariantCulture)
            End If

            Dim item As CustomerBindingSummary = Nothing
            ' The first row for a key sets Code. On later rows, a blank name or mobile is filled
            ' from the next row that has one, and a non-blank value is never overwritten.
            If Not keyMap.TryGetValue(key, item) Then
                item = New CustomerBindingSummary With {
                    .Code = code,
                    .Name = name,
                    .Mobile = mobile,
                    .Balance = 0D,
                    .LineCount = 0
                }

                keyMap.Add(key, item)
                result.Add(item)
            Else
                If String.IsNullOrWhiteSpace(item.Name) Then item.Name = name
                If String.IsNullOrWhiteSpace(item.Mobile) Then item.Mobile = mobile
            End If

            ' Balances add up across all rows for the key. For example, rows (A1, 10) and (a1,
            ' 5.50) give one summary with Balance 15.50, LineCount 2 and Code "A1".
            item.Balance += balance
            item.LineCount += 1
        Next

        Return result
    End Function

    Private Shared Function SumCustomerBalances(ByVal summaries As List(Of CustomerBindingSummary)) As Decimal
        Dim rVal As Decimal = 0D

        If summaries Is Nothing Then
            Return rVal
        End If

        For Each item As CustomerBindingSummary In summaries
            ' Nothing entries are skipped, so only real summaries count toward the total; a
            ' Nothing list totals 0.
            If item Is Nothing Then Continue For
            rVal += item.Balance
        Next

        Return rVal
    End Function

    Private Shared Function GetLaundryTable(ByVal reportData As DataSet) As DataTable
        ' A missing or empty DataSet yields a fresh empty table with the expected columns.
        ' Otherwise the named table is preferred, and the first table is the fallback.
        If reportData Is Nothing OrElse reportData.Tables.Count = 0 Then
            Return CreateLaundryTable()
        End If

        If reportData.Tables.Contains(DataTableName) Then
            Return reportData.Tables(DataTableName)
        End If

        Return reportData.Tables(0)
    End Function

    Private Shared Sub EnsureLaundryTable(ByVal reportData As DataSet)
        If reportData Is Nothing Then Return
        If reportData.Tables.Contains(DataTableName) Then Return
        ' The table is added only when none of that name exists, so a filled table is never
        ' replaced.
        reportData.Tables.Add(CreateLaundryTable())
    End Sub

    Private Shared Function CreateLaundryTable() As DataTable
        Dim table As New DataTable(DataTableName)
        table.Columns.Add("code", GetType(String))
        table.Columns.Add("name", GetType(String))
        table.Columns.Add("mobile", GetType(String))
        table.Columns.Add("balance", GetType(Decimal))
        Return table
    End Function

    ''' <summary>
    ''' Column names are matched ignoring case by scanning the row's table. A missing column returns
    ''' Nothing, which GetStringValue turns into "" and GetDecimalValue into 0, so a result set
    ''' lacking a column still renders.
    ''' </summary>
    Private Shared Function GetColumnValue(ByVal row As DataRow, ByVal columnName As String) As Object
        If row Is Nothing OrElse row.Table Is Nothing OrElse String.IsNullOrWhiteSpace(columnName) Then Return Nothing

        For Each column As DataColumn In row.Table.Columns
            If String.Equals(column.ColumnName, columnName, StringComparison.OrdinalIgnoreCase) Then
                Return row(column)
            End If
        Next

        Return Nothing
    End Function

    Private Shared Function GetStringValue(ByVal value As Object) As String
        ' DBNull and Nothing both become an empty string, which the callers then trim.
        If value Is Nothing OrElse value Is DBNull.Value Then Return String.Empty
        Return Convert.ToString(value)
    End Function

    Private Shared Function GetDecimalValue(ByVal value As Object) As Decimal
        If value Is Nothing OrElse value Is DBNull.Value Then Return 0D

        ' The value is turned into text and parsed again, so numeric and string columns are
        ' handled alike. The current culture is tried first, then the invariant culture.
        Dim text As String = Convert.ToString(value).Trim()
        Dim rVal As Decimal

        ' NumberStyles.Any accepts signs, thousands separators, currency symbols and parentheses.
        ' In a culture whose decimal point is '.', "(12.50)" parses as -12.50. Text that parses
        ' under neither culture counts as 0.
        If Decimal.TryParse(text, NumberStyles.Any, CultureInfo.CurrentCulture, rVal) Then Return rVal
        If Decimal.TryParse(text, NumberStyles.Any, CultureInfo.InvariantCulture, rVal) Then Return rVal

        Return 0D
    End Function

    Private Function GetCompanyName() As String
        Try
            ' The company name comes from a label on another form. A blank label, or any exception
            ' while reading it, falls back to "Company".
            Dim companyName As String = Convert.ToString(Old_Program.frmfirst.lbl_companyname.Text).Trim()
            If Not String.IsNullOrWhiteSpace(companyName) Then Return companyName
        Catch
        End Try

        Return "Company"
    End Function

    Private Function IsArabicUi() As Boolean
        Try
            ' Any language id other than 1 is treated as Arabic and right-to-left. If reading the
            ' id throws, the report stays English and left-to-right.
            Return Code.default_language_master_id <> 1
        Catch
            Return False
        End Try
    End Function

    Private Function GetReceiptPaperWidthMillimeters() As Decimal
        Dim rawWidth As Decimal = 0D

        Try
            ' The paper-size width is tried first; Receipt_Width is used only when that is
            ' missing, zero or negative. Each read swallows its own exception, so one bad source
            ' does not block the other.
            If _Print_Settings IsNot Nothing AndAlso _Print_Settings.ReceiptSettings IsNot Nothing Then
                rawWidth = CDec(_Print_Settings.ReceiptSettings.PeperSize.Width)
            End If
        Catch
        End Try

        Try
            If rawWidth <= 0D AndAlso _Print_Settings IsNot Nothing Then
                rawWidth = CDec(_Print_Settings.Receipt_Width)
            End If
        Catch
        End Try

        Return NormalizeReceiptWidthMillimeters(rawWidth)
    End Function

    Private Shared Function NormalizeReceiptWidthMillimeters(ByVal rawWidth As Decimal) As Decimal
        ' A non-positive width uses the 80 mm default. Widths up to 150 are clamped to 58–110, so
        ' 50 gives 58 and 120 gives 110.
        If rawWidth <= 0D Then Return DefaultReceiptWidthMillimeters

        ' Widths above 150 are scaled by 80/284 and rounded to two places before clamping. So 284
        ' gives 80 and 300 gives 84.51, while 200 gives 56.34, clamped to 58, and 400 gives
        ' 112.68, clamped to 110.
        If rawWidth > 150D Then
            Return Math.Max(58D, Math.Min(110D, Math.Round((rawWidth * DefaultReceiptWidthMillimeters) / 284D, 2)))
        End If

        Return Math.Max(58D, Math.Min(110D, rawWidth))
    End Function

    Private Function GetLeftMarginMillimeters() As Decimal
        Try
            ' Any exception, including Nothing settings or a value CDec cannot convert, gives 0
            ' mm. All four margin getters follow this pattern.
            Return NormalizeMarginMillimeters(CDec(_Print_Settings.ReceiptSettings.Global_Left_Margin))
        Catch
            Return 0D
        End Try
    End Function

    Private Function GetRightMarginMillimeters() As Decimal
        Try
            Return NormalizeMarginMillimeters(CDec(_Print_Settings.ReceiptSettings.Global_Right_Margin))
        Catch
            Return 0D
        End Try
    End Function

    Private Function GetTopMarginMillimeters() As Decimal
        Try
            Return NormalizeMarginMillimeters(CDec(_Print_Settings.ReceiptSettings.Global_Top_Margin))
        Catch
            Return 0D
        End Try
    End Function

    Private Function GetBottomMarginMillimeters() As Decimal
        Try
            Return NormalizeMarginMillimeters(CDec(_Print_Settings.ReceiptSettings.Global_Bottom_Margin))
        Catch
            Return 0D
        End Try
    End Function

    Private Shared Function NormalizeMarginMillimeters(ByVal value As Decimal) As Decimal
        ' Margins are clamped to 0–25 mm, so -3 gives 0 and 30 gives 25.
        If value < 0D Then Return 0D
        Return Math.Min(25D, value)
    End Function

    Private Shared Function CssNumber(ByVal value As Decimal) As String
        ' "0.###" keeps at most three decimals, drops trailing zeros and uses the invariant '.'
        ' separator: 80 gives "80", 56.34 gives "56.34" and 0.39370 gives "0.394".
        Return value.ToString("0.###", CultureInfo.InvariantCulture)
    End Function

    Private Function FormatAmount(ByVal value As Decimal) As String
        ' Every amount uses IsNull_Curr's default format flag, so the metric and the table cells
        ' share one format.
        Return IsNull_Curr(value)
    End Function

    Function IsNull_Curr(ByVal Value As Object, Optional Curr_format As Boolean = False) As String
        Try
            ' mycon.IsNull substitutes 0 for a null, and Code.Currency does the formatting. If
            ' either throws, the raw value's string form is returned unformatted.
            Return Code.Currency(mycon.IsNull(Value, 0), Curr_format)
        Catch
            Return Convert.ToString(Value)
        End Try
    End Function

    Private Shared Function HtmlEncode(ByVal value As Object) As String
        ' WebUtility.HtmlEncode escapes <, >, & and both quote characters, so this one helper
        ' serves both element text and quoted attribute values. Nothing and DBNull become "".
        If value Is Nothing OrElse value Is DBNull.Value Then Return String.Empty
        Return WebUtility.HtmlEncode(Convert.ToString(value))
    End Function

    Private Function BuildMessageHtml(ByVal message As String) As String
        ' The fallback page has no @page size, direction or receipt styling, so it prints and
        ' previews with the browser's default page layout.
        Dim html As New StringBuilder(2048)
        html.AppendLine("<!DOCTYPE html>")
        html.AppendLine("<html><head><meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"" />")
        html.AppendLine("<title>" & HtmlEncode(ReportTitle) & "</title>")
        html.AppendLine("<style>body{font-family:Tahoma,Arial,sans-serif;margin:0;padding:16px;color:#111827;background:#fff}.message{border:1px solid #d1d5db;background:#f9fafb;padding:14px}</style>")
        html.AppendLine("</head><body><div class=""message"">" & HtmlEncode(message) & "</div></body></html>")
        Return html.ToString()
    End Function

    Public Sub Print_Report(printer_name As String)
        Try
            Dim html_source As String = GetHTML()

            ' GetHTML turns its own errors into a message page, so this check only catches an
            ' empty result.
            If String.IsNullOrWhiteSpace(html_source) Then
                Throw New Exception("Report HTML was not generated.")
            End If

            ' The default printer is switched before loading because WebBrowser.Print takes no
            ' printer argument and prints to the default printer.
            Code.SetDefaulPrinter(printer_name)

            If myweb IsNot Nothing Then
                ' A previous browser still waiting for its document is unhooked and disposed, so
                ' its completion event cannot print a second copy.
                RemoveHandler myweb.DocumentCompleted, AddressOf PrintDocument
                myweb.Dispose()
                myweb = Nothing
            End If

            myweb = New WebBrowser
            myweb.AllowNavigation = True
            myweb.ScriptErrorsSuppressed = True
            ' PrintedHTML keeps the exact source handed to the browser, so callers can read what
            ' was last sent to print.
            PrintedHTML = html_source
            ' The handler is attached before DocumentText is set because loading finishes
            ' asynchronously. Printing happens later, in PrintDocument, not in this method.
            AddHandler myweb.DocumentCompleted, AddressOf PrintDocument
            myweb.DocumentText = html_source
        Catch ex As Exception
            Code.MsgBox("Laundry statement print failed: " & ex.Message, MsgBoxStyle.Critical, ReportTitle, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub View_Report()
        Try
            Dim html_source As String = GetHTML()

            If String.IsNullOrWhiteSpace(html_source) Then
                Throw New Exception("Report HTML was not generated.")
            End If

            ' Show() returns at once, so this method does not wait for the preview to close. What
            ' the action button does is up to the preview form.
            Dim preview As New frm_html_preview()
            preview.Text = ReportTitle
            preview.InitialZoomPercent = 125
            preview.btn_action.Visible = True
            preview.btn_action.Text = "Hide Zero Balance"
            preview.WebBrowser1.DocumentText = html_source
            preview.Show()
        Catch ex As Exception
            Code.MsgBox("Laundry statement preview failed: " & ex.Message, MsgBoxStyle.Critical, ReportTitle, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub PrintDocument(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)
        Dim browser As WebBrowser = TryCast(sender, WebBrowser)
        If browser Is Nothing Then Return
        ' DocumentCompleted can fire before the whole document is ready, so printing waits for the
        ' Complete state.
        If browser.ReadyState <> WebBrowserReadyState.Complete Then Return

        Try
            ' The handler is removed before printing, so a later completion event on the same
            ' browser cannot print again.
            RemoveHandler browser.DocumentCompleted, AddressOf PrintDocument
            browser.Print()
        Finally
            ' The browser is disposed whether or not Print throws. The field is cleared only if it
            ' still points to this browser, so a newer browser from Print_Report is left alone.
            browser.Dispose()
            If ReferenceEquals(myweb, browser) Then myweb = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' One instance per merged customer key. LineCount records how many source rows went into it
    ''' and is not shown in the report.
    ''' </summary>
    Private NotInheritable Class CustomerBindingSummary
        Public Property Code As String
        Public Property Name As String
        Public Property Mobile As String
        Public Property Balance As Decimal
        Public Property LineCount As Integer
    End Class
End Class
