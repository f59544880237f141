' Builds one self-contained HTML page for the POS business summary from an already-filled report
' model, in either a receipt-width thermal layout or an A4 landscape layout. BuildHtml picks the
' label set for the language, writes a stylesheet for the chosen layout, then calls one
' Append*Section method per section flag that is switched on. Each section method appends to the
' same StringBuilder and shares the cell helpers, which HTML-encode text and format amounts the
' same way. Summary sections link to detail sections by fixed anchor ids. The thermal page width
' comes from the shift-end report settings read through PrintShift.
Imports System.Globalization
Imports System.Text

''' <summary>
''' Holds only Shared members. The one StringBuilder, the label set and the layout are passed from
''' method to method as arguments, so no state is kept between calls and concurrent builds do not
''' share anything.
''' </summary>
Friend NotInheritable Class PosSummaryReportHtmlBuilder
    ''' <summary>
    ''' The private constructor stops callers from creating instances; the class is used only
    ''' through BuildHtml.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Produces the complete document in one pass: the head and stylesheet first, then the header,
    ''' then the summary sections, and then the detail sections after every summary section. The
    ''' summaries must come before the details so that their "Details" links point forward to the
    ''' anchors the detail sections define. Returns the whole page as one string.
    ''' </summary>
    Public Shared Function BuildHtml(model As PosSummaryReportModel,
                                     layout As PosSummaryLayout,
                                     reportLanguage As PosSummaryLanguage) As String
        ' A null model is the only input rejected here and gives an empty string. Sections,
        ' Totals, Company and the row lists are read without checks further down, so callers must
        ' supply them, although the lists may be empty.
        If model Is Nothing Then
            Return String.Empty
        End If

        ' Builds the label object once and passes it to every section, so the headings and cell
        ' captions of a report are all in one language.
        Dim labels = GetLabels(reportLanguage)
        ' This flag drives the page direction and lang attributes, the choice of the Arabic
        ' company name, and the choice of the Arabic adjustment names. Any language other than
        ' Arabic gives a left-to-right English page.
        Dim isArabic = (reportLanguage = posSummaryLanguage.Arabic)
        ' These starting values match an 80 mm roll with 3 mm margins on each side (80 - 2 × 3 =
        ' 74). For the thermal layout they are replaced by the values from the settings.
        Dim thermalWidthMm As Decimal = 80D
        Dim thermalReportMarginMm As Decimal = 3D
        Dim thermalBodyWidthMm As Decimal = 74D
        ' Only the thermal layout reads the shift-end settings, so an A4 report never touches the
        ' system parameter.
        If layout = posSummaryLayout.Thermal Then
            Dim shiftThermalSettings = LoadShiftEndThermalSettings()
            thermalWidthMm = PrintShift.NormalizeThermalWidthMm(shiftThermalSettings.ThermalWidthMm)
            thermalReportMarginMm = PrintShift.GetDefaultThermalReportMarginMm()
            ' The printable width is the roll width minus a margin on each side, with a 40 mm
            ' floor. For example, a 58 mm width with 3 mm margins gives 58 - 6 = 52 mm, and a 60
            ' mm width with 12 mm margins gives 36 mm, which is raised to 40 mm.
            thermalBodyWidthMm = Math.Max(40D, thermalWidthMm - (thermalReportMarginMm * 2D))
        End If

        ' Every section writes to this builder in turn, so the order of the calls below is the
        ' order of the content on the page.
        Dim html As New StringBuilder()
        html.AppendLine("<!DOCTYPE html>")
        ' Sets the page direction to rtl for Arabic. The stylesheet rules keyed on html[dir='rtl']
        ' then right-align text cells and text headers, while numbers keep their own left-to-right
        ' direction.
        html.AppendLine("<html dir=""" & If(isArabic, "rtl", "ltr") & """ lang=""" & If(isArabic, "ar", "en") & """>")
        html.AppendLine("<head>")
        html.AppendLine("<meta charset=""utf-8"" />")
        ' Named meta tags carry the report name and page geometry next to the CSS @page rule, so
        ' anything that reads the head can find the size without parsing the stylesheet.
        html.AppendLine("<meta name=""pdf-report-name"" content=""pos-business-summary"" />")
        If layout = posSummaryLayout.Thermal Then
            ' FormatCssMm is used here and in the @page rule, so the meta width and the CSS width
            ' are always the same text, with a dot as the decimal point.
            html.AppendLine("<meta name=""pdf-width"" content=""" & FormatCssMm(thermalWidthMm) & "mm"" />")
            html.AppendLine("<style>")
            ' Width comes from the settings and the height is auto, so the page grows with the
            ' content instead of being cut into fixed-length pages.
            html.AppendLine("@page { size: " & FormatCssMm(thermalWidthMm) & "mm auto; margin: " & FormatCssMm(thermalReportMarginMm) & "mm; }")
            ' Forces every element to black with !important, overriding the colours set by later
            ' rules, so nothing prints as grey or coloured on a monochrome thermal printer.
            html.AppendLine("*{box-sizing:border-box;color:#000000!important;}")
            html.AppendLine("html,body{font-family:'Segoe UI',Tahoma,Arial,sans-serif;font-size:14px;color:#000000;margin:0;padding:0;background:#fff;-webkit-print-color-adjust:exact;print-color-adjust:exact;}")
            ' The content box uses the derived body width and is centred. Together with the @page
            ' margin this fills the roll width: 74 mm plus 3 mm on each side equals 80 mm.
            html.AppendLine(".page{width:" & FormatCssMm(thermalBodyWidthMm) & "mm;margin:0 auto;padding:0;background:#fff;}")
            html.AppendLine(".header{text-align:center;margin-bottom:3mm;padding:2mm 1mm 2.6mm 1mm;border-bottom:1px dashed #000;background:#fff;}")
            html.AppendLine(".brand-row{text-align:center;margin-bottom:1.4mm;}")
            html.AppendLine(".brand-mark{display:inline-block;width:8mm;height:8mm;line-height:8mm;text-align:center;vertical-align:middle;border:1px solid #000;background:#fff;color:#000;font-size:12px;font-weight:800;letter-spacing:0;margin-right:1.2mm;}")
            html.AppendLine(".brand-kicker{font-size:12px;text-transform:uppercase;letter-spacing:0;color:#000;}")
            html.AppendLine(".title{font-size:20px;font-weight:800;line-height:1.2;letter-spacing:0;color:#000;}")
            html.AppendLine(".subtitle{font-size:14px;color:#000;line-height:1.38;margin-top:0.7mm;}")
            ' Asks the renderer not to split a section across pages. A section taller than one
            ' page can still break.
            html.AppendLine(".section{margin-top:3.8mm;page-break-inside:avoid;}")
            html.AppendLine(".section-title{font-size:15px;font-weight:800;background:#fff;border:1px solid #000;padding:1.5mm 1.5mm;margin-bottom:1.3mm;text-transform:uppercase;letter-spacing:0;color:#000;}")
            html.AppendLine(".section-note{font-size:13px;color:#000;margin:0 0 1.3mm 0;text-align:center;}")
            ' Fixed table layout sizes columns from the table width rather than from cell content,
            ' so long names wrap inside a narrow roll instead of stretching the table past the
            ' paper edge.
            html.AppendLine(".meta,.data,.kv{width:100%;border-collapse:collapse;table-layout:fixed;}")
            html.AppendLine(".meta td,.kv td{padding:1.1mm 0.5mm;vertical-align:top;word-wrap:break-word;word-break:break-word;font-size:14px;line-height:1.35;}")
            html.AppendLine(".meta td:first-child,.kv td:first-child{font-weight:700;color:#000;width:38%;}")
            html.AppendLine(".meta td:last-child,.kv td:last-child{text-align:right;}")
            ' The several word-wrap and word-break properties let long unbroken values, such as
            ' card numbers or document references, wrap inside a cell. Renderers that do not know
            ' one of the properties fall back to another.
            html.AppendLine(".data th,.data td{padding:1.2mm 0.8mm;border-bottom:1px solid #000;vertical-align:top;white-space:normal;word-wrap:break-word;overflow-wrap:break-word;word-break:break-word;font-size:14px;line-height:1.35;}")
            ' Detail tables have more columns than summary tables, so on the thermal layout their
            ' font size and padding are reduced to fit the narrow width.
            html.AppendLine(".detail-section .data th,.detail-section .data td{font-size:12px;padding:0.95mm 0.55mm;line-height:1.3;}")
            html.AppendLine(".data th{text-align:left;font-weight:800;background:#fff;color:#000;}")
            html.AppendLine(".group-total td{background:#fff;font-weight:800;}")
            html.AppendLine(".grand-total td{background:#fff;font-weight:900;}")
            html.AppendLine(".txt{text-align:left;}")
            ' The num class fixes numbers to left-to-right with an embedded bidi level. In an RTL
            ' Arabic page a value such as -12.500 therefore keeps its sign and digits in order
            ' while the cell is still right-aligned.
            html.AppendLine(".num{text-align:right;font-variant-numeric:tabular-nums;direction:ltr;unicode-bidi:embed;}")
            ' These two rules mirror the text alignment for Arabic. Numeric headers, which carry
            ' the num class, are excluded so they stay aligned with their numbers.
            html.AppendLine("html[dir='rtl'] .txt{ text-align:right; }")
            html.AppendLine("html[dir='rtl'] .data th:not(.num){ text-align:right; }")
            html.AppendLine(".compact{font-size:13px;}")
            html.AppendLine(".metric-list{display:block;margin-top:1.2mm;font-size:0;}")
            html.AppendLine(".summary-hero{border:1px solid #000;background:#fff;color:#000;padding:2.2mm 1.8mm;margin-bottom:1.7mm;text-align:center;}")
            html.AppendLine(".hero-label{font-size:13px;text-transform:uppercase;letter-spacing:0;color:#000;}")
            html.AppendLine(".hero-value{font-size:22px;font-weight:800;line-height:1.16;margin-top:0.5mm;color:#000;}")
            html.AppendLine(".metric{display:inline-block;width:48%;vertical-align:top;border:1px solid #000;background:#fff;padding:1.3mm 1.4mm;margin:0 1% 1.2mm 0;font-size:14px;}")
            html.AppendLine(".metric-label{font-size:12px;color:#000;text-transform:uppercase;line-height:1.25;}")
            html.AppendLine(".metric-value{font-size:15px;font-weight:800;color:#000;line-height:1.28;margin-top:0.45mm;}")
            html.AppendLine(".receipt-card{border:1px solid #000;background:#fff;border-radius:0;padding:1.5mm 1.5mm;margin-bottom:1.7mm;}")
            html.AppendLine(".receipt-card-title{font-size:15px;font-weight:800;margin-bottom:0.9mm;color:#000;}")
            html.AppendLine(".accent{color:#000;font-weight:700;}")
            html.AppendLine(".detail-link{color:#000;font-weight:700;text-decoration:none;}")
            html.AppendLine(".detail-section{page-break-before:auto;}")
            html.AppendLine(".muted{color:#000;}")
            html.AppendLine(".small{font-size:12px;}")
            html.AppendLine("</style>")
        Else
            ' The A4 branch states the paper size and orientation in meta tags and then writes a
            ' styled stylesheet with colours, gradients and rounded corners that is never used on
            ' the thermal path.
            html.AppendLine("<meta name=""pdf-paper"" content=""A4"" />")
            html.AppendLine("<meta name=""pdf-orientation"" content=""Landscape"" />")
            html.AppendLine("<style>")
            html.AppendLine("@page { size: A4 landscape; margin: 10mm; }")
            html.AppendLine("body{font-family:'Segoe UI',Tahoma,Arial,sans-serif;font-size:12px;color:#203040;margin:0;padding:0;background:linear-gradient(180deg,#eef3f8,#e6edf5);}")
            html.AppendLine(".page{width:100%;box-sizing:border-box;background:#fff;padding:12px 14px 18px 14px;border:1px solid #dde5ef;border-radius:18px;box-shadow:0 16px 35px rgba(18,44,68,.08);}")
            html.AppendLine(".header{display:flex;justify-content:space-between;align-items:stretch;background:linear-gradient(135deg,#12344f,#1e5679 62%,#2b7595);color:#fff;border-radius:16px;padding:18px 20px;margin-bottom:18px;box-shadow:0 8px 20px rgba(15,42,63,.12);}")
            html.AppendLine(".header-main{max-width:60%;}")
            html.AppendLine(".brand-row{display:flex;align-items:center;gap:14px;margin-bottom:10px;}")
            html.AppendLine(".brand-mark{display:inline-flex;align-items:center;justify-content:center;width:54px;height:54px;border-radius:16px;background:rgba(255,255,255,.16);border:1px solid rgba(255,255,255,.24);color:#fff;font-size:20px;font-weight:800;letter-spacing:.7px;box-shadow:inset 0 1px 0 rgba(255,255,255,.18);}")
            html.AppendLine(".brand-kicker{font-size:11px;text-transform:uppercase;letter-spacing:1.6px;color:rgba(255,255,255,.75);margin-bottom:4px;}")
            html.AppendLine(".brand-name{font-size:15px;font-weight:700;line-height:1.2;}")
            html.AppendLine(".title{font-size:28px;font-weight:800;line-height:1.15;margin-bottom:6px;letter-spacing:0.3px;}")
            html.AppendLine(".subtitle{font-size:12px;color:rgba(255,255,255,.88);line-height:1.5;}")
            html.AppendLine(".section{margin-top:18px;page-break-inside:avoid;}")
            html.AppendLine(".section-title{font-size:17px;font-weight:700;color:#17324a;background:linear-gradient(180deg,#eef4fb,#e5eef7);padding:10px 12px;border:1px solid #cfdae6;border-radius:10px;margin-bottom:10px;}")
            html.AppendLine(".section-note{font-size:11px;color:#70859a;margin:-2px 0 10px 2px;}")
            ' Separate borders with zero spacing are used instead of collapse, because
            ' border-radius on a table only takes effect when borders are not collapsed.
            html.AppendLine(".meta,.data,.kv{width:100%;border-collapse:separate;border-spacing:0;table-layout:fixed;}")
            html.AppendLine(".meta td{padding:8px 10px;border-bottom:1px solid rgba(255,255,255,.15);vertical-align:top;color:#fff;}")
            html.AppendLine(".meta td:first-child{font-weight:700;width:34%;color:#d9e7f4;}")
            ' overflow:hidden clips the cell backgrounds to the rounded corners of the table.
            html.AppendLine(".data{border:1px solid #d9e3ee;border-radius:10px;overflow:hidden;}")
            html.AppendLine(".data th,.data td{padding:8px 10px;border-right:1px solid #e3ebf3;border-bottom:1px solid #e3ebf3;vertical-align:top;white-space:normal;word-wrap:break-word;overflow-wrap:anywhere;-ms-word-break:break-all;word-break:break-word;line-height:1.35;}")
            html.AppendLine(".data th:last-child,.data td:last-child{border-right:none;}")
            html.AppendLine(".data tbody tr:last-child td{border-bottom:none;}")
            html.AppendLine(".data th{text-align:left;font-weight:700;background:#edf3f9;color:#24384f;font-size:11px;text-transform:uppercase;letter-spacing:0.25px;}")
            ' Gives even body rows a light background, striping the rows on A4. The thermal
            ' stylesheet has no such rule.
            html.AppendLine(".data tbody tr:nth-child(even) td{background:#fbfdff;}")
            html.AppendLine(".group-total td{background:#f2f7fc;font-weight:800;}")
            html.AppendLine(".grand-total td{background:#e6eff8;font-weight:900;}")
            html.AppendLine(".txt{text-align:left;}")
            html.AppendLine(".num{text-align:right;font-variant-numeric:tabular-nums;direction:ltr;unicode-bidi:embed;}")
            html.AppendLine("html[dir='rtl'] .txt{ text-align:right; }")
            html.AppendLine("html[dir='rtl'] .data th:not(.num){ text-align:right; }")
            html.AppendLine(".summary-hero{display:flex;justify-content:space-between;align-items:flex-end;gap:18px;border:1px solid #d7e2ed;background:linear-gradient(135deg,#f8fbff,#eef5fb);padding:14px 16px;border-radius:14px;margin-bottom:12px;}")
            html.AppendLine(".hero-copy{max-width:56%;}")
            html.AppendLine(".hero-label{font-size:11px;text-transform:uppercase;letter-spacing:1.4px;color:#6a8194;margin-bottom:4px;}")
            html.AppendLine(".hero-value{font-size:34px;font-weight:800;line-height:1;color:#13314a;}")
            html.AppendLine(".hero-sub{font-size:12px;color:#5f7387;margin-top:6px;}")
            html.AppendLine(".totals-grid{display:grid;grid-template-columns:repeat(4,1fr);grid-gap:10px;margin-top:8px;}")
            html.AppendLine(".metric{border:1px solid #d8e2ed;background:linear-gradient(180deg,#ffffff,#f7fbff);padding:10px 12px;border-radius:10px;box-shadow:0 3px 8px rgba(16,38,58,.05);}")
            html.AppendLine(".metric-label{font-size:11px;color:#6a7b8d;text-transform:uppercase;line-height:1.2;}")
            html.AppendLine(".metric-value{font-size:19px;font-weight:800;color:#17314a;margin-top:5px;}")
            html.AppendLine(".split-grid{display:grid;grid-template-columns:1fr 1fr;grid-gap:12px;}")
            html.AppendLine(".kv{border:1px solid #d9e3ee;border-radius:10px;overflow:hidden;background:#fff;}")
            html.AppendLine(".kv td{padding:8px 10px;border-bottom:1px solid #e3ebf3;vertical-align:top;}")
            html.AppendLine(".kv tr:last-child td{border-bottom:none;}")
            html.AppendLine(".kv td:first-child{font-weight:700;color:#35506a;width:42%;background:#f7fbff;}")
            html.AppendLine(".pill{display:inline-block;padding:3px 8px;border-radius:999px;background:#edf4fb;color:#234766;font-size:10px;font-weight:700;text-transform:uppercase;}")
            html.AppendLine(".band{display:flex;flex-wrap:wrap;gap:8px;margin-bottom:10px;}")
            html.AppendLine(".band-card{min-width:140px;border:1px solid #d8e3ee;border-radius:12px;padding:9px 11px;background:linear-gradient(180deg,#ffffff,#f8fbff);}")
            html.AppendLine(".band-card-label{font-size:10px;text-transform:uppercase;color:#708296;letter-spacing:.8px;}")
            html.AppendLine(".band-card-value{font-size:18px;font-weight:800;color:#17314a;margin-top:4px;}")
            html.AppendLine(".detail-link{display:inline-block;color:#0e5d86;font-weight:700;text-decoration:none;}")
            html.AppendLine(".detail-section{page-break-before:auto;}")
            html.AppendLine(".muted{color:#667789;}")
            html.AppendLine(".small{font-size:11px;}")
            html.AppendLine("</style>")
        End If
        html.AppendLine("</head>")
        html.AppendLine("<body>")
        html.AppendLine("<div class=""page"">")

        ' The header is always written, whatever the section flags say. Each of the following
        ' blocks depends only on its own flag.
        AppendHeader(html, model, labels, layout, isArabic)
        If model.Sections.IncludeOverview Then
            AppendBusinessOverviewSection(html, model, labels, layout)
        End If
        ' The adjustment table shares the summary flag rather than having its own. It is also
        ' skipped inside AppendAdjustmentSummarySection when there are no adjustment rows.
        If model.Sections.IncludeSummary Then
            AppendSummarySection(html, model, labels, layout)
            AppendAdjustmentSummarySection(html, model, labels, layout, isArabic)
        End If
        ' The remaining summary sections follow in a fixed order. Several of them end with links
        ' to the matching detail section further down the page.
        If model.Sections.IncludePaymentSummary Then
            AppendPaymentSummarySection(html, model, labels, layout)
        End If
        If model.Sections.IncludeCashMovements Then
            AppendCashMovementSummarySection(html, model, labels, layout)
        End If
        If model.Sections.IncludeCreditCollections Then
            AppendCreditCollectionSummarySection(html, model, labels, layout)
        End If
        If model.Sections.IncludeInsurance Then
            AppendInsuranceSummarySection(html, model, labels, layout)
        End If
        If model.Sections.IncludePromotions Then
            AppendPromotionSummarySection(html, model, labels, layout)
        End If
        If model.Sections.IncludeExpenses Then
            AppendExpenseSummarySection(html, model, labels, layout)
        End If
        If model.Sections.IncludeCreditPending Then
            AppendCreditPendingSummarySection(html, model, labels, layout)
        End If
        If model.Sections.IncludeItems Then
            AppendItemSummarySection(html, model, labels, layout)
        End If
        If model.Sections.IncludeGroups Then
            AppendGroupSummarySection(html, model, labels, layout)
        End If

        ' Detail sections are written last, with ids such as cash-movement-details. A summary's
        ' Details link only works when the matching detail flag is also on; otherwise the anchor
        ' is not on the page.
        If model.Sections.IncludeSalesDetails Then
            AppendSalesDetailSection(html, model, labels, layout)
        End If
        If model.Sections.IncludePaymentDetails Then
            AppendPaymentDetailSection(html, model, labels, layout)
        End If
        If model.Sections.IncludeCashMovementDetails Then
            AppendCashMovementDetailSection(html, model, labels, layout)
        End If
        If model.Sections.IncludeCreditCollectionDetails Then
            AppendCreditCollectionDetailSection(html, model, labels, layout)
        End If
        If model.Sections.IncludeInsuranceDetails Then
            AppendInsuranceDetailSection(html, model, labels, layout)
        End If
        If model.Sections.IncludePromotionDetails Then
            AppendPromotionDetailSection(html, model, labels, layout)
        End If
        If model.Sections.IncludeExpenseDetails Then
            AppendExpenseDetailSection(html, model, labels, layout)
        End If
        If model.Sections.IncludeCreditPendingDetails Then
            AppendCreditPendingDetailSection(html, model, labels, layout)
        End If

        ' Closes the page div, the body and the html element that were opened before the sections.
        html.AppendLine("</div>")
        html.AppendLine("</body>")
        html.AppendLine("</html>")
        Return html.ToString()
    End Function

    ''' <summary>
    ''' Writes the brand mark, the title, the company, branch, date range and print time. On A4 it
    ''' also adds a side table of contact details; on thermal the same facts are stacked as centred
    ''' subtitle lines.
    ''' </summary>
    Private Shared Sub AppendHeader(html As StringBuilder,
                                    model As PosSummaryReportModel,
                                    labels As PosSummaryLabels,
                                    layout As PosSummaryLayout,
                                    isArabic As Boolean)
        ' In Arabic the Arabic company name is used only when it is not blank; otherwise the
        ' default company name is used. English always uses the default name.
        Dim companyName = If(isArabic AndAlso Not String.IsNullOrWhiteSpace(model.Company.CompanyNameArabic),
                             model.Company.CompanyNameArabic,
                             model.Company.CompanyName)
        ' The report's own branch name takes precedence, and the company record's branch name
        ' fills in when the report's one is blank.
        Dim branchName = If(String.IsNullOrWhiteSpace(model.BranchName),
                            model.Company.BranchName,
                            model.BranchName)
        ' FormatDate returns an empty string for a missing date, so an open end leaves only the
        ' separator on that side. The "<>" separator is text and becomes &lt;&gt; when it is
        ' encoded below.
        Dim dateRange = FormatDate(model.FromDate) & " <> " & FormatDate(model.ToDate)
        ' GetBrandMark reduces the chosen company name, or the branch name when that is blank, to
        ' at most two upper-case letters or digits for the square badge.
        Dim brandMark = GetBrandMark(companyName, branchName)

        html.AppendLine("<div class=""header"">")
        ' On A4 the brand block and subtitles sit in header-main, and the meta table is placed
        ' beside it by the flex header. The div opened here is closed just before that table.
        If layout = posSummaryLayout.A4 Then
            html.AppendLine("<div class=""header-main"">")
        End If
        html.AppendLine("<div class=""brand-row"">")
        html.AppendLine("<div class=""brand-mark"">" & HtmlEncode(brandMark) & "</div>")
        html.AppendLine("<div>")
        html.AppendLine("<div class=""brand-kicker"">POS REPORT</div>")
        ' The A4 stylesheet defines brand-name, while the thermal stylesheet has no brand-name
        ' rule, so the thermal layout reuses the subtitle style for the company name in the brand
        ' row.
        html.AppendLine("<div class=""" & If(layout = posSummaryLayout.A4, "brand-name", "subtitle") & """>" & HtmlEncode(companyName) & "</div>")
        html.AppendLine("</div>")
        html.AppendLine("</div>")
        html.AppendLine("<div class=""title"">" & HtmlEncode(labels.Title) & "</div>")
        html.AppendLine("<div class=""subtitle"">" & HtmlEncode(companyName) & "</div>")
        html.AppendLine("<div class=""subtitle"">" & HtmlEncode(labels.Branch) & ": " & HtmlEncode(branchName) & "</div>")
        html.AppendLine("<div class=""subtitle"">" & HtmlEncode(labels.DateRange) & ": " & HtmlEncode(dateRange) & "</div>")
        ' No culture is passed to this format, unlike FormatDate and the amount formatting, so the
        ' current culture applies to the time separator.
        html.AppendLine("<div class=""subtitle"">" & HtmlEncode(labels.PrintedAt) & ": " & HtmlEncode(model.PrintedAt.ToString("yyyy-MM-dd HH:mm:ss")) & "</div>")
        If layout = posSummaryLayout.A4 Then
            html.AppendLine("</div>")
            ' The A4 side table repeats the branch, date range and print time. It then adds the
            ' phone numbers and the city/country, whose two row captions are fixed English text in
            ' both languages.
            html.AppendLine("<table class=""meta"" style=""max-width:38%;"">")
            AppendMetaRow(html, labels.Branch, branchName)
            AppendMetaRow(html, labels.DateRange, dateRange)
            AppendMetaRow(html, labels.PrintedAt, model.PrintedAt.ToString("yyyy-MM-dd HH:mm:ss"))
            ' JoinNonEmpty skips blank phone numbers, so one number prints with no stray
            ' separators. If every number is blank, AppendMetaRow shows "-".
            AppendMetaRow(html, "Tel", JoinNonEmpty(" / ", model.Company.Tel, model.Company.Tel2, model.Company.Mobile))
            AppendMetaRow(html, "City", JoinNonEmpty(", ", model.Company.City, model.Company.Country))
            html.AppendLine("</table>")
        End If
        html.AppendLine("</div>")
    End Sub

    ''' <summary>
    ''' Shows the headline totals from model.Totals only, with no row data, as cards on A4 and as a
    ''' two-column label and amount table on thermal. Both branches list the same totals in the same
    ''' order.
    ''' </summary>
    Private Shared Sub AppendBusinessOverviewSection(html As StringBuilder,
                                                     model As PosSummaryReportModel,
                                                     labels As PosSummaryLabels,
                                                     layout As PosSummaryLayout)
        html.AppendLine("<div class=""section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.Totals) & "</div>")
        If layout = posSummaryLayout.A4 Then
            html.AppendLine("<div class=""band"">")
            AppendBandCard(html, labels.NetSales, model.Totals.NetSales)
            AppendBandCard(html, labels.CashMovementSummary, model.Totals.CashMovementAmount)
            AppendBandCard(html, labels.CashMovementCashCardTotal, model.Totals.CashMovementCashCardAmount)
            AppendBandCard(html, labels.CashMovementOtherTotal, model.Totals.CashMovementOtherAmount)
            AppendBandCard(html, labels.CreditCollections, model.Totals.CreditCollectionAmount)
            AppendBandCard(html, labels.InsuranceSummary, model.Totals.InsuranceAmount)
            AppendBandCard(html, labels.PromotionSummary, model.Totals.PromotionLineDiscount)
            ' The adjustment figure appears only when there are adjustment rows, which matches
            ' AppendAdjustmentSummarySection skipping its whole section when the list is empty.
            If model.AdjustmentSummaryRows.Count > 0 Then
                AppendBandCard(html, labels.AdjustmentSummary, model.Totals.AdjustmentNetImpact)
            End If
            AppendBandCard(html, labels.ExpenseSummary, model.Totals.ExpenseAmount)
            AppendBandCard(html, labels.CreditPendingSummary, model.Totals.CreditPendingAmount)
            html.AppendLine("</div>")
        Else
            ' On thermal each total becomes a label and amount row through AppendSummaryTotalRow,
            ' because the narrow page has no room for a card band.
            html.AppendLine("<table class=""data compact""><tbody>")
            AppendSummaryTotalRow(html, labels.NetSales, model.Totals.NetSales)
            AppendSummaryTotalRow(html, labels.CashMovementSummary, model.Totals.CashMovementAmount)
            AppendSummaryTotalRow(html, labels.CashMovementCashCardTotal, model.Totals.CashMovementCashCardAmount)
            AppendSummaryTotalRow(html, labels.CashMovementOtherTotal, model.Totals.CashMovementOtherAmount)
            AppendSummaryTotalRow(html, labels.CreditCollections, model.Totals.CreditCollectionAmount)
            AppendSummaryTotalRow(html, labels.InsuranceSummary, model.Totals.InsuranceAmount)
            AppendSummaryTotalRow(html, labels.PromotionSummary, model.Totals.PromotionLineDiscount)
            If model.AdjustmentSummaryRows.Count > 0 Then
                AppendSummaryTotalRow(html, labels.AdjustmentSummary, model.Totals.AdjustmentNetImpact)
            End If
            AppendSummaryTotalRow(html, labels.ExpenseSummary, model.Totals.ExpenseAmount)
            AppendSummaryTotalRow(html, labels.CreditPendingSummary, model.Totals.CreditPendingAmount)
            html.AppendLine("</tbody></table>")
        End If
        html.AppendLine("</div>")
    End Sub

    ''' <summary>
    ''' Writes one label and value card. The amount goes through FormatAmount, so cards show three
    ''' decimals like the table cells.
    ''' </summary>
    Private Shared Sub AppendBandCard(html As StringBuilder,
                                      labelText As String,
                                      value As Decimal)
        html.AppendLine("<div class=""band-card""><div class=""band-card-label"">" & HtmlEncode(labelText) & "</div><div class=""band-card-value"">" & HtmlEncode(FormatAmount(value)) & "</div></div>")
    End Sub

    ''' <summary>
    ''' Writes the totals for the selected period, then per-row daily tables on A4. The thermal
    ''' version stops after the totals list, and the section div is closed at the end or by the
    ''' early NoData return.
    ''' </summary>
    Private Shared Sub AppendSummarySection(html As StringBuilder,
                                            model As PosSummaryReportModel,
                                            labels As PosSummaryLabels,
                                            layout As PosSummaryLayout)
        ' The bill count in the note is summed from the rows rather than taken from model.Totals.
        ' An empty list gives 0.
        Dim billCount = model.SummaryRows.Sum(Function(row) row.BillCount)

        html.AppendLine("<div class=""section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.Summary) & "</div>")
        ' The note labels the number of summary rows as days covered. The whole note is built as
        ' one string before it is encoded.
        html.AppendLine("<div class=""section-note"">" & HtmlEncode(labels.DaysCovered & ": " & model.SummaryRows.Count.ToString() & " | " & labels.Bills & ": " & billCount.ToString()) & "</div>")

        ' The A4 totals are one wide row under thirteen headers. The thermal list below leaves out
        ' the cash in, cash out and total cost entries and adds a complimentary count row.
        If layout = posSummaryLayout.A4 Then
            html.AppendLine("<table class=""data"" style=""margin-bottom:12px;"">")
            html.AppendLine("<thead><tr>")
            AppendHeaderCell(html, labels.TotalSales)
            AppendHeaderCell(html, labels.CashSales)
            AppendHeaderCell(html, labels.OtherSales)
            AppendHeaderCell(html, labels.CreditCustomer)
            AppendHeaderCell(html, labels.CashIn)
            AppendHeaderCell(html, labels.CashOut)
            AppendHeaderCell(html, labels.SalesReturn)
            AppendHeaderCell(html, labels.SalesVoid)
            AppendHeaderCell(html, labels.Discount)
            AppendHeaderCell(html, labels.Complimentary)
            AppendHeaderCell(html, labels.Vat)
            AppendHeaderCell(html, labels.TotalCost)
            AppendHeaderCell(html, labels.NewGiftCard)
            html.AppendLine("</tr></thead><tbody>")
            html.AppendLine("<tr>")
            AppendNumCell(html, model.Totals.NetSales)
            AppendNumCell(html, model.Totals.CashSales)
            AppendNumCell(html, model.Totals.OtherSales)
            AppendNumCell(html, model.Totals.CreditCustomer)
            AppendNumCell(html, model.Totals.CashIn)
            AppendNumCell(html, model.Totals.CashOut)
            AppendNumCell(html, model.Totals.SalesReturn)
            AppendNumCell(html, model.Totals.SalesVoid)
            ' The single discount column combines the header discount and the line discount. For
            ' example, 10.5 and 2.25 print as 12.750. The second A4 daily table shows the two
            ' amounts separately.
            AppendNumCell(html, model.Totals.Discount + model.Totals.LineDiscount)
            AppendNumCell(html, model.Totals.ComplimentaryAmount)
            AppendNumCell(html, model.Totals.Vat)
            AppendNumCell(html, model.Totals.TotalCost)
            ' New and recharged gift card amounts are added into one figure here; the second daily
            ' table lists them in separate columns.
            AppendNumCell(html, model.Totals.NewGiftCard + model.Totals.RechargeGiftCard)
            html.AppendLine("</tr>")
            html.AppendLine("</tbody></table>")
        Else
            ' The margin is given in millimetres to match the thermal stylesheet units.
            html.AppendLine("<table class=""data compact"" style=""margin-bottom:1.4mm;"">")
            html.AppendLine("<tbody>")
            AppendSummaryTotalRow(html, labels.TotalSales, model.Totals.NetSales)
            AppendSummaryTotalRow(html, labels.CashSales, model.Totals.CashSales)
            AppendSummaryTotalRow(html, labels.OtherSales, model.Totals.OtherSales)
            AppendSummaryTotalRow(html, labels.CreditCustomer, model.Totals.CreditCustomer)
            AppendSummaryTotalRow(html, labels.SalesReturn, model.Totals.SalesReturn)
            AppendSummaryTotalRow(html, labels.SalesVoid, model.Totals.SalesVoid)
            AppendSummaryTotalRow(html, labels.Discount, model.Totals.Discount + model.Totals.LineDiscount)
            ' The complimentary count is an integer, so it uses the count row helper, which prints
            ' it without decimals.
            AppendSummaryTotalCountRow(html, labels.ComplimentaryCount, model.Totals.ComplimentaryCount)
            AppendSummaryTotalRow(html, labels.Complimentary, model.Totals.ComplimentaryAmount)
            AppendSummaryTotalRow(html, labels.Vat, model.Totals.Vat)
            AppendSummaryTotalRow(html, labels.NewGiftCard, model.Totals.NewGiftCard + model.Totals.RechargeGiftCard)
            html.AppendLine("</tbody></table>")
        End If

        ' The totals above are written even with no rows. The NoData message then adds the extra
        ' </div> that closes the section div before returning early.
        If model.SummaryRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        ' The daily tables are written only for non-thermal layouts and are placed side by side in
        ' the two-column split-grid.
        If layout <> posSummaryLayout.Thermal Then
            html.AppendLine("<div class=""split-grid"">")
            html.AppendLine("<table class=""data"">")
            html.AppendLine("<thead><tr>")
            AppendHeaderCell(html, labels.SalesDate)
            AppendHeaderCell(html, labels.StartTime)
            AppendHeaderCell(html, labels.EndTime)
            AppendHeaderCell(html, labels.GrossSales, True)
            AppendHeaderCell(html, labels.NetSales, True)
            AppendHeaderCell(html, labels.CashSales, True)
            AppendHeaderCell(html, labels.OtherSales, True)
            AppendHeaderCell(html, labels.Vat, True)
            html.AppendLine("</tr></thead><tbody>")
            For Each row In model.SummaryRows
                html.AppendLine("<tr>")
                AppendTextCell(html, FormatDate(row.SalesDate))
                AppendTextCell(html, row.StartTimeText)
                AppendTextCell(html, row.EndTimeText)
                AppendNumCell(html, row.GrossSales)
                AppendNumCell(html, row.NetSales)
                AppendNumCell(html, row.CashSales)
                AppendNumCell(html, row.OtherSales)
                AppendNumCell(html, row.Vat)
                html.AppendLine("</tr>")
            Next
            ' The closing row takes its figures from model.Totals rather than adding up the rows
            ' shown, so the row values and this total agree only if the model built them
            ' consistently. The two time columns are filled with "-".
            html.AppendLine("<tr>")
            AppendTextCell(html, labels.Totals)
            AppendTextCell(html, "")
            AppendTextCell(html, "")
            AppendNumCell(html, model.Totals.GrossSales)
            AppendNumCell(html, model.Totals.NetSales)
            AppendNumCell(html, model.Totals.CashSales)
            AppendNumCell(html, model.Totals.OtherSales)
            AppendNumCell(html, model.Totals.Vat)
            html.AppendLine("</tr>")
            html.AppendLine("</tbody></table>")

            ' The second table repeats the date so that each row can be matched with the first
            ' table, and lists the remaining per-row columns, including separate header and line
            ' discounts and gift card amounts.
            html.AppendLine("<table class=""data"">")
            html.AppendLine("<thead><tr>")
            AppendHeaderCell(html, labels.SalesDate)
            AppendHeaderCell(html, labels.CreditCustomer, True)
            AppendHeaderCell(html, labels.CashIn, True)
            AppendHeaderCell(html, labels.CashOut, True)
            AppendHeaderCell(html, labels.Discount, True)
            AppendHeaderCell(html, labels.LineDiscount, True)
            AppendHeaderCell(html, labels.ComplimentaryCount, True)
            AppendHeaderCell(html, labels.Complimentary, True)
            AppendHeaderCell(html, labels.SalesReturn, True)
            AppendHeaderCell(html, labels.SalesVoid, True)
            AppendHeaderCell(html, labels.Rounding, True)
            AppendHeaderCell(html, labels.TotalCost, True)
            AppendHeaderCell(html, labels.NewGiftCard, True)
            AppendHeaderCell(html, labels.RechargeGiftCard, True)
            html.AppendLine("</tr></thead><tbody>")
            For Each row In model.SummaryRows
                html.AppendLine("<tr>")
                AppendTextCell(html, FormatDate(row.SalesDate))
                AppendNumCell(html, row.CreditCustomer)
                AppendNumCell(html, row.CashIn)
                AppendNumCell(html, row.CashOut)
                AppendNumCell(html, row.Discount)
                AppendNumCell(html, row.LineDiscount)
                AppendCountCell(html, row.ComplimentaryCount)
                AppendNumCell(html, row.ComplimentaryAmount)
                AppendNumCell(html, row.SalesReturn)
                AppendNumCell(html, row.SalesVoid)
                AppendNumCell(html, row.Rounding)
                AppendNumCell(html, row.TotalCost)
                AppendNumCell(html, row.NewGiftCard)
                AppendNumCell(html, row.RechargeGiftCard)
                html.AppendLine("</tr>")
            Next
            html.AppendLine("<tr>")
            AppendTextCell(html, labels.Totals)
            AppendNumCell(html, model.Totals.CreditCustomer)
            AppendNumCell(html, model.Totals.CashIn)
            AppendNumCell(html, model.Totals.CashOut)
            AppendNumCell(html, model.Totals.Discount)
            AppendNumCell(html, model.Totals.LineDiscount)
            AppendCountCell(html, model.Totals.ComplimentaryCount)
            AppendNumCell(html, model.Totals.ComplimentaryAmount)
            AppendNumCell(html, model.Totals.SalesReturn)
            AppendNumCell(html, model.Totals.SalesVoid)
            AppendNumCell(html, model.Totals.Rounding)
            AppendNumCell(html, model.Totals.TotalCost)
            AppendNumCell(html, model.Totals.NewGiftCard)
            AppendNumCell(html, model.Totals.RechargeGiftCard)
            html.AppendLine("</tr>")
            html.AppendLine("</tbody></table>")
            html.AppendLine("</div>")
        End If

        html.AppendLine("</div>")
    End Sub

    ''' <summary>
    ''' Lists the adjustment types with amount, tax and net impact. The whole section is left out
    ''' when there are no adjustment rows, so no NoData message is ever shown for it.
    ''' </summary>
    Private Shared Sub AppendAdjustmentSummarySection(html As StringBuilder,
                                                      model As PosSummaryReportModel,
                                                      labels As PosSummaryLabels,
                                                      layout As PosSummaryLayout,
                                                      isArabic As Boolean)
        If model.AdjustmentSummaryRows.Count = 0 Then
            Return
        End If

        html.AppendLine("<div class=""section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.AdjustmentSummary) & "</div>")
        html.AppendLine("<div class=""section-note"">" & HtmlEncode(labels.Entries & ": " & model.AdjustmentSummaryRows.Count.ToString(CultureInfo.InvariantCulture)) & "</div>")
        html.AppendLine("<table class=""data compact"">")
        html.AppendLine("<thead><tr>")
        AppendHeaderCell(html, labels.AdjustmentType)
        ' The count column is dropped on thermal to save width. The header, the body rows and the
        ' totals row all check the same condition, so the column counts stay aligned.
        If layout <> posSummaryLayout.Thermal Then
            AppendHeaderCell(html, labels.AdjustmentCount, True)
        End If
        AppendHeaderCell(html, labels.Amount, True)
        AppendHeaderCell(html, labels.AdjustmentTax, True)
        AppendHeaderCell(html, labels.NetImpact, True)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.AdjustmentSummaryRows
            ' The name falls back step by step: the Arabic name when the report is Arabic and it
            ' is set, then the English name, then the raw type code, and finally the generic
            ' Adjustment caption. A cell is therefore never blank.
            Dim adjustmentName = If(isArabic AndAlso Not String.IsNullOrWhiteSpace(row.AdjustmentNameAr),
                                    row.AdjustmentNameAr,
                                    row.AdjustmentNameEn)
            If String.IsNullOrWhiteSpace(adjustmentName) Then
                adjustmentName = row.AdjustmentTypeCode
            End If
            If String.IsNullOrWhiteSpace(adjustmentName) Then
                adjustmentName = labels.AdjustmentType
            End If

            html.AppendLine("<tr>")
            AppendTextCell(html, adjustmentName)
            If layout <> posSummaryLayout.Thermal Then
                AppendCountCell(html, row.AdjustmentCount)
            End If
            AppendNumCell(html, row.Amount)
            AppendNumCell(html, row.TaxAmount)
            AppendNumCell(html, row.NetImpact)
            html.AppendLine("</tr>")
        Next
        ' The count total is summed from the rows, while the money totals come from model.Totals.
        html.AppendLine("<tr class=""grand-total"">")
        AppendTextCell(html, labels.Totals)
        If layout <> posSummaryLayout.Thermal Then
            AppendCountCell(html, model.AdjustmentSummaryRows.Sum(Function(row) row.AdjustmentCount))
        End If
        AppendNumCell(html, model.Totals.AdjustmentAmount)
        AppendNumCell(html, model.Totals.AdjustmentTaxAmount)
        AppendNumCell(html, model.Totals.AdjustmentNetImpact)
        html.AppendLine("</tr>")
        html.AppendLine("</tbody></table>")
        html.AppendLine("</div>")
    End Sub

    ''' <summary>
    ''' Lists each payment method with its rate and amount. The amount total is summed from the rows
    ''' themselves, so it always equals the visible rows.
    ''' </summary>
    Private Shared Sub AppendPaymentSummarySection(html As StringBuilder,
                                                   model As PosSummaryReportModel,
                                                   labels As PosSummaryLabels,
                                                   layout As PosSummaryLayout)
        html.AppendLine("<div class=""section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.PaymentSummary) & "</div>")
        ' The note count is the number of method rows and is formatted with the invariant culture.
        html.AppendLine("<div class=""section-note"">" & HtmlEncode(labels.Methods & ": " & model.PaymentSummaryRows.Count.ToString(CultureInfo.InvariantCulture)) & "</div>")
        If model.PaymentSummaryRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        ' Adds the compact class on thermal. The thermal stylesheet sets it to 13px; the A4
        ' stylesheet has no compact rule, so the class has no effect there.
        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """>")
        html.AppendLine("<thead><tr>")
        AppendHeaderCell(html, labels.MethodType)
        AppendHeaderCell(html, labels.MethodName)
        AppendHeaderCell(html, labels.Rate, True)
        AppendHeaderCell(html, labels.Amount, True)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.PaymentSummaryRows
            html.AppendLine("<tr>")
            AppendTextCell(html, row.MethodType)
            AppendTextCell(html, row.MethodName)
            AppendNumCell(html, row.Rate)
            AppendNumCell(html, row.Amount)
            html.AppendLine("</tr>")
        Next
        ' The method type, name and rate cells of the total row are written with empty strings,
        ' which AppendTextCell shows as "-".
        html.AppendLine("<tr class=""grand-total"">")
        AppendTextCell(html, labels.Totals)
        AppendTextCell(html, "")
        AppendTextCell(html, "")
        AppendNumCell(html, model.PaymentSummaryRows.Sum(Function(row) row.Amount))
        html.AppendLine("</tr>")
        html.AppendLine("</tbody></table>")
        html.AppendLine("</div>")
    End Sub

    ''' <summary>
    ''' Lists every payment entry with bill, method, given amount and paid amount. The
    ''' payment-details id can be targeted as an anchor, but no summary link in this builder points
    ''' to it.
    ''' </summary>
    Private Shared Sub AppendPaymentDetailSection(html As StringBuilder,
                                                  model As PosSummaryReportModel,
                                                  labels As PosSummaryLabels,
                                                  layout As PosSummaryLayout)
        html.AppendLine("<div id=""payment-details"" class=""section detail-section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.PaymentDetails) & "</div>")
        html.AppendLine("<div class=""section-note"">" & HtmlEncode(labels.Entries & ": " & model.PaymentDetailRows.Count.ToString(CultureInfo.InvariantCulture)) & "</div>")
        If model.PaymentDetailRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """><thead><tr>")
        AppendHeaderCell(html, labels.SalesDate)
        AppendHeaderCell(html, labels.BillNo)
        AppendHeaderCell(html, labels.MethodName)
        AppendHeaderCell(html, labels.PayType)
        AppendHeaderCell(html, labels.PaymentGiven, True)
        AppendHeaderCell(html, labels.Amount, True)
        AppendHeaderCell(html, labels.CardNo)
        AppendHeaderCell(html, labels.UserName)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.PaymentDetailRows
            html.AppendLine("<tr>")
            AppendTextCell(html, FormatDate(row.SalesDate))
            ' The bill number is converted with the invariant culture and written as a text cell,
            ' so it does not get the three-decimal format used for amounts.
            AppendTextCell(html, row.BillNo.ToString(CultureInfo.InvariantCulture))
            AppendTextCell(html, row.MethodName)
            AppendTextCell(html, row.PayType)
            AppendNumCell(html, row.PaymentGiven)
            AppendNumCell(html, row.PayAmount)
            AppendTextCell(html, row.CardNo)
            AppendTextCell(html, row.UserName)
            html.AppendLine("</tr>")
        Next
        html.AppendLine("</tbody></table></div>")
    End Sub

    ''' <summary>
    ''' Groups the cash movement rows into a cash-and-cards group and an other group. Each group
    ''' gets subtotal rows, and a grand total is added at the end, all computed here from the rows.
    ''' </summary>
    Private Shared Sub AppendCashMovementSummarySection(html As StringBuilder,
                                                        model As PosSummaryReportModel,
                                                        labels As PosSummaryLabels,
                                                        layout As PosSummaryLayout)
        ' The grand totals are summed over every row before any grouping, so they equal the sum of
        ' the group subtotals.
        Dim totalAmount = model.CashMovementSummaryRows.Sum(Function(row) row.Amount)
        Dim totalCount = model.CashMovementSummaryRows.Sum(Function(row) row.TransactionCount)

        html.AppendLine("<div class=""section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.CashMovementSummary) & "</div>")
        ' The note shows the summed transaction count, not the number of rows. For example, two
        ' rows with 3 and 5 transactions show 8.
        html.AppendLine("<div class=""section-note"">" & HtmlEncode(labels.Entries & ": " & totalCount.ToString(CultureInfo.InvariantCulture)) & "</div>")
        If model.CashMovementSummaryRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """>")
        html.AppendLine("<thead><tr>")
        AppendHeaderCell(html, labels.MovementGroup)
        AppendHeaderCell(html, labels.MethodName)
        AppendHeaderCell(html, labels.TransactionCount, True)
        AppendHeaderCell(html, labels.Amount, True)
        AppendHeaderCell(html, labels.Details)
        html.AppendLine("</tr></thead><tbody>")

        ' CASH, CARD and CASHCARD in any case or padding all map to the key CashCard, and every
        ' other value maps to Other. The keys are then ordered 1 then 2, so the cash-and-cards
        ' group always comes first.
        Dim groupedRows = model.CashMovementSummaryRows.
            GroupBy(Function(row) GetMovementSummaryGroupKey(row.MovementGroup)).
            OrderBy(Function(rowGroup) GetMovementSummaryGroupOrder(rowGroup.Key))

        For Each rowGroup In groupedRows
            ' The label comes from the collapsed key. "CashCard" upper-cases to CASHCARD and
            ' becomes the cash and cards caption, and "Other" becomes the other caption. Rows
            ' stored as CASH or CARD are therefore shown under the combined caption here.
            Dim groupLabel = GetMovementGroupLabel(rowGroup.Key, labels)
            Dim groupAmount = rowGroup.Sum(Function(row) row.Amount)
            Dim groupCount = rowGroup.Sum(Function(row) row.TransactionCount)

            ' Rows within a group are ordered by method name with the default string comparer, so
            ' the order does not depend on how the model listed them.
            For Each mov In rowGroup.OrderBy(Function(item) item.MethodName)
                html.AppendLine("<tr>")
                AppendTextCell(html, groupLabel)
                AppendTextCell(html, mov.MethodName)
                AppendCountCell(html, mov.TransactionCount)
                AppendNumCell(html, mov.Amount)
                ' Every row links to the cash movement detail anchor. The link is written even
                ' when that detail section is switched off.
                AppendLinkCell(html, "#cash-movement-details", labels.Details)
                html.AppendLine("</tr>")
            Next

            ' The group total row puts the group caption in the first cell after the totals
            ' caption. Its empty method and link cells show "-".
            html.AppendLine("<tr class=""group-total"">")
            AppendTextCell(html, labels.Totals & " - " & groupLabel)
            AppendTextCell(html, "")
            AppendCountCell(html, groupCount)
            AppendNumCell(html, groupAmount)
            AppendTextCell(html, "")
            html.AppendLine("</tr>")
        Next

        html.AppendLine("<tr class=""grand-total"">")
        AppendTextCell(html, labels.Totals)
        AppendTextCell(html, "")
        AppendCountCell(html, totalCount)
        AppendNumCell(html, totalAmount)
        AppendTextCell(html, "")
        html.AppendLine("</tr>")
        html.AppendLine("</tbody></table>")
        html.AppendLine("</div>")
    End Sub

    ''' <summary>
    ''' Lists collected amounts per customer, with a link to the collection details. The total
    ''' amount comes from model.Totals, and the receipt count total is left blank.
    ''' </summary>
    Private Shared Sub AppendCreditCollectionSummarySection(html As StringBuilder,
                                                            model As PosSummaryReportModel,
                                                            labels As PosSummaryLabels,
                                                            layout As PosSummaryLayout)
        html.AppendLine("<div class=""section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.CreditCollections) & "</div>")
        html.AppendLine("<div class=""section-note"">" & HtmlEncode(labels.Entries & ": " & model.CreditCollectionSummaryRows.Count.ToString()) & "</div>")
        If model.CreditCollectionSummaryRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """>")
        html.AppendLine("<thead><tr>")
        AppendHeaderCell(html, labels.Customer)
        AppendHeaderCell(html, labels.DocumentCount, True)
        AppendHeaderCell(html, labels.CollectedAmount, True)
        AppendHeaderCell(html, labels.Details)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.CreditCollectionSummaryRows
            html.AppendLine("<tr>")
            ' The customer cell joins the code and the name, skipping whichever is blank. For
            ' example, code C1 with a blank name shows only C1.
            AppendTextCell(html, JoinNonEmpty(" - ", row.CustomerCode, row.CustomerName))
            ' The receipt count goes through AppendNumCell, so it prints with three decimals like
            ' an amount. For example, 4 prints as 4.000.
            AppendNumCell(html, row.ReceiptCount)
            AppendNumCell(html, row.CollectedAmount)
            AppendLinkCell(html, "#credit-collection-details", labels.Details)
            html.AppendLine("</tr>")
        Next
        html.AppendLine("<tr>")
        AppendTextCell(html, labels.Totals)
        AppendTextCell(html, "")
        AppendNumCell(html, model.Totals.CreditCollectionAmount)
        AppendTextCell(html, "")
        html.AppendLine("</tr>")
        html.AppendLine("</tbody></table>")
        html.AppendLine("</div>")
    End Sub

    ''' <summary>
    ''' Lists insurance claims by company and claim status. The credit, paid and balance totals come
    ''' from model.Totals.
    ''' </summary>
    Private Shared Sub AppendInsuranceSummarySection(html As StringBuilder,
                                                     model As PosSummaryReportModel,
                                                     labels As PosSummaryLabels,
                                                     layout As PosSummaryLayout)
        html.AppendLine("<div class=""section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.InsuranceSummary) & "</div>")
        html.AppendLine("<div class=""section-note"">" & HtmlEncode(labels.Entries & ": " & model.InsuranceSummaryRows.Count.ToString()) & "</div>")
        If model.InsuranceSummaryRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """>")
        html.AppendLine("<thead><tr>")
        AppendHeaderCell(html, labels.InsuranceCompany)
        AppendHeaderCell(html, labels.ClaimStatus)
        AppendHeaderCell(html, labels.DocumentCount, True)
        AppendHeaderCell(html, labels.CreditAmount, True)
        AppendHeaderCell(html, labels.PaidAmount, True)
        AppendHeaderCell(html, labels.BalanceAmount, True)
        AppendHeaderCell(html, labels.Details)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.InsuranceSummaryRows
            html.AppendLine("<tr>")
            AppendTextCell(html, row.InsuranceCompanyName)
            AppendTextCell(html, row.ClaimStatus)
            AppendNumCell(html, row.ClaimCount)
            AppendNumCell(html, row.InsuranceAmount)
            AppendNumCell(html, row.PaidAmount)
            AppendNumCell(html, row.BalanceAmount)
            AppendLinkCell(html, "#insurance-details", labels.Details)
            html.AppendLine("</tr>")
        Next
        ' The total row leaves the status and claim count columns blank; the three money columns
        ' follow in header order.
        html.AppendLine("<tr>")
        AppendTextCell(html, labels.Totals)
        AppendTextCell(html, "")
        AppendTextCell(html, "")
        AppendNumCell(html, model.Totals.InsuranceAmount)
        AppendNumCell(html, model.Totals.InsurancePaidAmount)
        AppendNumCell(html, model.Totals.InsuranceBalanceAmount)
        AppendTextCell(html, "")
        html.AppendLine("</tr>")
        html.AppendLine("</tbody></table>")
        html.AppendLine("</div>")
    End Sub

    ''' <summary>
    ''' Lists promotions with their bill counts, net quantity, line discount and promoted net sales.
    ''' Only the last two money columns are totalled, from model.Totals.
    ''' </summary>
    Private Shared Sub AppendPromotionSummarySection(html As StringBuilder,
                                                     model As PosSummaryReportModel,
                                                     labels As PosSummaryLabels,
                                                     layout As PosSummaryLayout)
        html.AppendLine("<div class=""section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.PromotionSummary) & "</div>")
        html.AppendLine("<div class=""section-note"">" & HtmlEncode(labels.Entries & ": " & model.PromotionSummaryRows.Count.ToString()) & "</div>")
        If model.PromotionSummaryRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """>")
        html.AppendLine("<thead><tr>")
        AppendHeaderCell(html, labels.PromotionName)
        AppendHeaderCell(html, labels.PromotionMode)
        AppendHeaderCell(html, labels.Bills, True)
        AppendHeaderCell(html, labels.NetQty, True)
        AppendHeaderCell(html, labels.LineDiscount, True)
        AppendHeaderCell(html, labels.PromotedNetSales, True)
        AppendHeaderCell(html, labels.Details)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.PromotionSummaryRows
            html.AppendLine("<tr>")
            AppendTextCell(html, row.PromotionName)
            AppendTextCell(html, row.PromotionMode)
            AppendNumCell(html, row.BillCount)
            AppendNumCell(html, row.NetQty)
            AppendNumCell(html, row.LineDiscount)
            AppendNumCell(html, row.PromotedNetSales)
            AppendLinkCell(html, "#promotion-details", labels.Details)
            html.AppendLine("</tr>")
        Next
        ' The name, mode, bill count and net quantity columns are left blank in the total row, so
        ' four text cells come before the two amounts.
        html.AppendLine("<tr>")
        AppendTextCell(html, labels.Totals)
        AppendTextCell(html, "")
        AppendTextCell(html, "")
        AppendTextCell(html, "")
        AppendNumCell(html, model.Totals.PromotionLineDiscount)
        AppendNumCell(html, model.Totals.PromotionNetSales)
        AppendTextCell(html, "")
        html.AppendLine("</tr>")
        html.AppendLine("</tbody></table>")
        html.AppendLine("</div>")
    End Sub

    ''' <summary>
    ''' Lists expenses by name with net, VAT and total amounts. The total row fills only the VAT and
    ''' total columns.
    ''' </summary>
    Private Shared Sub AppendExpenseSummarySection(html As StringBuilder,
                                                   model As PosSummaryReportModel,
                                                   labels As PosSummaryLabels,
                                                   layout As PosSummaryLayout)
        html.AppendLine("<div class=""section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.ExpenseSummary) & "</div>")
        html.AppendLine("<div class=""section-note"">" & HtmlEncode(labels.Entries & ": " & model.ExpenseSummaryRows.Count.ToString()) & "</div>")
        If model.ExpenseSummaryRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """>")
        html.AppendLine("<thead><tr>")
        AppendHeaderCell(html, labels.ExpenseName)
        AppendHeaderCell(html, labels.DocumentCount, True)
        AppendHeaderCell(html, labels.NetAmount, True)
        AppendHeaderCell(html, labels.VatAmount, True)
        AppendHeaderCell(html, labels.TotalAmount, True)
        AppendHeaderCell(html, labels.Details)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.ExpenseSummaryRows
            html.AppendLine("<tr>")
            AppendTextCell(html, row.ExpenseName)
            AppendNumCell(html, row.DocumentCount)
            AppendNumCell(html, row.NetAmount)
            AppendNumCell(html, row.VatAmount)
            AppendNumCell(html, row.TotalAmount)
            AppendLinkCell(html, "#expense-details", labels.Details)
            html.AppendLine("</tr>")
        Next
        ' The net amount column stays blank. model.Totals.ExpenseVat goes under VAT and
        ' model.Totals.ExpenseAmount under total amount, so the cell order must follow the headers
        ' above.
        html.AppendLine("<tr>")
        AppendTextCell(html, labels.Totals)
        AppendTextCell(html, "")
        AppendTextCell(html, "")
        AppendNumCell(html, model.Totals.ExpenseVat)
        AppendNumCell(html, model.Totals.ExpenseAmount)
        AppendTextCell(html, "")
        html.AppendLine("</tr>")
        html.AppendLine("</tbody></table>")
        html.AppendLine("</div>")
    End Sub

    ''' <summary>
    ''' Lists outstanding customer credit with credit, collected and pending amounts. The total row
    ''' fills only the collected and pending columns, from model.Totals.
    ''' </summary>
    Private Shared Sub AppendCreditPendingSummarySection(html As StringBuilder,
                                                         model As PosSummaryReportModel,
                                                         labels As PosSummaryLabels,
                                                         layout As PosSummaryLayout)
        html.AppendLine("<div class=""section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.CreditPendingSummary) & "</div>")
        html.AppendLine("<div class=""section-note"">" & HtmlEncode(labels.Entries & ": " & model.CreditPendingSummaryRows.Count.ToString()) & "</div>")
        If model.CreditPendingSummaryRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """>")
        html.AppendLine("<thead><tr>")
        AppendHeaderCell(html, labels.Customer)
        AppendHeaderCell(html, labels.Bills, True)
        AppendHeaderCell(html, labels.CreditAmount, True)
        AppendHeaderCell(html, labels.CollectedAmount, True)
        AppendHeaderCell(html, labels.PendingAmount, True)
        AppendHeaderCell(html, labels.Details)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.CreditPendingSummaryRows
            html.AppendLine("<tr>")
            AppendTextCell(html, JoinNonEmpty(" - ", row.CustomerCode, row.CustomerName))
            AppendNumCell(html, row.BillCount)
            AppendNumCell(html, row.CreditAmount)
            AppendNumCell(html, row.CollectedAmount)
            AppendNumCell(html, row.PendingAmount)
            AppendLinkCell(html, "#credit-pending-details", labels.Details)
            html.AppendLine("</tr>")
        Next
        ' The bill count and credit amount columns stay blank; the collected and pending totals
        ' fill the next two columns.
        html.AppendLine("<tr>")
        AppendTextCell(html, labels.Totals)
        AppendTextCell(html, "")
        AppendTextCell(html, "")
        AppendNumCell(html, model.Totals.CreditCollectedAmount)
        AppendNumCell(html, model.Totals.CreditPendingAmount)
        AppendTextCell(html, "")
        html.AppendLine("</tr>")
        html.AppendLine("</tbody></table>")
        html.AppendLine("</div>")
    End Sub

    ''' <summary>
    ''' Lists the net quantity and net sales per item. Both totals are summed here from the rows
    ''' rather than read from model.Totals.
    ''' </summary>
    Private Shared Sub AppendItemSummarySection(html As StringBuilder,
                                                model As PosSummaryReportModel,
                                                labels As PosSummaryLabels,
                                                layout As PosSummaryLayout)
        ' The sums are taken before the empty check, so with no rows they are simply 0 and are not
        ' written.
        Dim totalQty = model.ItemSummaryRows.Sum(Function(row) row.NetQty)
        Dim totalSales = model.ItemSummaryRows.Sum(Function(row) row.NetSales)

        html.AppendLine("<div class=""section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.ItemSummary) & "</div>")
        html.AppendLine("<div class=""section-note"">" & HtmlEncode(labels.Items & ": " & model.ItemSummaryRows.Count.ToString()) & "</div>")
        If model.ItemSummaryRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """>")
        html.AppendLine("<thead><tr>")
        AppendHeaderCell(html, labels.ItemName)
        AppendHeaderCell(html, labels.NetQty, True)
        AppendHeaderCell(html, labels.NetSales, True)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.ItemSummaryRows
            html.AppendLine("<tr>")
            AppendTextCell(html, row.ItemName)
            AppendNumCell(html, row.NetQty)
            AppendNumCell(html, row.NetSales)
            html.AppendLine("</tr>")
        Next
        html.AppendLine("<tr>")
        AppendTextCell(html, labels.Totals)
        AppendNumCell(html, totalQty)
        AppendNumCell(html, totalSales)
        html.AppendLine("</tr>")
        html.AppendLine("</tbody></table>")
        html.AppendLine("</div>")
    End Sub

    ''' <summary>
    ''' Same structure as the item summary, one row per group with totals summed from the rows.
    ''' </summary>
    Private Shared Sub AppendGroupSummarySection(html As StringBuilder,
                                                 model As PosSummaryReportModel,
                                                 labels As PosSummaryLabels,
                                                 layout As PosSummaryLayout)
        Dim totalQty = model.GroupSummaryRows.Sum(Function(row) row.NetQty)
        Dim totalSales = model.GroupSummaryRows.Sum(Function(row) row.NetSales)

        html.AppendLine("<div class=""section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.GroupSummary) & "</div>")
        html.AppendLine("<div class=""section-note"">" & HtmlEncode(labels.Groups & ": " & model.GroupSummaryRows.Count.ToString()) & "</div>")
        If model.GroupSummaryRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """>")
        html.AppendLine("<thead><tr>")
        AppendHeaderCell(html, labels.GroupName)
        AppendHeaderCell(html, labels.NetQty, True)
        AppendHeaderCell(html, labels.NetSales, True)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.GroupSummaryRows
            html.AppendLine("<tr>")
            AppendTextCell(html, row.GroupName)
            AppendNumCell(html, row.NetQty)
            AppendNumCell(html, row.NetSales)
            html.AppendLine("</tr>")
        Next
        html.AppendLine("<tr>")
        AppendTextCell(html, labels.Totals)
        AppendNumCell(html, totalQty)
        AppendNumCell(html, totalSales)
        html.AppendLine("</tr>")
        html.AppendLine("</tbody></table>")
        html.AppendLine("</div>")
    End Sub

    ''' <summary>
    ''' Lists every sales bill. Unlike the summary sections, the detail sections write no count
    ''' note, only a title and the table or the NoData message.
    ''' </summary>
    Private Shared Sub AppendSalesDetailSection(html As StringBuilder,
                                                model As PosSummaryReportModel,
                                                labels As PosSummaryLabels,
                                                layout As PosSummaryLayout)
        ' The sales-details id is defined, but no summary link in this builder points to it.
        html.AppendLine("<div id=""sales-details"" class=""section detail-section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.SalesDetails) & "</div>")
        If model.SalesDetailRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """><thead><tr>")
        AppendHeaderCell(html, labels.SalesDate)
        AppendHeaderCell(html, labels.BillNo)
        AppendHeaderCell(html, labels.Customer)
        AppendHeaderCell(html, labels.UserName)
        AppendHeaderCell(html, labels.NetSales, True)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.SalesDetailRows
            html.AppendLine("<tr>")
            AppendTextCell(html, FormatDate(row.SalesDate))
            AppendTextCell(html, row.BillNo.ToString(CultureInfo.InvariantCulture))
            AppendTextCell(html, row.CustomerName)
            AppendTextCell(html, row.UserName)
            AppendNumCell(html, row.NetSales)
            html.AppendLine("</tr>")
        Next
        html.AppendLine("</tbody></table></div>")
    End Sub

    ''' <summary>
    ''' Lists individual cash movements, each with its source, document, description, group, method
    ''' and amount.
    ''' </summary>
    Private Shared Sub AppendCashMovementDetailSection(html As StringBuilder,
                                                       model As PosSummaryReportModel,
                                                       labels As PosSummaryLabels,
                                                       layout As PosSummaryLayout)
        html.AppendLine("<div id=""cash-movement-details"" class=""section detail-section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.CashMovementDetails) & "</div>")
        If model.CashMovementDetailRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """><thead><tr>")
        AppendHeaderCell(html, labels.SalesDate)
        AppendHeaderCell(html, labels.SourceType)
        AppendHeaderCell(html, labels.DocumentRef)
        AppendHeaderCell(html, labels.Description)
        AppendHeaderCell(html, labels.MovementGroup)
        AppendHeaderCell(html, labels.MethodName)
        AppendHeaderCell(html, labels.Amount, True)
        AppendHeaderCell(html, labels.UserName)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.CashMovementDetailRows
            html.AppendLine("<tr>")
            AppendTextCell(html, FormatDate(row.SalesDate))
            AppendTextCell(html, row.SourceType)
            AppendTextCell(html, row.DocumentNo)
            AppendTextCell(html, row.Description)
            ' Here the raw movement group is labelled on its own, so CASH, CARD and CASHCARD show
            ' three different captions, whereas the summary merges them into one group.
            AppendTextCell(html, GetMovementGroupLabel(row.MovementGroup, labels))
            AppendTextCell(html, row.MethodName)
            AppendNumCell(html, row.Amount)
            AppendTextCell(html, row.UserName)
            html.AppendLine("</tr>")
        Next
        html.AppendLine("</tbody></table></div>")
    End Sub

    ''' <summary>
    ''' Lists each collection receipt with its receipt and bill numbers. Both numbers are converted
    ''' with the invariant culture and written as text.
    ''' </summary>
    Private Shared Sub AppendCreditCollectionDetailSection(html As StringBuilder,
                                                           model As PosSummaryReportModel,
                                                           labels As PosSummaryLabels,
                                                           layout As PosSummaryLayout)
        html.AppendLine("<div id=""credit-collection-details"" class=""section detail-section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.CreditCollectionDetails) & "</div>")
        If model.CreditCollectionDetailRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """><thead><tr>")
        AppendHeaderCell(html, labels.SalesDate)
        AppendHeaderCell(html, labels.ReceiptNo)
        AppendHeaderCell(html, labels.BillNo)
        AppendHeaderCell(html, labels.Customer)
        AppendHeaderCell(html, labels.CollectedAmount, True)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.CreditCollectionDetailRows
            html.AppendLine("<tr>")
            AppendTextCell(html, FormatDate(row.SalesDate))
            AppendTextCell(html, row.ReceiptNo.ToString(CultureInfo.InvariantCulture))
            AppendTextCell(html, row.BillNo.ToString(CultureInfo.InvariantCulture))
            AppendTextCell(html, JoinNonEmpty(" - ", row.CustomerCode, row.CustomerName))
            AppendNumCell(html, row.CollectedAmount)
            html.AppendLine("</tr>")
        Next
        html.AppendLine("</tbody></table></div>")
    End Sub

    ''' <summary>
    ''' Lists each insurance claim. The first column, headed with the sales date caption, shows the
    ''' invoice date from the row.
    ''' </summary>
    Private Shared Sub AppendInsuranceDetailSection(html As StringBuilder,
                                                    model As PosSummaryReportModel,
                                                    labels As PosSummaryLabels,
                                                    layout As PosSummaryLayout)
        html.AppendLine("<div id=""insurance-details"" class=""section detail-section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.InsuranceDetails) & "</div>")
        If model.InsuranceDetailRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """><thead><tr>")
        AppendHeaderCell(html, labels.SalesDate)
        AppendHeaderCell(html, labels.BillNo)
        AppendHeaderCell(html, labels.InsuranceCompany)
        AppendHeaderCell(html, labels.ClaimStatus)
        AppendHeaderCell(html, labels.CreditAmount, True)
        AppendHeaderCell(html, labels.PaidAmount, True)
        AppendHeaderCell(html, labels.BalanceAmount, True)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.InsuranceDetailRows
            html.AppendLine("<tr>")
            AppendTextCell(html, FormatDate(row.InvoiceDate))
            AppendTextCell(html, row.BillNo.ToString(CultureInfo.InvariantCulture))
            AppendTextCell(html, row.InsuranceCompanyName)
            AppendTextCell(html, row.ClaimStatus)
            AppendNumCell(html, row.InsuranceAmount)
            AppendNumCell(html, row.PaidAmount)
            AppendNumCell(html, row.BalanceAmount)
            html.AppendLine("</tr>")
        Next
        html.AppendLine("</tbody></table></div>")
    End Sub

    ''' <summary>
    ''' Lists the promoted item lines with quantity, line discount and net sales. Rows are written
    ''' in the order the model supplies them.
    ''' </summary>
    Private Shared Sub AppendPromotionDetailSection(html As StringBuilder,
                                                     model As PosSummaryReportModel,
                                                     labels As PosSummaryLabels,
                                                     layout As PosSummaryLayout)
        html.AppendLine("<div id=""promotion-details"" class=""section detail-section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.PromotionDetails) & "</div>")
        If model.PromotionDetailRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """><thead><tr>")
        AppendHeaderCell(html, labels.SalesDate)
        AppendHeaderCell(html, labels.BillNo)
        AppendHeaderCell(html, labels.PromotionName)
        AppendHeaderCell(html, labels.ItemName)
        AppendHeaderCell(html, labels.NetQty, True)
        AppendHeaderCell(html, labels.LineDiscount, True)
        AppendHeaderCell(html, labels.NetSales, True)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.PromotionDetailRows
            html.AppendLine("<tr>")
            AppendTextCell(html, FormatDate(row.SalesDate))
            AppendTextCell(html, row.BillNo.ToString(CultureInfo.InvariantCulture))
            AppendTextCell(html, row.PromotionName)
            AppendTextCell(html, row.ItemName)
            AppendNumCell(html, row.NetQty)
            AppendNumCell(html, row.LineDiscount)
            AppendNumCell(html, row.NetSales)
            html.AppendLine("</tr>")
        Next
        html.AppendLine("</tbody></table></div>")
    End Sub

    ''' <summary>
    ''' Lists expense documents. The first column uses the document date and the document date
    ''' caption rather than the sales date.
    ''' </summary>
    Private Shared Sub AppendExpenseDetailSection(html As StringBuilder,
                                                  model As PosSummaryReportModel,
                                                  labels As PosSummaryLabels,
                                                  layout As PosSummaryLayout)
        html.AppendLine("<div id=""expense-details"" class=""section detail-section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.ExpenseDetails) & "</div>")
        If model.ExpenseDetailRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """><thead><tr>")
        AppendHeaderCell(html, labels.DocumentDate)
        AppendHeaderCell(html, labels.DocumentRef)
        AppendHeaderCell(html, labels.ExpenseName)
        AppendHeaderCell(html, labels.Description)
        AppendHeaderCell(html, labels.TotalAmount, True)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.ExpenseDetailRows
            html.AppendLine("<tr>")
            AppendTextCell(html, FormatDate(row.DocumentDate))
            AppendTextCell(html, row.DocumentRef)
            AppendTextCell(html, row.ExpenseName)
            AppendTextCell(html, row.Description)
            AppendNumCell(html, row.TotalAmount)
            html.AppendLine("</tr>")
        Next
        html.AppendLine("</tbody></table></div>")
    End Sub

    ''' <summary>
    ''' Lists the credit bills with their credit, collected and pending amounts. The customer cell
    ''' uses the same code and name joining as the summary.
    ''' </summary>
    Private Shared Sub AppendCreditPendingDetailSection(html As StringBuilder,
                                                         model As PosSummaryReportModel,
                                                         labels As PosSummaryLabels,
                                                         layout As PosSummaryLayout)
        html.AppendLine("<div id=""credit-pending-details"" class=""section detail-section"">")
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(labels.CreditPendingDetails) & "</div>")
        If model.CreditPendingDetailRows.Count = 0 Then
            html.AppendLine("<div>" & HtmlEncode(labels.NoData) & "</div></div>")
            Return
        End If

        html.AppendLine("<table class=""data" & If(layout = posSummaryLayout.Thermal, " compact", "") & """><thead><tr>")
        AppendHeaderCell(html, labels.SalesDate)
        AppendHeaderCell(html, labels.BillNo)
        AppendHeaderCell(html, labels.Customer)
        AppendHeaderCell(html, labels.CreditAmount, True)
        AppendHeaderCell(html, labels.CollectedAmount, True)
        AppendHeaderCell(html, labels.PendingAmount, True)
        html.AppendLine("</tr></thead><tbody>")
        For Each row In model.CreditPendingDetailRows
            html.AppendLine("<tr>")
            AppendTextCell(html, FormatDate(row.SalesDate))
            AppendTextCell(html, row.BillNo.ToString(CultureInfo.InvariantCulture))
            AppendTextCell(html, JoinNonEmpty(" - ", row.CustomerCode, row.CustomerName))
            AppendNumCell(html, row.CreditAmount)
            AppendNumCell(html, row.CollectedAmount)
            AppendNumCell(html, row.PendingAmount)
            html.AppendLine("</tr>")
        Next
        html.AppendLine("</tbody></table></div>")
    End Sub

    ''' <summary>
    ''' A blank value prints as "-", so a missing phone number or city still gives a visible row.
    ''' </summary>
    Private Shared Sub AppendMetaRow(html As StringBuilder, labelText As String, value As String)
        html.AppendLine("<tr><td><strong>" & HtmlEncode(labelText) & "</strong></td><td>" & HtmlEncode(If(String.IsNullOrWhiteSpace(value), "-", value)) & "</td></tr>")
    End Sub

    ''' <summary>
    ''' Used by the thermal layout for label and amount pairs. The txt and num classes give the same
    ''' alignment and RTL handling as the table cells.
    ''' </summary>
    Private Shared Sub AppendSummaryTotalRow(html As StringBuilder, labelText As String, value As Decimal)
        html.AppendLine("<tr><td class=""txt"">" & HtmlEncode(labelText) & "</td><td class=""num"">" & HtmlEncode(FormatAmount(value)) & "</td></tr>")
    End Sub

    ''' <summary>
    ''' The integer is written with the invariant culture, with no decimal places.
    ''' </summary>
    Private Shared Sub AppendSummaryTotalCountRow(html As StringBuilder, labelText As String, value As Integer)
        html.AppendLine("<tr><td class=""txt"">" & HtmlEncode(labelText) & "</td><td class=""num"">" & HtmlEncode(value.ToString(CultureInfo.InvariantCulture)) & "</td></tr>")
    End Sub

    ''' <summary>
    ''' The numeric flag only changes the class to num, which right-aligns the header over its
    ''' number column and keeps it out of the RTL header override.
    ''' </summary>
    Private Shared Sub AppendHeaderCell(html As StringBuilder, textValue As String, Optional numeric As Boolean = False)
        html.AppendLine("<th class=""" & If(numeric, "num", "txt") & """>" & HtmlEncode(textValue) & "</th>")
    End Sub

    ''' <summary>
    ''' Null, empty or whitespace text prints as "-", so every row keeps its column count and no
    ''' cell collapses.
    ''' </summary>
    Private Shared Sub AppendTextCell(html As StringBuilder, textValue As String)
        html.AppendLine("<td class=""txt"">" & HtmlEncode(If(String.IsNullOrWhiteSpace(textValue), "-", textValue)) & "</td>")
    End Sub

    ''' <summary>
    ''' Both the href and the text are encoded. The callers pass fixed fragment anchors that match
    ''' the detail section ids.
    ''' </summary>
    Private Shared Sub AppendLinkCell(html As StringBuilder, hrefValue As String, textValue As String)
        html.AppendLine("<td class=""txt""><a class=""detail-link"" href=""" & HtmlEncode(hrefValue) & """>" & HtmlEncode(textValue) & "</a></td>")
    End Sub

    ''' <summary>
    ''' Every money cell goes through FormatAmount, so the widths and decimals of amounts match
    ''' across tables.
    ''' </summary>
    Private Shared Sub AppendNumCell(html As StringBuilder, value As Decimal)
        html.AppendLine("<td class=""num"">" & HtmlEncode(FormatAmount(value)) & "</td>")
    End Sub

    ''' <summary>
    ''' Counts are written as whole numbers in a num cell, without the three decimals used for
    ''' amounts.
    ''' </summary>
    Private Shared Sub AppendCountCell(html As StringBuilder, value As Integer)
        html.AppendLine("<td class=""num"">" & HtmlEncode(value.ToString(CultureInfo.InvariantCulture)) & "</td>")
    End Sub

    ''' <summary>
    ''' Always three decimals, with a dot and no grouping separator, whatever the language. For
    ''' example, 1234.5 gives 1234.500 and 12.3456 gives 12.346.
    ''' </summary>
    Private Shared Function FormatAmount(value As Decimal) As String
        Return value.ToString("0.000", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Reads the shift-end report settings only to get the thermal width. Any exception, whether in
    ''' reading the parameter or in parsing it, returns a new default options object, so a bad
    ''' setting never stops the report from being built.
    ''' </summary>
    Private Shared Function LoadShiftEndThermalSettings() As PrintShift.ShiftReportSectionOptions
        Try
            ' The stored parameter value and PrintShift's default settings JSON are both given to
            ' mycon.IsNull. The result is converted to a string and passed to
            ' CreateShiftReportSectionOptions.
            Dim rawSettings = Convert.ToString(mycon.IsNull(Code.get_system_parameter_value("shiftendreportsections"),
                                                            PrintShift.GetDefaultShiftReportSettingsJson()))
            Return PrintShift.CreateShiftReportSectionOptions(rawSettings)
        Catch ex As Exception
            Return New PrintShift.ShiftReportSectionOptions()
        End Try
    End Function

    ''' <summary>
    ''' Up to two decimals, dropping trailing zeros, with the invariant dot that CSS requires. For
    ''' example, 80 gives 80, 74.5 gives 74.5, and 52.125 gives 52.13.
    ''' </summary>
    Private Shared Function FormatCssMm(value As Decimal) As String
        Return value.ToString("0.##", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Formats an optional date as a two-digit day, a two-digit month and a four-digit year,
    ''' separated by dashes, with the invariant culture. A missing value gives an empty string.
    ''' </summary>
    Private Shared Function FormatDate(value As Date?) As String
        Try
            If Not value.HasValue Then
                Return String.Empty
            End If
            Return value.Value.ToString("dd-MM-yyyy", CultureInfo.InvariantCulture)
        Catch ex As Exception
            ' Formatting failures are logged as an error event with the declaring type name and
            ' then shown as an empty date instead of stopping the report.
            GreenTechEventViewer.GreenTechEvent.Message("FormatDate failed: " & ex.Message, EventLogEntryType.Error, Reflection.MethodBase.GetCurrentMethod.DeclaringType.FullName)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Null becomes an empty string before encoding. WebUtility.HtmlEncode escapes characters such
    ''' as &lt;, &gt;, &amp; and quotes, so model text cannot break the markup or the attribute
    ''' values.
    ''' </summary>
    Private Shared Function HtmlEncode(value As String) As String
        Return Net.WebUtility.HtmlEncode(If(value, String.Empty))
    End Function

    ''' <summary>
    ''' Joins the non-blank values with the separator after trimming each one. Blank values are
    ''' skipped, so no doubled separators appear. If every value is blank, the result is an empty
    ''' string.
    ''' </summary>
    Private Shared Function JoinNonEmpty(separatorText As String, ParamArray values() As String) As String
        Dim parts As New List(Of String)()
        ' Guards against a null ParamArray array. Null entries inside the array are handled by the
        ' blank check in the loop.
        If values Is Nothing Then
            Return String.Empty
        End If

        For Each value In values
            If Not String.IsNullOrWhiteSpace(value) Then
                parts.Add(value.Trim())
            End If
        Next
        Return String.Join(separatorText, parts.ToArray())
    End Function

    ''' <summary>
    ''' Matches the trimmed, upper-cased group value against the three known codes. Null, blank or
    ''' unknown values, including OTHER, all get the other caption.
    ''' </summary>
    Private Shared Function GetMovementGroupLabel(groupValue As String, labels As PosSummaryLabels) As String
        Select Case (If(groupValue, String.Empty)).Trim().ToUpperInvariant()
            Case "CASH"
                Return labels.CashGroup
            Case "CARD"
                Return labels.CardGroup
            Case "CASHCARD"
                Return labels.CashAndCardsGroup
            Case Else
                Return labels.OtherGroup
        End Select
    End Function

    ''' <summary>
    ''' Collapses the three cash and card codes into the single key CashCard and everything else
    ''' into Other. The resulting key is then used for both ordering and labelling.
    ''' </summary>
    Private Shared Function GetMovementSummaryGroupKey(groupValue As String) As String
        Select Case (If(groupValue, String.Empty)).Trim().ToUpperInvariant()
            Case "CASH", "CARD", "CASHCARD"
                Return "CashCard"
            Case Else
                Return "Other"
        End Select
    End Function

    ''' <summary>
    ''' The comparison ignores case, but it only ever receives the two keys produced above, so
    ''' CashCard sorts as 1 and Other as 2.
    ''' </summary>
    Private Shared Function GetMovementSummaryGroupOrder(groupValue As String) As Integer
        If String.Equals(groupValue, "CashCard", StringComparison.OrdinalIgnoreCase) Then
            Return 1
        End If
        Return 2
    End Function

    ''' <summary>
    ''' Builds the badge text from the first two letters or digits of the company name, or of the
    ''' branch name when the company name is blank. For example, "Blue Bay" becomes BlueBay, which
    ''' gives BL.
    ''' </summary>
    Private Shared Function GetBrandMark(companyName As String, branchName As String) As String
        Dim source = If(String.IsNullOrWhiteSpace(companyName), branchName, companyName)
        ' Spaces and punctuation are removed first, so the badge never starts with a symbol.
        ' Char.IsLetterOrDigit also keeps Arabic letters, which ToUpperInvariant leaves unchanged.
        Dim compact = New String(If(source, String.Empty).Where(Function(ch) Char.IsLetterOrDigit(ch)).ToArray())
        If String.IsNullOrWhiteSpace(compact) Then
            ' When neither name has any letter or digit, a fixed two-letter badge is used.
            Return "MR"
        End If
        If compact.Length = 1 Then
            Return compact.ToUpperInvariant()
        End If
        Return compact.Substring(0, Math.Min(2, compact.Length)).ToUpperInvariant()
    End Function

    ''' <summary>
    ''' Creates a new label set for each call. Arabic gets the Arabic captions, and every other
    ''' language value falls through to the English set.
    ''' </summary>
    Private Shared Function GetLabels(reportLanguage As PosSummaryLanguage) As PosSummaryLabels
        ' Both sets assign the same captions, so a section that reads a caption finds it in either
        ' language.
        If reportLanguage = posSummaryLanguage.Arabic Then
            Return New PosSummaryLabels() With {
                .Title = "ملخص أعمال نقاط البيع",
                .Branch = "الفرع",
                .DateRange = "الفترة",
                .PrintedAt = "وقت الطباعة",
                .Summary = "الملخص اليومي",
                .PaymentSummary = "ملخص طرق الدفع",
                .PaymentDetails = "تفاصيل المدفوعات",
                .CashMovementSummary = "ملخص الحركة النقدية وطرق الدفع",
                .CashMovementDetails = "تفاصيل الحركة النقدية وطرق الدفع",
                .CashMovementCashCardTotal = "إجمالي النقد والبطاقات",
                .CashMovementCashTotal = "إجمالي النقد",
                .CashMovementCardTotal = "إجمالي البطاقات",
                .CashMovementOtherTotal = "إجمالي الطرق الأخرى",
                .SalesDetails = "تفاصيل فواتير البيع",
                .ExpenseSummary = "ملخص المصروفات",
                .ExpenseDetails = "تفاصيل المصروفات",
                .CreditPendingSummary = "ملخص أرصدة العملاء الآجلة",
                .CreditPendingDetails = "تفاصيل أرصدة العملاء الآجلة",
                .InsuranceSummary = "ملخص التأمين",
                .InsuranceDetails = "تفاصيل التأمين",
                .PromotionSummary = "ملخص العروض",
                .PromotionDetails = "تفاصيل العروض",
                .AdjustmentSummary = "ملخص التعديلات",
                .AdjustmentType = "التعديل",
                .AdjustmentCount = "العدد",
                .AdjustmentTax = "ضريبة التعديل",
                .NetImpact = "الأثر الصافي",
                .CreditCollections = "سندات القبض / تحصيل العملاء",
                .CreditCollectionDetails = "تفاصيل سندات القبض والتحصيل",
                .Details = "التفاصيل",
                .ItemSummary = "ملخص الأصناف",
                .GroupSummary = "ملخص المجموعات",
                .Totals = "الإجمالي",
                .SalesDate = "التاريخ",
                .DocumentDate = "تاريخ المستند",
                .DocumentRef = "رقم المستند",
                .StartTime = "البداية",
                .EndTime = "النهاية",
                .TotalSales = "إجمالي المبيعات",
                .GrossSales = "إجمالي البيع",
                .NetSales = "صافي البيع",
                .CashSales = "بيع نقدي",
                .OtherSales = "بيع بطرق أخرى",
                .CreditCustomer = "تحصيل العملاء الآجل",
                .CashIn = "دخل نقدي",
                .CashOut = "خرج نقدي",
                .Discount = "خصم الفاتورة",
                .LineDiscount = "خصم الأصناف",
                .Complimentary = "الضيافة",
                .ComplimentaryCount = "عدد الضيافة",
                .SalesReturn = "مرتجع البيع",
                .SalesVoid = "إلغاء البيع",
                .Vat = "الضريبة",
                .Rounding = "التقريب",
                .TotalCost = "التكلفة",
                .NewGiftCard = "بطاقة هدية جديدة",
                .RechargeGiftCard = "شحن بطاقة هدية",
                .MethodType = "نوع الدفع",
                .MovementGroup = "مجموعة الحركة",
                .SourceType = "مصدر الحركة",
                .TransactionCount = "عدد الحركات",
                .CashAndCardsGroup = "نقدي وبطاقات",
                .CashGroup = "نقدي",
                .CardGroup = "بطاقات",
                .OtherGroup = "أخرى",
                .MethodName = "طريقة الدفع",
                .Amount = "المبلغ",
                .Rate = "السعر",
                .BillNo = "رقم الفاتورة",
                .BillType = "نوع الفاتورة",
                .PayType = "نوع العملية",
                .PaymentGiven = "المبلغ المدفوع",
                .CardNo = "رقم البطاقة",
                .Customer = "العميل",
                .CustomerCode = "كود العميل",
                .Description = "الوصف",
                .ExpenseName = "المصروف",
                .DocumentCount = "عدد المستندات",
                .NetAmount = "الصافي",
                .VatAmount = "الضريبة",
                .TotalAmount = "الإجمالي",
                .CreditAmount = "مبلغ الآجل",
                .CollectedAmount = "المحصل",
                .PendingAmount = "المتبقي",
                .ReceiptNo = "رقم السند",
                .ClaimStatus = "حالة المطالبة",
                .InsuranceCompany = "شركة التأمين",
                .Patient = "المريض",
                .DueDate = "تاريخ الاستحقاق",
                .AcceptedAmount = "المقبول",
                .RejectedAmount = "المرفوض",
                .PaidAmount = "المدفوع",
                .BalanceAmount = "الرصيد",
                .PromotionDocRef = "رقم العرض",
                .PromotionMode = "نوع العرض",
                .PromotionName = "العرض",
                .PromotedNetSales = "صافي بيع العرض",
                .SalesMan = "البائع",
                .UserName = "المستخدم",
                .Location = "الموقع",
                .ItemCode = "كود الصنف",
                .ItemName = "اسم الصنف",
                .GroupName = "المجموعة",
                .SalesQty = "كمية البيع",
                .ReturnQty = "كمية المرتجع",
                .NetQty = "صافي الكمية",
                .ReturnAmount = "مبلغ المرتجع",
                .NetCost = "صافي التكلفة",
                .DaysCovered = "عدد الأيام",
                .Bills = "عدد الفواتير",
                .Methods = "عدد الطرق",
                .Entries = "عدد السجلات",
                .Items = "عدد الأصناف",
                .Groups = "عدد المجموعات",
                .NoData = "لا توجد بيانات للفلاتر المختارة."
            }
        End If

        ' The English set is the default for any language other than Arabic.
        Return New PosSummaryLabels() With {
            .Title = "POS Business Summary",
            .Branch = "Branch",
            .DateRange = "Date Range",
            .PrintedAt = "Printed At",
            .Summary = "Daily Summary",
            .PaymentSummary = "Payment Summary",
            .PaymentDetails = "Payment Details",
            .CashMovementSummary = "Cash Movement And Payment Breakdown",
            .CashMovementDetails = "Cash Movement And Payment Details",
            .CashMovementCashCardTotal = "Cash And Cards Total",
            .CashMovementCashTotal = "Cash Total",
            .CashMovementCardTotal = "Card Payments Total",
            .CashMovementOtherTotal = "Other Methods Total",
            .SalesDetails = "Sales Invoice Details",
            .ExpenseSummary = "Expenses Summary",
            .ExpenseDetails = "Expense Details",
            .CreditPendingSummary = "Credit Pending Summary",
            .CreditPendingDetails = "Credit Pending Details",
            .InsuranceSummary = "Insurance Summary",
            .InsuranceDetails = "Insurance Details",
            .PromotionSummary = "Promotions Summary",
            .PromotionDetails = "Promotion Details",
            .AdjustmentSummary = "Adjustment Summary",
            .AdjustmentType = "Adjustment",
            .AdjustmentCount = "Count",
            .AdjustmentTax = "Adjustment VAT",
            .NetImpact = "Net Impact",
            .CreditCollections = "Receipt Vouchers / Customer Collections",
            .CreditCollectionDetails = "Receipt Voucher And Collection Details",
            .Details = "Details",
            .ItemSummary = "Item Summary",
            .GroupSummary = "Group Summary",
            .Totals = "Totals",
            .SalesDate = "Sales Date",
            .DocumentDate = "Document Date",
            .DocumentRef = "Document Ref",
            .StartTime = "Start Time",
            .EndTime = "End Time",
            .TotalSales = "Total Sales",
            .GrossSales = "Gross Sales",
            .NetSales = "Net Sales",
            .CashSales = "Cash Sales",
            .OtherSales = "Other Sales",
            .CreditCustomer = "Credit Collections",
            .CashIn = "Cash In",
            .CashOut = "Cash Out",
            .Discount = "Header Discount",
            .LineDiscount = "Line Discount",
            .Complimentary = "Complimentary",
            .ComplimentaryCount = "Complimentary Count",
            .SalesReturn = "Sales Return",
            .SalesVoid = "Sales Void",
            .Vat = "VAT",
            .Rounding = "Rounding",
            .TotalCost = "Total Cost",
            .NewGiftCard = "New Gift Card",
            .RechargeGiftCard = "Recharge Gift Card",
            .MethodType = "Method Type",
            .MovementGroup = "Movement Group",
            .SourceType = "Source",
            .TransactionCount = "Transactions",
            .CashAndCardsGroup = "Cash And Cards",
            .CashGroup = "Cash",
            .CardGroup = "Cards",
            .OtherGroup = "Other",
            .MethodName = "Method Name",
            .Amount = "Amount",
            .Rate = "Rate",
            .BillNo = "Bill No",
            .BillType = "Bill Type",
            .PayType = "Pay Type",
            .PaymentGiven = "Payment Given",
            .CardNo = "Card No",
            .Customer = "Customer",
            .CustomerCode = "Customer Code",
            .Description = "Description",
            .ExpenseName = "Expense",
            .DocumentCount = "Documents",
            .NetAmount = "Net Amount",
            .VatAmount = "VAT Amount",
            .TotalAmount = "Total Amount",
            .CreditAmount = "Credit Amount",
            .CollectedAmount = "Collected",
            .PendingAmount = "Pending",
            .ReceiptNo = "Receipt No",
            .ClaimStatus = "Claim Status",
            .InsuranceCompany = "Insurance Company",
            .Patient = "Patient",
            .DueDate = "Due Date",
            .AcceptedAmount = "Accepted",
            .RejectedAmount = "Rejected",
            .PaidAmount = "Paid",
            .BalanceAmount = "Balance",
            .PromotionDocRef = "Promotion Ref",
            .PromotionMode = "Promotion Mode",
            .PromotionName = "Promotion",
            .PromotedNetSales = "Promoted Net Sales",
            .SalesMan = "Sales Man",
            .UserName = "User",
            .Location = "Location",
            .ItemCode = "Item Code",
            .ItemName = "Item Name",
            .GroupName = "Group",
            .SalesQty = "Sales Qty",
            .ReturnQty = "Return Qty",
            .NetQty = "Net Qty",
            .ReturnAmount = "Return Amount",
            .NetCost = "Net Cost",
            .DaysCovered = "Days Covered",
            .Bills = "Bills",
            .Methods = "Methods",
            .Entries = "Entries",
            .Items = "Items",
            .Groups = "Groups",
            .NoData = "No data found for the selected filters."
        }
    End Function

    ''' <summary>
    ''' A plain bag of caption strings, filled by GetLabels and read by every section. A property
    ''' that GetLabels does not assign stays Nothing, which HtmlEncode writes as empty text.
    ''' </summary>
    Private NotInheritable Class PosSummaryLabels
        Public Property Title As String
        Public Property Branch As String
        Public Property DateRange As String
        Public Property PrintedAt As String
        Public Property Summary As String
        Public Property PaymentSummary As String
        Public Property PaymentDetails As String
        Public Property CashMovementSummary As String
        Public Property CashMovementDetails As String
        Public Property CashMovementCashCardTotal As String
        Public Property CashMovementCashTotal As String
        Public Property CashMovementCardTotal As String
        Public Property CashMovementOtherTotal As String
        Public Property SalesDetails As String
        Public Property ExpenseSummary As String
        Public Property ExpenseDetails As String
        Public Property CreditPendingSummary As String
        Public Property CreditPendingDetails As String
        Public Property InsuranceSummary As String
        Public Property InsuranceDetails As String
        Public Property PromotionSummary As String
        Public Property PromotionDetails As String
        Public Property AdjustmentSummary As String
        Public Property AdjustmentType As String
        Public Property AdjustmentCount As String
        Public Property AdjustmentTax As String
        Public Property NetImpact As String
        Public Property CreditCollections As String
        Public Property CreditCollectionDetails As String
        Public Property DetailLink As String
        Public Property Details As String
        Public Property ItemSummary As String
        Public Property GroupSummary As String
        Public Property Totals As String
        Public Property SalesDate As String
        Public Property DocumentDate As String
        Public Property DocumentRef As String
        Public Property StartTime As String
        Public Property EndTime As String
        Public Property TotalSales As String
        Public Property GrossSales As String
        Public Property NetSales As String
        Public Property CashSales As String
        Public Property OtherSales As String
        Public Property CreditCustomer As String
        Public Property CashIn As String
        Public Property CashOut As String
        Public Property Discount As String
        Public Property LineDiscount As String
        Public Property Complimentary As String
        Public Property ComplimentaryCount As String
        Public Property SalesReturn As String
        Public Property SalesVoid As String
        Public Property Vat As String
        Public Property Rounding As String
        Public Property TotalCost As String
        Public Property NewGiftCard As String
        Public Property RechargeGiftCard As String
        Public Property MethodType As String
        Public Property MovementGroup As String
        Public Property SourceType As String
        Public Property TransactionCount As String
        Public Property CashAndCardsGroup As String
        Public Property CashGroup As String
        Public Property CardGroup As String
        Public Property OtherGroup As String
        Public Property MethodName As String
        Public Property Amount As String
        Public Property Rate As String
        Public Property BillNo As String
        Public Property BillType As String
        Public Property PayType As String
        Public Property PaymentGiven As String
        Public Property CardNo As String
        Public Property Customer As String
        Public Property CustomerCode As String
        Public Property Description As String
        Public Property ExpenseName As String
        Public Property DocumentCount As String
        Public Property NetAmount As String
        Public Property VatAmount As String
        Public Property TotalAmount As String
        Public Property CreditAmount As String
        Public Property CollectedAmount As String
        Public Property PendingAmount As String
        Public Property ReceiptNo As String
        Public Property ClaimStatus As String
        Public Property InsuranceCompany As String
        Public Property Patient As String
        Public Property DueDate As String
        Public Property AcceptedAmount As String
        Public Property RejectedAmount As String
        Public Property PaidAmount As String
        Public Property BalanceAmount As String
        Public Property PromotionDocRef As String
        Public Property PromotionMode As String
        Public Property PromotionName As String
        Public Property PromotedNetSales As String
        Public Property SalesMan As String
        Public Property UserName As String
        Public Property Location As String
        Public Property ItemCode As String
        Public Property ItemName As String
        Public Property GroupName As String
        Public Property SalesQty As String
        Public Property ReturnQty As String
        Public Property NetQty As String
        Public Property ReturnAmount As String
        Public Property NetCost As String
        Public Property DaysCovered As String
        Public Property Bills As String
        Public Property Methods As String
        Public Property Entries As String
        Public Property Items As String
        Public Property Groups As String
        Public Property NoData As String
    End Class

End Class
