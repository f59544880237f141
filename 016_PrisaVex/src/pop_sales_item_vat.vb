' Collects a date range, branch, optional customer and VAT type flags, runs the
' rpt_vat_details_report stored procedure plus a company header query, and shows the result as one
' self-contained HTML page in a modal preview form. Control runs from the print click through
' ValidateFilters, LoadVatReportData and BuildVatReportHtml. BuildVatReportHtml writes the page
' through many small Append helpers that all share one StringBuilder. All money figures pass
' through GetDisplayTaxable, GetDisplayVat or GetDisplayTotal, so the sign rules in
' NormalizeForVatRole apply alike to the metric cards, cross-tab, audit counts and detail
' appendix. Row roles such as sales, purchase, expense, return, adjustment and taxable are read
' from column values. A missing column reads as blank or zero instead of raising an error.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Net
Imports System.Text

''' <summary>
''' The form keeps almost no state of its own beyond the filter controls and one flag. Each print
''' run loads a fresh DataSet and rebuilds the whole HTML string from it.
''' </summary>
Public Class pop_sales_item_vat
    ''' <summary>
    ''' Serves as the stored procedure name and as the DataSet table name that the procedure's
    ''' result is filled into, so changing it changes both at once.
    ''' </summary>
    Private Const DetailTableName As String = "rpt_vat_details_report"
    ''' <summary>
    ''' Name under which the company header row is stored in the DataSet. The company query names
    ''' its table in literal SQL text, so changing this constant does not change what is queried.
    ''' </summary>
    Private Const CompanyTableName As String = "COMPANY_MASTER"
    ''' <summary>
    ''' Becomes True once the code box double-click handler is attached. Later calls to
    ''' ConfigureBootstrapFields then skip attaching it again, so one double-click never opens the
    ''' lookup twice.
    ''' </summary>
    Private _fieldHandlersConfigured As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Exposes the inner picker of the from-date field, so outside code can read or set it as an
    ''' ordinary DateTimePicker. DateTimePicker2 does the same for the to-date field.
    ''' </summary>
    Public ReadOnly Property DateTimePicker1 As DateTimePicker
        Get
            Return Me.dtFromDate.DatePickerControl
        End Get
    End Property

    Public ReadOnly Property DateTimePicker2 As DateTimePicker
        Get
            Return Me.dtToDate.DatePickerControl
        End Get
    End Property

    ''' <summary>
    ''' Public so other code can start a report run directly. When the sender is anything other than
    ''' the print button, the from date is first moved back ten years from now, which widens the
    ''' range before validation runs. A Return inside the Try still passes through the Finally, so
    ''' the form is re-enabled on every exit path after the busy state was set.
    ''' </summary>
    Public Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        If sender IsNot Me.btnPrint Then
            Me.dtFromDate.Value = DateAdd(DateInterval.Year, -10, Now)
        End If

        ' Validation runs before the busy state is set. A failed check leaves the controls enabled
        ' and shows its own message, and no database call is made.
        If Not ValidateFilters() Then
            Return
        End If

        Try
            SetBusyState(True)

            ' The dates are read again rather than handed over from validation. They are date-only
            ' values, so a picker time such as 10:30 is dropped before they become parameters.
            Dim fromDate = GetEffectiveFromDate()
            Dim toDate = GetEffectiveToDate()
            Dim reportData = LoadVatReportData(fromDate, toDate)

            ' A null DataSet or a missing detail table is reported as no data returned. This is
            ' the message the user sees when GetConnection yields no connection, because
            ' LoadVatReportData then returns before adding its placeholder tables.
            If reportData Is Nothing OrElse Not reportData.Tables.Contains(DetailTableName) Then
                MessageBox.Show("VAT report data was not returned.", "VAT Report", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            Dim detailTable = reportData.Tables(DetailTableName)
            ' A table that exists but holds no rows gets an informational message instead of an
            ' empty report.
            If detailTable.Rows.Count = 0 Then
                MessageBox.Show("No posted VAT transactions found for the selected filters.", "VAT Report", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            Dim reportHtml = BuildVatReportHtml(reportData, fromDate, toDate)
            ' A blank HTML string is raised as an exception, so it reaches the general catch below
            ' and is shown as an error box.
            If String.IsNullOrWhiteSpace(reportHtml) Then
                Throw New Exception("VAT report HTML was not generated.")
            End If

            ' The HTML goes straight into the browser control as document text, so no file is
            ' written. The preview opens modally with this form as owner and is disposed once it
            ' closes.
            Using previewForm = New frm_html_preview()
                previewForm.Text = "VAT Return Support Report"
                previewForm.InitialZoomPercent = 100
                previewForm.WebBrowser1.DocumentText = reportHtml
                previewForm.ShowDialog(Me)
            End Using
        Catch DE As SqlException
            MessageBox.Show(DE.Message, "VAT Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "VAT Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Re-enables the controls whether the run finished, returned early or failed.
            SetBusyState(False)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fields are configured and branches loaded before a branch is selected, because setting
    ''' SelectedValue needs the combo's items to be in place.
    ''' </summary>
    Private Sub pop_sales_item_vat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ConfigureBootstrapFields()
        load_branches(Me.cmb_branch.ComboBoxControl, False)
        Me.cmb_branch.SelectedValue = Code.Default_Location_Code
    End Sub

    ''' <summary>
    ''' Runs after Load. The branch selected here therefore replaces the Load-time default whenever
    ''' the two values differ.
    ''' </summary>
    Private Sub pop_sales_item_vat_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.cmb_branch.SelectedValue = Code.Branch_Code
    End Sub

    Private Sub customerLookup_Click(sender As Object, e As EventArgs) Handles customerLookup.Click
        OpenCustomerLookup()
    End Sub

    ''' <summary>
    ''' Attached at run time in ConfigureBootstrapFields rather than through Handles.
    ''' Double-clicking the code box opens the same lookup as the Search button.
    ''' </summary>
    Private Sub customerLookupCode_DoubleClick(sender As Object, e As EventArgs)
        OpenCustomerLookup()
    End Sub

    ''' <summary>
    ''' Copies the all-types state to the three individual boxes. An uncheck that the user did not
    ''' make (the box is not focused) is ignored, which lets an individual box clear the all box
    ''' without also unchecking its siblings. A programmatic check still propagates to the three
    ''' boxes.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles chk_all.CheckedChanged
        If Not chk_all.Focused AndAlso Not chk_all.Checked Then
            Return
        End If

        chk_expenses.Checked = chk_all.Checked
        chk_purchase.Checked = chk_all.Checked
        chk_sales.Checked = chk_all.Checked
    End Sub

    ''' <summary>
    ''' Only a change made by the user (the box has focus) clears the all box. When
    ''' CheckBox1_CheckedChanged sets this box, focus is on the all box, so nothing bounces back
    ''' from here.
    ''' </summary>
    Private Sub chk_sales_CheckedChanged(sender As Object, e As EventArgs) Handles chk_sales.CheckedChanged
        If chk_sales.Focused Then
            chk_all.Checked = False
        End If
    End Sub

    Private Sub chk_purchase_CheckedChanged(sender As Object, e As EventArgs) Handles chk_purchase.CheckedChanged
        If chk_purchase.Focused Then
            chk_all.Checked = False
        End If
    End Sub

    Private Sub chk_expenses_CheckedChanged(sender As Object, e As EventArgs) Handles chk_expenses.CheckedChanged
        If chk_expenses.Focused Then
            chk_all.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Reapplies the date format, checked state and lookup settings on every call. Only attaching
    ''' the event handler is guarded by the flag.
    ''' </summary>
    Private Sub ConfigureBootstrapFields()
        Me.dtFromDate.DatePickerControl.CustomFormat = GlobalDatedFromat
        Me.dtToDate.DatePickerControl.CustomFormat = GlobalDatedFromat
        Me.dtFromDate.Checked = True
        Me.dtToDate.Checked = True

        ' The name box is read-only, so a customer name appears only through the lookup form. The
        ' code box stays editable, and its trimmed text is what the procedure receives.
        Me.customerLookup.ButtonText = "Search"
        Me.customerLookup.NameTextBox.ReadOnly = True
        If _fieldHandlersConfigured Then
            Return
        End If
        AddHandler Me.customerLookup.CodeTextBox.DoubleClick, AddressOf customerLookupCode_DoubleClick
        _fieldHandlersConfigured = True
    End Sub

    ''' <summary>
    ''' Updates the code and name only when the dialog returns OK with a row selected. Cancelling
    ''' keeps the previous customer. The cells are read by the names "code" and "Name", so the
    ''' lookup grid must expose those columns.
    ''' </summary>
    Private Sub OpenCustomerLookup()
        Using lookupForm = New Cus_List_Help()
            If lookupForm.ShowDialog(Me) = DialogResult.OK AndAlso lookupForm.Selected_Customer IsNot Nothing Then
                Me.customerLookup.CodeText = Convert.ToString(lookupForm.Selected_Customer.Cells("code").Value)
                Me.customerLookup.NameText = Convert.ToString(lookupForm.Selected_Customer.Cells("Name").Value)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Runs three checks in order, stops at the first failure and moves focus to the control at
    ''' fault: date order, then a non-blank branch code, then at least one VAT type. Equal from and
    ''' to dates pass, giving a one-day report.
    ''' </summary>
    Private Function ValidateFilters() As Boolean
        Dim fromDate = GetEffectiveFromDate()
        Dim toDate = GetEffectiveToDate()

        If fromDate > toDate Then
            MessageBox.Show("From Date cannot be after To Date.", "VAT Report", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.dtFromDate.DatePickerControl.Focus()
            Return False
        End If

        If String.IsNullOrWhiteSpace(GetSelectedBranchCode()) Then
            MessageBox.Show("Please select a branch.", "VAT Report", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.cmb_branch.ComboBoxControl.Focus()
            Return False
        End If

        If Not (Me.chk_sales.Checked OrElse Me.chk_purchase.Checked OrElse Me.chk_expenses.Checked) Then
            MessageBox.Show("Please select at least one VAT type.", "VAT Report", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.chk_sales.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Drops the time part, so comparisons and SQL parameters work on whole days.
    ''' GetEffectiveToDate does the same for the end date.
    ''' </summary>
    Private Function GetEffectiveFromDate() As Date
        Return Me.dtFromDate.Value.Date
    End Function

    Private Function GetEffectiveToDate() As Date
        Return Me.dtToDate.Value.Date
    End Function

    ''' <summary>
    ''' While busy, both buttons and the whole filter card are disabled and the wait cursor is
    ''' shown. The print handler's Finally calls this with False.
    ''' </summary>
    Private Sub SetBusyState(isBusy As Boolean)
        Me.UseWaitCursor = isBusy
        Me.btnPrint.Enabled = Not isBusy
        Me.btnCancel.Enabled = Not isBusy
        Me.filterCard.Enabled = Not isBusy
    End Sub

    ''' <summary>
    ''' Returns a DataSet holding the detail and company tables. When a connection is obtained, both
    ''' tables exist on return even if a fill produced no result set. When GetConnection returns
    ''' Nothing, the DataSet comes back with no tables at all.
    ''' </summary>
    Private Function LoadVatReportData(fromDate As Date, toDate As Date) As DataSet
        Dim reportData = New DataSet("vat_support_report")

        ' Both fills share this one connection, which is disposed when the Using block ends.
        Using conn = GetConnection(60)
            If conn Is Nothing Then
                Return reportData
            End If

            Using detailCommand = New SqlCommand(DetailTableName, conn)
                detailCommand.CommandType = CommandType.StoredProcedure
                ' A CommandTimeout of zero lets the procedure run with no command time limit.
                detailCommand.CommandTimeout = 0
                ' All text parameters are sent as varchar(50). A blank customer code goes as an
                ' empty string rather than NULL, so the procedure decides what an empty code
                ' means.
                detailCommand.Parameters.Add("@cust_code", SqlDbType.VarChar, 50).Value = GetSelectedCustomerCode()
                ' Dates are sent as text in the application's global date format, not as date
                ' types. The procedure has to read that same format.
                detailCommand.Parameters.Add("@fromdate", SqlDbType.VarChar, 50).Value = FormatDateForSql(fromDate)
                detailCommand.Parameters.Add("@todate", SqlDbType.VarChar, 50).Value = FormatDateForSql(toDate)
                detailCommand.Parameters.Add("@pos_id", SqlDbType.VarChar, 50).Value = Convert.ToString(Code.pos_id)
                detailCommand.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = GetSelectedBranchCode()
                ' The three type flags map straight to bit parameters. Validation has already
                ' ensured at least one of them is True.
                detailCommand.Parameters.Add("@Sales", SqlDbType.Bit).Value = Me.chk_sales.Checked
                detailCommand.Parameters.Add("@purchase", SqlDbType.Bit).Value = Me.chk_purchase.Checked
                detailCommand.Parameters.Add("@expens", SqlDbType.Bit).Value = Me.chk_expenses.Checked

                Using detailAdapter = New SqlDataAdapter(detailCommand)
                    ' Fill adds the table under DetailTableName only if the procedure returns a
                    ' result set. Its columns follow the schema of that result.
                    detailAdapter.Fill(reportData, DetailTableName)
                End Using
            End Using

            ' Only the first row returned is kept, and GetCompanyField reads row 0 of this table.
            Using companyCommand = New SqlCommand("SELECT TOP 1 * FROM company_master", conn)
                companyCommand.CommandType = CommandType.Text

                Using companyAdapter = New SqlDataAdapter(companyCommand)
                    companyAdapter.Fill(reportData, CompanyTableName)
                End Using
            End Using
        End Using

        ' Placeholder empty tables let later lookups by name succeed. The HTML helpers then see
        ' zero rows or blank company fields.
        If Not reportData.Tables.Contains(DetailTableName) Then
            reportData.Tables.Add(New DataTable(DetailTableName))
        End If

        If Not reportData.Tables.Contains(CompanyTableName) Then
            reportData.Tables.Add(New DataTable(CompanyTableName))
        End If

        Return reportData
    End Function

    ''' <summary>
    ''' Computes the headline totals first, then writes the page in document order: head and styles,
    ''' toolbar, summary section and detail appendix. The summary section holds the header, metadata
    ''' grid, metric cards, the optional cross-tab and the audit panel. It is closed after
    ''' AppendAuditNotes, so the detail section is a sibling that starts a new printed page.
    ''' </summary>
    Private Function BuildVatReportHtml(reportData As DataSet, fromDate As Date, toDate As Date) As String
        Dim detailTable = reportData.Tables(DetailTableName)
        Dim companyTable = reportData.Tables(CompanyTableName)

        ' Each company field tries its listed column names in order and takes the first non-blank
        ' value. A missing or empty company table gives blank values, and a blank company name
        ' falls back to a fixed default.
        Dim companyName = GetCompanyField(companyTable, "NAME", "name")
        If String.IsNullOrWhiteSpace(companyName) Then
            companyName = "Max Retail"
        End If

        Dim vatNumber = GetCompanyField(companyTable, "company_vat_ref", "vat_no")
        Dim companyLicense = GetCompanyField(companyTable, "LIC_NO", "cr_no")
        ' Output VAT is the display VAT of all sales rows, where return rows already carry
        ' negative signs. Example: invoice VAT 150 and a return with stored VAT 30 give 150 +
        ' (-30) = 120.
        Dim outputVat = SumDisplayVat(detailTable, Function(row) IsSalesRow(row))
        ' Input VAT adds purchase VAT and expense VAT. Negative purchase values are made positive
        ' by NormalizeForVatRole unless the row is an adjustment. Example: purchases 100 and
        ' expenses 20 give 120.
        Dim inputVat = SumDisplayVat(detailTable, Function(row) IsPurchaseRow(row)) + SumDisplayVat(detailTable, Function(row) IsExpenseRow(row))
        ' A positive result is payable and a negative one refundable. Example: output 120 minus
        ' input 150 gives -30, which is labelled VAT Refundable.
        Dim netVat = outputVat - inputVat

        ' Any language id other than 1 renders the page right-to-left with lang "ar". Numeric
        ' cells keep left-to-right order through their own dir attributes and the num class.
        Dim isRightToLeft = Code.default_language_master_id <> 1
        Dim directionText = If(isRightToLeft, "rtl", "ltr")
        Dim languageCode = If(isRightToLeft, "ar", "en")
        Dim dateRange = $"{FormatDateForDisplay(fromDate)} - {FormatDateForDisplay(toDate)}"
        Dim branchName = GetSelectedBranchName()
        Dim generatedAt = FormatDateTimeForDisplay(DateTime.Now)
        ' Built on every run, even when the cross-tab is not rendered.
        Dim summaryCrossLines = BuildSummaryCrossLines(detailTable)

        Dim html As New StringBuilder()
        html.AppendLine("<!DOCTYPE html>")
        html.AppendLine($"<html lang=""{languageCode}"" dir=""{directionText}"">")
        html.AppendLine("<head>")
        ' X-UA-Compatible with IE=edge asks the WebBrowser control that shows this text for its
        ' newest document mode.
        html.AppendLine("<meta http-equiv=""X-UA-Compatible"" content=""IE=edge"" />")
        html.AppendLine("<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"" />")
        html.AppendLine("<meta name=""pdf-paper"" content=""A4"" />")
        html.AppendLine("<meta name=""pdf-orientation"" content=""Landscape"" />")
        html.AppendLine("<meta name=""pdf-report-name"" content=""VAT Return Support Report"" />")
        html.AppendLine("<title>VAT Return Support Report</title>")
        AppendStyles(html)
        html.AppendLine("</head>")
        html.AppendLine("<body>")
        html.AppendLine("<nav class=""screen-toolbar"" aria-label=""Report actions"">")
        ' The toolbar calls window.print, and the print stylesheet hides the toolbar so it stays
        ' off paper.
        html.AppendLine("<button type=""button"" onclick=""window.print();return false;"">Print / Save PDF</button>")
        html.AppendLine("<a href=""#detail"">Jump to Details</a>")
        html.AppendLine("<a href=""#summary"">Back to Summary</a>")
        html.AppendLine("</nav>")
        html.AppendLine("<main class=""report-shell"">")
        html.AppendLine("<section id=""summary"" class=""summary-page"" aria-label=""Executive VAT summary"">")
        html.AppendLine("<header class=""report-header"">")
        html.AppendLine("<div class=""header-left"">")
        ' Each dynamic value is HTML-encoded before it is written. Fixed markup is written as
        ' literals, with doubled quotes as VB's string escape.
        html.AppendLine($"<div class=""company-name"">{HtmlEncode(companyName)}</div>")
        html.AppendLine("<h1 class=""report-title"">VAT Return Support Report</h1>")
        html.AppendLine("<div class=""report-subtitle"">Support report for VAT return preparation. Final filing remains through the government portal.</div>")
        html.AppendLine("</div>")
        html.AppendLine("<div class=""header-right"">")
        html.AppendLine("<div class=""report-badge"">VAT Filing Support</div>")
        html.AppendLine("<span class=""meta-label"">Date Range</span>")
        html.AppendLine($"<strong class=""date-range-value"">{HtmlEncode(dateRange)}</strong>")
        html.AppendLine("</div>")
        html.AppendLine("<div class=""accent-line""></div>")
        html.AppendLine("</header>")

        html.AppendLine("<section class=""meta-grid"" aria-label=""Report metadata"">")
        ' Six cells float in a grid of three columns. The nth-child(3n) rule drops the right
        ' border of every third cell, giving two complete rows.
        AppendMetaCell(html, "VAT No.", vatNumber)
        AppendMetaCell(html, "CR / License", companyLicense)
        AppendMetaCell(html, "Branch", branchName)
        AppendMetaCell(html, "Date Range", dateRange)
        AppendMetaCell(html, "Generated By", Convert.ToString(Code.usr_id))
        AppendMetaCell(html, "Generated On", generatedAt)
        html.AppendLine("</section>")

        html.AppendLine("<section class=""metric-grid"" aria-label=""Primary VAT metrics"">")
        AppendMetricCard(html, "Output VAT", "Sales VAT after returns", outputVat)
        AppendMetricCard(html, "Input VAT", "Purchases and expenses VAT", inputVat)
        ' The label chosen here also triggers the highlighted style inside AppendMetricCard. This
        ' card receives netVat with its sign, so a refund shows as a negative amount here, while
        ' the table footer shows its absolute value.
        AppendMetricCard(html, If(netVat >= 0D, "VAT Payable", "VAT Refundable"), "Output VAT minus input VAT", netVat)
        html.AppendLine("</section>")

        ' The cross-tab is appended only while chk_display_summary is unchecked. The metric cards
        ' and the audit panel are written either way.
        If Not chk_display_summary.Checked Then
            AppendSummaryTable(html, summaryCrossLines, outputVat, inputVat, netVat)
        End If

        AppendAuditNotes(html, detailTable, fromDate, toDate)
        html.AppendLine("</section>")
        ' The appendix comes after the summary section closes. The detail-section rule forces it
        ' onto a new page when printed.
        AppendDetailTable(html, detailTable, fromDate, toDate, branchName)
        html.AppendLine("</main>")
        html.AppendLine("</body>")
        html.AppendLine("</html>")

        Return html.ToString()
    End Function

    ''' <summary>
    ''' Writes one embedded stylesheet. Most colour declarations give a literal hex value before the
    ''' matching var(), so a renderer without CSS custom properties keeps the literal and ignores
    ''' the var() line. Layout relies on floats with clearfix rules instead of flexbox or grid.
    ''' </summary>
    Private Shared Sub AppendStyles(html As StringBuilder)
        html.AppendLine("<style>")
        html.AppendLine(":root{--brand-900:#102A43;--brand-700:#243B53;--accent-600:#0F766E;--accent-100:#CCFBF1;--ink:#102A43;--muted:#627D98;--line:#D9E2EC;--surface:#F5F7FA;--surface-strong:#E9EFF5;--paper:#FFFFFF;--warning-soft:#FFF7ED;--warning-ink:#9A3412;}")
        ' Landscape A4 with 9mm margins. The fixed table column percentages are laid out against
        ' this page width.
        html.AppendLine("@page{size:A4 landscape;margin:9mm;}")
        html.AppendLine("*{box-sizing:border-box;}")
        html.AppendLine("html,body{margin:0;padding:0;background:#F5F7FA;background:var(--surface);color:#102A43;color:var(--ink);font-family:""Segoe UI"",Tahoma,Arial,sans-serif;font-size:12px;line-height:1.35;-webkit-print-color-adjust:exact;print-color-adjust:exact;}")
        html.AppendLine(".screen-toolbar{position:sticky;top:0;z-index:20;max-width:1400px;margin:0 auto;padding:10px 16px;text-align:right;background:#FFFFFF;background:var(--paper);border-bottom:1px solid #D9E2EC;border-bottom-color:var(--line);}")
        html.AppendLine(".screen-toolbar a,.screen-toolbar button{display:inline-block;margin-left:8px;border:1px solid #D9E2EC;border-color:var(--line);background:#FFFFFF;background:var(--paper);color:#102A43;color:var(--ink);padding:7px 10px;text-decoration:none;font:600 12px ""Segoe UI"",Tahoma,Arial,sans-serif;border-radius:4px;cursor:pointer;}")
        html.AppendLine(".screen-toolbar button{background:#102A43;background:var(--brand-900);border-color:#102A43;border-color:var(--brand-900);color:#FFFFFF;}")
        html.AppendLine(".report-shell{max-width:1400px;margin:18px auto 28px;padding:0 22px 22px;}")
        html.AppendLine(".summary-page,.detail-section{background:#FFFFFF;background:var(--paper);border:1px solid #D9E2EC;border-color:var(--line);padding:26px 30px;margin:0 0 24px;box-shadow:0 1px 2px rgba(16,42,67,.08);}")
        html.AppendLine(".report-header{position:relative;padding-bottom:12px;margin-bottom:14px;border-bottom:1px solid #D9E2EC;border-bottom-color:var(--line);}")
        ' Clearfix for the floated containers. Without it, their borders and backgrounds would
        ' collapse around the floated children.
        html.AppendLine(".report-header:after,.meta-grid:after,.metric-grid:after,.audit-grid:after{content:"""";display:table;clear:both;}")
        html.AppendLine(".header-left{float:left;width:64%;}")
        html.AppendLine(".header-right{float:right;width:32%;text-align:right;}")
        html.AppendLine(".company-name{font-size:13px;font-weight:700;color:#243B53;color:var(--brand-700);margin-bottom:3px;text-transform:uppercase;}")
        html.AppendLine(".report-title{font-size:24px;line-height:1.1;font-weight:700;margin:0 0 5px;color:#102A43;color:var(--brand-900);}")
        html.AppendLine(".report-subtitle{font-size:11px;color:#627D98;color:var(--muted);}")
        html.AppendLine(".report-badge{display:inline-block;border:1px solid #0F766E;border-color:var(--accent-600);color:#0F766E;color:var(--accent-600);font-size:10px;font-weight:700;padding:3px 7px;margin-bottom:9px;text-transform:uppercase;}")
        html.AppendLine(".date-range-value{display:block;margin-top:2px;font-size:14px;color:#102A43;color:var(--ink);}")
        html.AppendLine(".accent-line{clear:both;height:4px;background:#0F766E;background:var(--accent-600);margin-top:12px;}")
        html.AppendLine(".meta-grid{border:1px solid #D9E2EC;border-color:var(--line);border-bottom:0;margin:12px 0 13px;overflow:hidden;}")
        html.AppendLine(".meta-cell{float:left;width:33.333333%;min-height:52px;border-right:1px solid #D9E2EC;border-right-color:var(--line);border-bottom:1px solid #D9E2EC;border-bottom-color:var(--line);padding:8px 10px;background:#FFFFFF;background:var(--paper);}")
        html.AppendLine(".meta-cell:nth-child(3n){border-right:0;}")
        html.AppendLine(".meta-label{display:block;color:#627D98;color:var(--muted);font-size:10px;font-weight:700;letter-spacing:0;text-transform:uppercase;margin-bottom:3px;}")
        html.AppendLine(".meta-value{display:block;color:#102A43;color:var(--ink);font-weight:700;word-break:break-word;unicode-bidi:plaintext;}")
        html.AppendLine(".metric-grid{margin:12px 0 14px;}")
        html.AppendLine(".metric-card{float:left;width:32%;margin-right:2%;border:1px solid #D9E2EC;border-color:var(--line);background:#F5F7FA;background:var(--surface);padding:10px 12px;min-height:82px;}")
        ' The third metric card drops its right margin, so 3 × 32% plus 2 × 2% fills exactly 100%.
        html.AppendLine(".metric-card:nth-child(3){margin-right:0;}")
        html.AppendLine(".metric-label{display:block;color:#627D98;color:var(--muted);font-size:10px;font-weight:700;text-transform:uppercase;margin-bottom:3px;}")
        html.AppendLine(".metric-value{display:block;font-size:21px;line-height:1.15;font-weight:700;text-align:right;color:#102A43;color:var(--ink);margin-bottom:4px;}")
        html.AppendLine(".metric-hint{display:block;color:#627D98;color:var(--muted);font-size:10px;}")
        html.AppendLine(".metric-strong{border-color:#0F766E;border-color:var(--accent-600);background:#CCFBF1;background:var(--accent-100);}")
        html.AppendLine(".summary-table-section{margin-top:10px;}")
        html.AppendLine(".section-title{font-size:16px;line-height:1.2;font-weight:700;color:#102A43;color:var(--brand-900);margin:0 0 4px;}")
        html.AppendLine(".section-note{font-size:11px;color:#627D98;color:var(--muted);margin:0 0 8px;}")
        html.AppendLine(".table-wrap{width:100%;overflow-x:auto;}")
        html.AppendLine("table.report-table{width:100%;border-collapse:collapse;table-layout:fixed;}")
        ' Hides an element visually while keeping it readable to assistive technology. It is used
        ' for the cross-tab caption.
        html.AppendLine(".sr-only{position:absolute!important;width:1px!important;height:1px!important;padding:0!important;margin:-1px!important;overflow:hidden!important;clip:rect(0,0,0,0)!important;border:0!important;}")
        html.AppendLine(".report-table caption{text-align:left;caption-side:top;font-size:15px;font-weight:700;color:#102A43;color:var(--brand-900);padding:0 0 7px;}")
        html.AppendLine(".report-table th{background:#102A43;background:var(--brand-900);color:#FFFFFF;border:1px solid #102A43;border-color:var(--brand-900);padding:6px 6px;font-weight:700;text-align:left;vertical-align:bottom;}")
        html.AppendLine(".report-table td{border-bottom:1px solid #D9E2EC;border-bottom-color:var(--line);padding:5px 6px;vertical-align:top;word-wrap:break-word;overflow-wrap:break-word;}")
        html.AppendLine(".report-table tbody tr:nth-child(even) td{background:#F5F7FA;background:var(--surface);}")
        html.AppendLine(".summary-table th,.summary-table td{border:1px solid #D9E2EC;border-color:var(--line);}")
        html.AppendLine(".summary-crosstab{border:1px solid #D9E2EC;border-color:var(--line);}")
        html.AppendLine(".summary-crosstab th{font-size:10px;text-align:center;padding:5px 4px;line-height:1.15;text-transform:uppercase;letter-spacing:0;}")
        html.AppendLine(".summary-crosstab td{font-size:10.5px;padding:4px 4px;line-height:1.2;}")
        html.AppendLine(".summary-crosstab .summary-head-activity{background:#17324D!important;color:#FFFFFF;text-align:left;vertical-align:middle;}")
        html.AppendLine(".summary-crosstab .summary-head-taxable{background:#0F766E!important;background:var(--accent-600)!important;color:#FFFFFF;}")
        html.AppendLine(".summary-crosstab .summary-head-non-taxable{background:#486581!important;color:#FFFFFF;}")
        html.AppendLine(".summary-crosstab .summary-subhead th{background:#CCFBF1!important;background:var(--accent-100)!important;color:#102A43;color:var(--ink);}")
        html.AppendLine(".summary-crosstab .summary-subhead .non-taxable-subhead{background:#E9EFF5!important;background:var(--surface-strong)!important;}")
        html.AppendLine(".summary-crosstab .summary-label{text-align:left;font-weight:700;}")
        html.AppendLine(".summary-crosstab .summary-group-row th{background:#E9EFF5!important;background:var(--surface-strong)!important;color:#102A43;color:var(--ink);text-align:left;padding:6px 8px;font-size:10.5px;font-weight:700;}")
        html.AppendLine(".summary-group-dot{display:inline-block;width:7px;height:7px;margin-right:7px;border-radius:50%;background:#486581;vertical-align:middle;}")
        html.AppendLine(".summary-activity-row th{background:#FFFFFF!important;color:#102A43;color:var(--ink);font-size:10.5px;}")
        html.AppendLine(".summary-activity-row.summary-child-row th{padding-left:20px;font-weight:600;}")
        html.AppendLine(".summary-subtotal-row th,.summary-subtotal-row td{background:#CCFBF1!important;background:var(--accent-100)!important;color:#0F4F4A;font-weight:700;border-top:2px solid #A7F3D0;}")
        html.AppendLine(".summary-net th,.summary-net td{background:#0F766E!important;background:var(--accent-600)!important;color:#FFFFFF!important;border-color:#0F766E!important;border-color:var(--accent-600)!important;font-weight:700;}")
        html.AppendLine(".summary-net .summary-net-label{text-align:left;font-size:12px;padding-left:10px;vertical-align:middle;}")
        html.AppendLine(".summary-net .summary-net-metric{text-align:center;direction:ltr;padding:4px 6px;}")
        html.AppendLine(".summary-net .summary-net-caption{display:block;font-size:8.5px;line-height:1;text-transform:uppercase;}")
        html.AppendLine(".summary-net .summary-net-value{display:block;font-size:12.5px;line-height:1.1;margin-top:2px;}")
        ' Every detail section starts on a fresh printed page.
        html.AppendLine(".detail-section{page-break-before:always;}")
        html.AppendLine(".detail-header{margin-bottom:10px;border-bottom:1px solid #D9E2EC;border-bottom-color:var(--line);padding-bottom:8px;}")
        html.AppendLine(".detail-title{float:left;width:48%;}")
        html.AppendLine(".detail-meta{float:right;width:48%;text-align:right;color:#627D98;color:var(--muted);font-size:11px;}")
        html.AppendLine(".detail-header:after{content:"""";display:table;clear:both;}")
        ' As a table-header-group, the detail header row repeats at the top of each printed page.
        html.AppendLine(".detail-table thead{display:table-header-group;}")
        html.AppendLine(".detail-table thead th{background:#17324D!important;color:#FFFFFF;border-color:#D9E2EC!important;text-align:center;vertical-align:middle;line-height:1.15;white-space:normal;position:static!important;top:auto!important;z-index:auto!important;}")
        html.AppendLine(".detail-table th{font-size:10px;text-align:center;padding:5px 4px;position:static!important;top:auto!important;z-index:auto!important;}")
        html.AppendLine(".detail-table td{font-size:10.5px;line-height:1.25;padding:4px 4px;}")
        ' Right-aligned, left-to-right and tabular figures. Minus signs and digits keep their
        ' order on right-to-left pages, and columns of amounts line up.
        html.AppendLine(".num{text-align:right!important;direction:ltr;unicode-bidi:embed;font-variant-numeric:tabular-nums;white-space:nowrap;}")
        html.AppendLine(".summary-crosstab thead th.num,.detail-table thead th.num{text-align:center!important;}")
        html.AppendLine(".center{text-align:center;}")
        html.AppendLine(".nowrap{white-space:nowrap;}")
        html.AppendLine(".mixed-text{unicode-bidi:plaintext;}")
        html.AppendLine(".doc-ref{word-break:break-word;}")
        html.AppendLine(".total td{background:#E9EFF5!important;background:var(--surface-strong)!important;font-weight:700;border-top:2px solid #102A43;border-top-color:var(--brand-900);}")
        html.AppendLine(".audit-panel{margin-top:12px;border:1px solid #D9E2EC;border-color:var(--line);background:#F5F7FA;background:var(--surface);padding:10px 12px;color:#243B53;color:var(--brand-700);}")
        html.AppendLine(".audit-panel .section-title{font-size:14px;margin-bottom:8px;}")
        html.AppendLine(".audit-grid{margin:0 -4px 8px;}")
        html.AppendLine(".audit-item{float:left;width:50%;padding:4px;}")
        html.AppendLine(".audit-item-inner{border:1px solid #D9E2EC;border-color:var(--line);background:#FFFFFF;background:var(--paper);padding:7px 8px;min-height:45px;}")
        html.AppendLine(".audit-value{display:block;font-size:15px;font-weight:700;color:#102A43;color:var(--ink);}")
        html.AppendLine(".source-note{margin-top:6px;font-size:10.5px;color:#627D98;color:var(--muted);}")
        html.AppendLine("@media screen{.detail-table-wrap{max-height:none;}.screen-toolbar{box-shadow:0 1px 2px rgba(16,42,67,.08);}}")
        ' Print overrides remove the toolbar, page chrome and shadows and switch fonts to point
        ' sizes. They keep rows, cards and panels from splitting across pages, repeat thead while
        ' letting tfoot flow as a normal group, and force the even-row shading to print.
        html.AppendLine("@media print{html,body{background:#FFFFFF!important;font-size:8pt;}.screen-toolbar{display:none!important;}.report-shell{max-width:none;margin:0;padding:0;}.summary-page,.detail-section{border:0;box-shadow:none;margin:0;padding:4mm 3mm;}.table-wrap,.detail-table-wrap{overflow:visible!important;}.report-header{break-after:avoid;page-break-after:avoid;}.report-title{font-size:18pt;}.metric-card,.audit-panel,.summary-table-section{break-inside:avoid;page-break-inside:avoid;}.metric-value{font-size:19pt;}.detail-section{page-break-before:always;break-before:page;}.detail-table thead{display:table-header-group!important;}.detail-table thead tr{break-inside:avoid;page-break-inside:avoid;}.detail-table th{font-size:7.2pt;padding:3pt 2.6pt;position:static!important;top:auto!important;z-index:auto!important;}.detail-table td{font-size:7.3pt;padding:2.6pt 2.6pt;}.summary-table th,.summary-table td{font-size:7.8pt;padding:3.2pt 3pt;}thead{display:table-header-group;}tfoot{display:table-row-group;}tr{break-inside:avoid;page-break-inside:avoid;}caption,.section-title{break-after:avoid;page-break-after:avoid;}.report-table tbody tr:nth-child(even) td{background:#F5F7FA!important;background:var(--surface)!important;}.metric-card{background:#FFFFFF!important;}.metric-strong{background:#E9EFF5!important;background:var(--surface-strong)!important;}}")
        html.AppendLine("</style>")
    End Sub

    ''' <summary>
    ''' Builds four lines in a fixed order: sales invoices, sales returns, purchases, expenses.
    ''' AppendSummaryTable reads them back by index 0 to 3, so the order here and there must match.
    ''' Only sales rows are split by IsReturnDocument. Purchase and expense returns stay inside
    ''' their own lines.
    ''' </summary>
    Private Function BuildSummaryCrossLines(detailTable As DataTable) As List(Of VatSummaryCrossLine)
        Dim summaryLines = New List(Of VatSummaryCrossLine)()
        AddTaxabilityCrossSummary(summaryLines, detailTable, "Sales / Invoices", Function(row) IsSalesRow(row) AndAlso Not IsReturnDocument(row))
        AddTaxabilityCrossSummary(summaryLines, detailTable, "Returns / Credit Notes", Function(row) IsSalesRow(row) AndAlso IsReturnDocument(row))
        AddTaxabilityCrossSummary(summaryLines, detailTable, "Purchases", AddressOf IsPurchaseRow)
        AddTaxabilityCrossSummary(summaryLines, detailTable, "Expenses", AddressOf IsExpenseRow)

        Return summaryLines
    End Function

    ''' <summary>
    ''' Splits one activity into taxable and non-taxable halves using IsTaxableVatRow. Each row that
    ''' matches the activity lands in exactly one half, so the two halves add up to the activity's
    ''' full totals.
    ''' </summary>
    Private Shared Sub AddTaxabilityCrossSummary(result As List(Of VatSummaryCrossLine), detailTable As DataTable, caption As String, basePredicate As Func(Of DataRow, Boolean))
        Dim taxableLine = BuildSummaryLine(detailTable, "Taxable", Function(row) MatchesPredicate(row, basePredicate) AndAlso IsTaxableVatRow(row))
        Dim nonTaxableLine = BuildSummaryLine(detailTable, "Non-Taxable", Function(row) MatchesPredicate(row, basePredicate) AndAlso Not IsTaxableVatRow(row))
        result.Add(New VatSummaryCrossLine(caption, taxableLine, nonTaxableLine))
    End Sub

    ''' <summary>
    ''' Scans the detail table three times, once for each amount, with the same predicate.
    ''' </summary>
    Private Shared Function BuildSummaryLine(detailTable As DataTable, caption As String, predicate As Func(Of DataRow, Boolean)) As VatSummaryLine
        Return New VatSummaryLine(
            caption,
            SumDisplayTaxable(detailTable, predicate),
            SumDisplayVat(detailTable, predicate),
            SumDisplayTotal(detailTable, predicate))
    End Function

    ''' <summary>
    ''' Renders a cross-tab with seven columns: a label column, then Amount, VAT and Total under
    ''' Taxable and again under Non-Taxable. The colgroup widths of 22% + 6 × 13% sum to 100%.
    ''' </summary>
    Private Sub AppendSummaryTable(html As StringBuilder, summaryLines As List(Of VatSummaryCrossLine), outputVat As Decimal, inputVat As Decimal, netVat As Decimal)
        html.AppendLine("<section class=""summary-table-section"" aria-label=""VAT summary by taxability"">")
        html.AppendLine("<h2 class=""section-title"">VAT Summary by Activity &amp; Taxability</h2>")
        html.AppendLine("<p class=""section-note"">Sales, purchases, and expenses grouped into clear output/input VAT sections</p>")
        html.AppendLine("<div class=""table-wrap"">")
        html.AppendLine("<table class=""report-table summary-table summary-crosstab"">")
        html.AppendLine("<caption class=""sr-only"">VAT Summary by Activity and Taxability</caption>")
        html.AppendLine("<colgroup><col style=""width:22%""><col style=""width:13%""><col style=""width:13%""><col style=""width:13%""><col style=""width:13%""><col style=""width:13%""><col style=""width:13%""></colgroup>")
        html.AppendLine("<thead>")
        html.AppendLine("<tr>")
        html.AppendLine("<th scope=""col"" rowspan=""2"" class=""summary-head-activity"">Activity / Line</th>")
        html.AppendLine("<th scope=""colgroup"" colspan=""3"" class=""summary-head-taxable"">Taxable</th>")
        html.AppendLine("<th scope=""colgroup"" colspan=""3"" class=""summary-head-non-taxable"">Non-Taxable</th>")
        html.AppendLine("</tr>")
        html.AppendLine("<tr class=""summary-subhead"">")
        html.AppendLine("<th scope=""col"" class=""num"">Amount</th>")
        html.AppendLine("<th scope=""col"" class=""num"">VAT</th>")
        html.AppendLine("<th scope=""col"" class=""num"">Total</th>")
        html.AppendLine("<th scope=""col"" class=""num non-taxable-subhead"">Amount</th>")
        html.AppendLine("<th scope=""col"" class=""num non-taxable-subhead"">VAT</th>")
        html.AppendLine("<th scope=""col"" class=""num non-taxable-subhead"">Total</th>")
        html.AppendLine("</tr>")
        html.AppendLine("</thead>")
        html.AppendLine("<tbody>")
        ' Each lookup by index falls back to a zero-filled line. A shorter or partly null list
        ' still renders every row, showing 0 amounts.
        Dim salesLine = GetSummaryCrossLine(summaryLines, 0, "Sales / Invoices")
        Dim returnLine = GetSummaryCrossLine(summaryLines, 1, "Returns / Credit Notes")
        Dim purchaseLine = GetSummaryCrossLine(summaryLines, 2, "Purchases")
        Dim expenseLine = GetSummaryCrossLine(summaryLines, 3, "Expenses")
        ' The output subtotal adds invoices and returns. Return amounts are already negative, so
        ' the subtotal is net of returns.
        Dim outputSectionLines = New List(Of VatSummaryCrossLine) From {salesLine, returnLine}
        Dim inputSectionLines = New List(Of VatSummaryCrossLine) From {purchaseLine, expenseLine}

        AppendSummaryGroupRow(html, "Output VAT - Sales")
        AppendSummaryActivityRow(html, salesLine, False)
        AppendSummaryActivityRow(html, returnLine, True)
        AppendSummarySubtotalRow(html, "Output Section Total", outputSectionLines)
        AppendSummaryGroupRow(html, "Input VAT - Purchases & Expenses")
        AppendSummaryActivityRow(html, purchaseLine, False)
        AppendSummaryActivityRow(html, expenseLine, False)
        AppendSummarySubtotalRow(html, "Input Section Total", inputSectionLines)
        html.AppendLine("</tbody>")
        html.AppendLine("<tfoot>")
        ' The net position sits in tfoot, after both section subtotals.
        AppendSummaryNetFooter(html, outputVat, inputVat, netVat)
        html.AppendLine("</tfoot>")
        html.AppendLine("</table>")
        html.AppendLine("</div>")
        html.AppendLine("</section>")
    End Sub

    ''' <summary>
    ''' Returns the line at the given index when the list has one there and it is not null.
    ''' Otherwise returns a zero line carrying the fallback caption.
    ''' </summary>
    Private Shared Function GetSummaryCrossLine(summaryLines As List(Of VatSummaryCrossLine), index As Integer, fallbackCaption As String) As VatSummaryCrossLine
        If summaryLines IsNot Nothing AndAlso index >= 0 AndAlso index < summaryLines.Count AndAlso summaryLines(index) IsNot Nothing Then
            Return summaryLines(index)
        End If

        Return CreateEmptyCrossLine(fallbackCaption)
    End Function

    Private Shared Function CreateEmptyCrossLine(caption As String) As VatSummaryCrossLine
        Return New VatSummaryCrossLine(caption, CreateEmptySummaryLine("Taxable"), CreateEmptySummaryLine("Non-Taxable"))
    End Function

    Private Shared Function CreateEmptySummaryLine(caption As String) As VatSummaryLine
        Return New VatSummaryLine(caption, 0D, 0D, 0D)
    End Function

    Private Shared Sub AppendSummaryGroupRow(html As StringBuilder, caption As String)
        html.AppendLine("<tr class=""summary-group-row"">")
        ' colspan 7 makes the group heading span the full table width.
        html.AppendLine($"<th scope=""rowgroup"" colspan=""7""><span class=""summary-group-dot""></span>{HtmlEncode(caption)}</th>")
        html.AppendLine("</tr>")
    End Sub

    ''' <summary>
    ''' The child class indents the row label. Only the returns line is written as a child, so it
    ''' appears nested under sales.
    ''' </summary>
    Private Shared Sub AppendSummaryActivityRow(html As StringBuilder, line As VatSummaryCrossLine, isChildRow As Boolean)
        Dim cssClass = If(isChildRow, "summary-activity-row summary-child-row", "summary-activity-row")
        html.AppendLine($"<tr class=""{cssClass}"">")
        AppendRowHeaderCell(html, line.Caption, "summary-label")
        AppendMoneyCell(html, line.TaxableLine.TaxableAmount)
        AppendMoneyCell(html, line.TaxableLine.VatAmount)
        AppendMoneyCell(html, line.TaxableLine.TotalAmount)
        AppendMoneyCell(html, line.NonTaxableLine.TaxableAmount)
        AppendMoneyCell(html, line.NonTaxableLine.VatAmount)
        AppendMoneyCell(html, line.NonTaxableLine.TotalAmount)
        html.AppendLine("</tr>")
    End Sub

    ''' <summary>
    ''' Subtotals are summed from the amounts stored in the cross lines, not rescanned from the
    ''' detail table. Each subtotal therefore equals the sum of the activity rows printed above it.
    ''' </summary>
    Private Shared Sub AppendSummarySubtotalRow(html As StringBuilder, caption As String, sectionLines As List(Of VatSummaryCrossLine))
        html.AppendLine("<tr class=""summary-subtotal-row"">")
        AppendRowHeaderCell(html, caption, "summary-label")
        AppendMoneyCell(html, SumSummaryTaxableAmount(sectionLines, True))
        AppendMoneyCell(html, SumSummaryVatAmount(sectionLines, True))
        AppendMoneyCell(html, SumSummaryTotalAmount(sectionLines, True))
        AppendMoneyCell(html, SumSummaryTaxableAmount(sectionLines, False))
        AppendMoneyCell(html, SumSummaryVatAmount(sectionLines, False))
        AppendMoneyCell(html, SumSummaryTotalAmount(sectionLines, False))
        html.AppendLine("</tr>")
    End Sub

    ''' <summary>
    ''' The caption and amount follow the sign of netVat: 250 shows as VAT Payable 250, and -40
    ''' shows as VAT Refundable 40. The label cell plus three cells of colspan 2 fill the seven
    ''' columns.
    ''' </summary>
    Private Shared Sub AppendSummaryNetFooter(html As StringBuilder, outputVat As Decimal, inputVat As Decimal, netVat As Decimal)
        Dim netVatCaption = If(netVat >= 0D, "VAT Payable", "VAT Refundable")
        Dim netVatAmount = If(netVat >= 0D, netVat, Math.Abs(netVat))

        html.AppendLine("<tr class=""summary-net"">")
        html.AppendLine("<th scope=""row"" class=""summary-net-label"">Net VAT Position</th>")
        AppendSummaryNetMetricCell(html, "Output VAT", outputVat, 2)
        AppendSummaryNetMetricCell(html, "Less Input VAT", inputVat, 2)
        AppendSummaryNetMetricCell(html, netVatCaption, netVatAmount, 2)
        html.AppendLine("</tr>")
    End Sub

    Private Shared Sub AppendSummaryNetMetricCell(html As StringBuilder, labelText As String, value As Decimal, columnSpan As Integer)
        ' The colspan is written with the invariant culture, so the attribute is plain ASCII
        ' digits under any culture.
        html.AppendLine($"<td colspan=""{columnSpan.ToString(CultureInfo.InvariantCulture)}"" class=""summary-net-metric""><span class=""summary-net-caption"">{HtmlEncode(labelText)}</span><strong class=""summary-net-value"">{HtmlEncode(FormatMoney(value))}</strong></td>")
    End Sub

    Private Shared Function SumSummaryTaxableAmount(summaryLines As List(Of VatSummaryCrossLine), taxableBucket As Boolean) As Decimal
        Return SumSummaryAmount(summaryLines, taxableBucket, Function(line) line.TaxableAmount)
    End Function

    Private Shared Function SumSummaryVatAmount(summaryLines As List(Of VatSummaryCrossLine), taxableBucket As Boolean) As Decimal
        Return SumSummaryAmount(summaryLines, taxableBucket, Function(line) line.VatAmount)
    End Function

    Private Shared Function SumSummaryTotalAmount(summaryLines As List(Of VatSummaryCrossLine), taxableBucket As Boolean) As Decimal
        Return SumSummaryAmount(summaryLines, taxableBucket, Function(line) line.TotalAmount)
    End Function

    ''' <summary>
    ''' For each cross line, picks the taxable or non-taxable half and adds one amount from it
    ''' through valueGetter. A null list, getter, line or half adds nothing instead of failing.
    ''' </summary>
    Private Shared Function SumSummaryAmount(summaryLines As List(Of VatSummaryCrossLine), taxableBucket As Boolean, valueGetter As Func(Of VatSummaryLine, Decimal)) As Decimal
        If summaryLines Is Nothing OrElse valueGetter Is Nothing Then
            Return 0D
        End If

        Dim total As Decimal = 0D
        For Each summaryLine In summaryLines
            If summaryLine Is Nothing Then
                Continue For
            End If

            Dim amountLine = If(taxableBucket, summaryLine.TaxableLine, summaryLine.NonTaxableLine)
            If amountLine IsNot Nothing Then
                total += valueGetter(amountLine)
            End If
        Next

        Return total
    End Function

    ''' <summary>
    ''' Writes one table row per detail row in DataSet order, across eleven columns whose colgroup
    ''' widths add up to 100%. A grand total row follows. It uses the same display sums with no
    ''' predicate, so it covers every row, adjustments included.
    ''' </summary>
    Private Sub AppendDetailTable(html As StringBuilder, detailTable As DataTable, fromDate As Date, toDate As Date, branchName As String)
        html.AppendLine("<section id=""detail"" class=""detail-section"" aria-label=""Detailed transaction appendix"">")
        html.AppendLine("<div class=""detail-header"">")
        html.AppendLine("<div class=""detail-title"">")
        html.AppendLine("<h2 class=""section-title"">Detailed Transactions</h2>")
        html.AppendLine("<p class=""section-note"">Complete posted transaction listing</p>")
        html.AppendLine("</div>")
        html.AppendLine("<div class=""detail-meta"">")
        html.AppendLine($"<div><strong>Date Range:</strong> {HtmlEncode($"{FormatDateForDisplay(fromDate)} - {FormatDateForDisplay(toDate)}")}</div>")
        html.AppendLine($"<div><strong>Branch:</strong> {HtmlEncode(branchName)}</div>")
        html.AppendLine("</div>")
        html.AppendLine("</div>")
        html.AppendLine("<div class=""table-wrap detail-table-wrap"">")
        html.AppendLine("<table class=""report-table detail-table"">")
        html.AppendLine("<caption>Complete posted transaction listing</caption>")
        html.AppendLine("<colgroup>")
        html.AppendLine("<col style=""width:6%""><col style=""width:6%""><col style=""width:8%""><col style=""width:6%""><col style=""width:9%""><col style=""width:18%""><col style=""width:21%""><col style=""width:5%""><col style=""width:7%""><col style=""width:6%""><col style=""width:8%"">")
        html.AppendLine("</colgroup>")
        html.AppendLine("<thead><tr>")
        AppendHeaderCell(html, "Date")
        AppendHeaderCell(html, "Type")
        AppendHeaderCell(html, "Direction")
        AppendHeaderCell(html, "Doc Type")
        AppendHeaderCell(html, "Doc Ref")
        AppendHeaderCell(html, "Party / Account")
        AppendHeaderCell(html, "Item / Expense")
        AppendHeaderCell(html, "Qty", "num")
        AppendHeaderCell(html, "Taxable", "num")
        AppendHeaderCell(html, "VAT", "num")
        AppendHeaderCell(html, "Total", "num")
        html.AppendLine("</tr></thead>")
        html.AppendLine("<tbody>")

        For Each row As DataRow In detailTable.Rows
            html.AppendLine("<tr>")
            ' A missing or unparseable date becomes Date.MinValue and renders as a blank cell.
            AppendTextCell(html, FormatDateForDisplay(GetDateValue(GetColumnValue(row, "doc_date"))), "center nowrap")
            AppendTextCell(html, GetStringValue(GetColumnValue(row, "mode")), "center nowrap")
            AppendTextCell(html, BuildVatDirectionCaption(row), "center nowrap")
            AppendTextCell(html, GetStringValue(GetColumnValue(row, "doc_type")), "center nowrap")
            AppendTextCell(html, GetStringValue(GetColumnValue(row, "doc_ref")), "doc-ref")
            ' Party and item captions get dir=auto, so each name lays out in the direction of its
            ' own script.
            AppendTextCell(html, BuildPartyCaption(row), "mixed-text", True)
            AppendTextCell(html, BuildItemCaption(row), "mixed-text", True)
            ' Quantity is neither sign-normalized nor passed through the currency format. It is
            ' shown in invariant form.
            AppendTextCell(html, FormatQuantity(GetDecimalValue(GetColumnValue(row, "qty"))), "num")
            AppendMoneyCell(html, GetDisplayTaxable(row))
            AppendMoneyCell(html, GetDisplayVat(row))
            AppendMoneyCell(html, GetDisplayTotal(row))
            html.AppendLine("</tr>")
        Next

        ' One label cell, seven blank cells and three money cells keep the total row at eleven
        ' columns. It sits in tbody, so it prints once after the last data row.
        html.AppendLine("<tr class=""total"">")
        AppendTextCell(html, "Grand Total", "total-label")
        AppendTextCell(html, String.Empty)
        AppendTextCell(html, String.Empty)
        AppendTextCell(html, String.Empty)
        AppendTextCell(html, String.Empty)
        AppendTextCell(html, String.Empty)
        AppendTextCell(html, String.Empty)
        AppendTextCell(html, String.Empty)
        AppendMoneyCell(html, SumDisplayTaxable(detailTable, Nothing))
        AppendMoneyCell(html, SumDisplayVat(detailTable, Nothing))
        AppendMoneyCell(html, SumDisplayTotal(detailTable, Nothing))
        html.AppendLine("</tr>")
        html.AppendLine("</tbody>")
        html.AppendLine("</table>")
        html.AppendLine("</div>")
        html.AppendLine("</section>")
    End Sub

    ''' <summary>
    ''' Five audit counts are computed over the whole detail table, with no VAT type split, followed
    ''' by the active filters and a fixed source note.
    ''' </summary>
    Private Sub AppendAuditNotes(html As StringBuilder, detailTable As DataTable, fromDate As Date, toDate As Date)
        html.AppendLine("<section class=""audit-panel"" aria-label=""Audit snapshot and filters"">")
        html.AppendLine("<div class=""section-title"">Audit Snapshot and Filters</div>")
        html.AppendLine("<div class=""audit-grid"">")
        AppendAuditItem(html, "Rows Included", detailTable.Rows.Count.ToString(CultureInfo.InvariantCulture))
        ' Counts unique combinations of mode, document type and reference, so several item lines
        ' of one invoice count as a single document.
        AppendAuditItem(html, "Documents Included", CountDistinctDocuments(detailTable).ToString(CultureInfo.InvariantCulture))
        AppendAuditItem(html, "Adjustment Rows", CountRows(detailTable, AddressOf IsDocumentAdjustmentRow).ToString(CultureInfo.InvariantCulture))
        ' Zero-VAT is judged on the normalized VAT. The absolute value makes the sign irrelevant.
        AppendAuditItem(html, "Zero-VAT Rows", CountRows(detailTable, Function(row) Math.Abs(GetDisplayVat(row)) = 0D).ToString(CultureInfo.InvariantCulture))
        ' Return documents are counted across all modes, not only sales.
        AppendAuditItem(html, "Return / Credit Rows", CountRows(detailTable, AddressOf IsReturnDocument).ToString(CultureInfo.InvariantCulture))
        html.AppendLine("</div>")
        html.AppendLine($"<div class=""source-note""><strong>Filters:</strong> {HtmlEncode(BuildFilterCaption(fromDate, toDate))}</div>")
        html.AppendLine("<div class=""source-note"">This report uses posted ERP transactions returned by dbo.rpt_vat_details_report and is intended as VAT filing support. Final filing remains through the government portal.</div>")
        html.AppendLine("</section>")
    End Sub

    ''' <summary>
    ''' A null value becomes empty text. dir=auto lets mixed-script values such as branch names
    ''' display in their own direction.
    ''' </summary>
    Private Sub AppendMetaCell(html As StringBuilder, labelText As String, valueText As String)
        html.AppendLine($"<div class=""meta-cell""><span class=""meta-label"">{HtmlEncode(labelText)}</span><span class=""meta-value"" dir=""auto"">{HtmlEncode(If(valueText, String.Empty))}</span></div>")
    End Sub

    ''' <summary>
    ''' Highlights a card when its label contains Payable or Refundable in any letter case. Of the
    ''' three cards built here, only the net VAT card has such a label.
    ''' </summary>
    Private Sub AppendMetricCard(html As StringBuilder, labelText As String, hintText As String, value As Decimal)
        Dim cssClass = "metric-card"
        If labelText.IndexOf("Payable", StringComparison.OrdinalIgnoreCase) >= 0 OrElse labelText.IndexOf("Refundable", StringComparison.OrdinalIgnoreCase) >= 0 Then
            cssClass &= " metric-strong"
        End If

        html.AppendLine($"<div class=""{cssClass}""><span class=""metric-label"">{HtmlEncode(labelText)}</span><strong class=""metric-value num"" dir=""ltr"">{HtmlEncode(FormatMoney(value))}</strong><span class=""metric-hint"">{HtmlEncode(hintText)}</span></div>")
    End Sub

    Private Sub AppendAuditItem(html As StringBuilder, labelText As String, valueText As String)
        html.AppendLine($"<div class=""audit-item""><div class=""audit-item-inner""><span class=""meta-label"">{HtmlEncode(labelText)}</span><strong class=""audit-value num"" dir=""ltr"">{HtmlEncode(valueText)}</strong></div></div>")
    End Sub

    ''' <summary>
    ''' The class attribute is omitted entirely when no class is given. AppendTextCell and
    ''' AppendRowHeaderCell follow the same pattern.
    ''' </summary>
    Private Shared Sub AppendHeaderCell(html As StringBuilder, value As String, Optional cssClass As String = "")
        Dim cssText = If(String.IsNullOrWhiteSpace(cssClass), String.Empty, $" class=""{cssClass}""")
        html.AppendLine($"<th scope=""col""{cssText}>{HtmlEncode(value)}</th>")
    End Sub

    Private Shared Sub AppendTextCell(html As StringBuilder, value As String, Optional cssClass As String = "", Optional directionAuto As Boolean = False)
        Dim cssText = If(String.IsNullOrWhiteSpace(cssClass), String.Empty, $" class=""{cssClass}""")
        Dim directionText = If(directionAuto, " dir=""auto""", String.Empty)
        html.AppendLine($"<td{cssText}{directionText}>{HtmlEncode(value)}</td>")
    End Sub

    Private Shared Sub AppendRowHeaderCell(html As StringBuilder, value As String, Optional cssClass As String = "")
        Dim cssText = If(String.IsNullOrWhiteSpace(cssClass), String.Empty, $" class=""{cssClass}""")
        html.AppendLine($"<th scope=""row""{cssText}>{HtmlEncode(value)}</th>")
    End Sub

    ''' <summary>
    ''' Money cells always carry the num class and dir=ltr. Any extra class is appended after num.
    ''' </summary>
    Private Shared Sub AppendMoneyCell(html As StringBuilder, value As Decimal, Optional cssClass As String = "")
        Dim cssText = If(String.IsNullOrWhiteSpace(cssClass), "num", $"num {cssClass}")
        html.AppendLine($"<td class=""{cssText}"" dir=""ltr"">{HtmlEncode(FormatMoney(value))}</td>")
    End Sub

    ''' <summary>
    ''' Lists the chosen VAT types in a fixed order. Example: sales and expenses checked gives
    ''' "Types Sales, Expenses".
    ''' </summary>
    Private Function BuildFilterCaption(fromDate As Date, toDate As Date) As String
        Dim selectedTypes = New List(Of String)()
        If Me.chk_sales.Checked Then
            selectedTypes.Add("Sales")
        End If
        If Me.chk_purchase.Checked Then
            selectedTypes.Add("Purchase")
        End If
        If Me.chk_expenses.Checked Then
            selectedTypes.Add("Expenses")
        End If

        ' Shows the trimmed code followed by the name text from the lookup, or All parties when no
        ' code is entered. Example: code C001 with name Alpha gives "C001 Alpha".
        Dim partyCaption = If(String.IsNullOrWhiteSpace(GetSelectedCustomerCode()), "All parties", $"{GetSelectedCustomerCode()} {Me.customerLookup.NameText}")
        Return $"Date range {FormatDateForDisplay(fromDate)} - {FormatDateForDisplay(toDate)}; Branch {GetSelectedBranchName()}; Party {partyCaption}; Types {String.Join(", ", selectedTypes.ToArray())}"
    End Function

    ''' <summary>
    ''' Joins code and name with " - " when both are present. Otherwise it returns whichever one is
    ''' non-blank, or empty when both are blank. BuildItemCaption applies the same rule to item code
    ''' and name.
    ''' </summary>
    Private Shared Function BuildPartyCaption(row As DataRow) As String
        Dim partyCode = GetStringValue(GetColumnValue(row, "cust_code"))
        Dim partyName = GetStringValue(GetColumnValue(row, "cust_name"))
        If String.IsNullOrWhiteSpace(partyCode) Then
            Return partyName
        End If
        If String.IsNullOrWhiteSpace(partyName) Then
            Return partyCode
        End If
        Return $"{partyCode} - {partyName}"
    End Function

    Private Shared Function BuildItemCaption(row As DataRow) As String
        Dim itemCode = GetStringValue(GetColumnValue(row, "item_code"))
        Dim itemName = GetStringValue(GetColumnValue(row, "item_name"))
        If String.IsNullOrWhiteSpace(itemCode) Then
            Return itemName
        End If
        If String.IsNullOrWhiteSpace(itemName) Then
            Return itemCode
        End If
        Return $"{itemCode} - {itemName}"
    End Function

    ''' <summary>
    ''' The sign is (+) only when the normalized total, taxable and VAT amounts are all zero or
    ''' positive. Any negative gives (-). Example: a sales return with VAT normalized to -30 gives
    ''' "Output VAT (-)". A row whose mode is none of the three gets the sign alone.
    ''' </summary>
    Private Shared Function BuildVatDirectionCaption(row As DataRow) As String
        Dim sign = If(GetDisplayTotal(row) >= 0D AndAlso GetDisplayTaxable(row) >= 0D AndAlso GetDisplayVat(row) >= 0D, "(+)", "(-)")

        If IsSalesRow(row) Then
            Return If(IsDocumentAdjustmentRow(row), $"Output adjustment {sign}", $"Output VAT {sign}")
        End If
        If IsPurchaseRow(row) OrElse IsExpenseRow(row) Then
            Return If(IsDocumentAdjustmentRow(row), $"Input adjustment {sign}", $"Input VAT {sign}")
        End If

        Return sign
    End Function

    ''' <summary>
    ''' Null code text becomes empty. Because the text is trimmed, a code of only spaces counts as
    ''' no customer.
    ''' </summary>
    Private Function GetSelectedCustomerCode() As String
        Return If(Me.customerLookup.CodeText, String.Empty).Trim()
    End Function

    ''' <summary>
    ''' A null SelectedValue converts to an empty string, which ValidateFilters rejects.
    ''' </summary>
    Private Function GetSelectedBranchCode() As String
        Return Convert.ToString(Me.cmb_branch.SelectedValue).Trim()
    End Function

    ''' <summary>
    ''' Uses the displayed branch text and falls back to the branch code when that text is blank.
    ''' </summary>
    Private Function GetSelectedBranchName() As String
        Dim branchName = Convert.ToString(Me.cmb_branch.Text).Trim()
        If String.IsNullOrWhiteSpace(branchName) Then
            branchName = GetSelectedBranchCode()
        End If
        Return branchName
    End Function

    Private Shared Function SumDisplayTaxable(table As DataTable, predicate As Func(Of DataRow, Boolean)) As Decimal
        Return SumDisplayAmount(table, predicate, AddressOf GetDisplayTaxable)
    End Function

    Private Shared Function SumDisplayVat(table As DataTable, predicate As Func(Of DataRow, Boolean)) As Decimal
        Return SumDisplayAmount(table, predicate, AddressOf GetDisplayVat)
    End Function

    Private Shared Function SumDisplayTotal(table As DataTable, predicate As Func(Of DataRow, Boolean)) As Decimal
        Return SumDisplayAmount(table, predicate, AddressOf GetDisplayTotal)
    End Function

    ''' <summary>
    ''' A null table gives 0. A null predicate includes every row, which is how the grand totals are
    ''' computed.
    ''' </summary>
    Private Shared Function SumDisplayAmount(table As DataTable, predicate As Func(Of DataRow, Boolean), valueGetter As Func(Of DataRow, Decimal)) As Decimal
        If table Is Nothing Then
            Return 0D
        End If

        Dim total As Decimal = 0D
        For Each row As DataRow In table.Rows
            If MatchesPredicate(row, predicate) Then
                total += valueGetter(row)
            End If
        Next
        Return total
    End Function

    ''' <summary>
    ''' Nothing means match every row.
    ''' </summary>
    Private Shared Function MatchesPredicate(row As DataRow, predicate As Func(Of DataRow, Boolean)) As Boolean
        Return predicate Is Nothing OrElse predicate(row)
    End Function

    ''' <summary>
    ''' Prefers net_without_vat. When that is zero or missing, it derives the amount as net_price
    ''' minus vat_amt, for example 115 - 15 = 100, and then applies the sign rules.
    ''' </summary>
    Private Shared Function GetDisplayTaxable(row As DataRow) As Decimal
        Dim taxable = GetDecimalValue(GetColumnValue(row, "net_without_vat"))
        If taxable = 0D Then
            taxable = GetDecimalValue(GetColumnValue(row, "net_price")) - GetDecimalValue(GetColumnValue(row, "vat_amt"))
        End If
        Return NormalizeForVatRole(row, taxable)
    End Function

    ''' <summary>
    ''' Normalized VAT straight from vat_amt. A missing or null value reads as 0.
    ''' </summary>
    Private Shared Function GetDisplayVat(row As DataRow) As Decimal
        Return NormalizeForVatRole(row, GetDecimalValue(GetColumnValue(row, "vat_amt")))
    End Function

    ''' <summary>
    ''' Prefers net_price. When that is zero or missing, it derives the total as net_without_vat
    ''' plus vat_amt, for example 100 + 15 = 115, and then applies the sign rules.
    ''' </summary>
    Private Shared Function GetDisplayTotal(row As DataRow) As Decimal
        Dim total = GetDecimalValue(GetColumnValue(row, "net_price"))
        If total = 0D Then
            total = GetDecimalValue(GetColumnValue(row, "net_without_vat")) + GetDecimalValue(GetColumnValue(row, "vat_amt"))
        End If
        Return NormalizeForVatRole(row, total)
    End Function

    ''' <summary>
    ''' Uses vatCategory and falls back to vat_mode when vatCategory is blank or absent.
    ''' </summary>
    Private Shared Function GetVatCategoryDisplay(row As DataRow) As String
        Dim category = GetStringValue(GetColumnValue(row, "vatCategory"))
        If String.IsNullOrWhiteSpace(category) Then
            category = GetStringValue(GetColumnValue(row, "vat_mode"))
        End If
        Return category
    End Function

    ''' <summary>
    ''' Non-taxable markers are tested before taxable ones. This order matters, because
    ''' "NON-TAXABLE" also contains "TAXABLE" and would otherwise count as taxable. A blank or
    ''' unrecognised category falls back to whether the normalized VAT is non-zero. Example: an
    ''' unrecognised category X with VAT 12 counts as taxable.
    ''' </summary>
    Private Shared Function IsTaxableVatRow(row As DataRow) As Boolean
        Dim category = GetVatCategoryDisplay(row).Trim()
        If String.IsNullOrWhiteSpace(category) Then
            Return Math.Abs(GetDisplayVat(row)) > 0D
        End If

        Dim normalizedCategory = category.ToUpperInvariant()

        If normalizedCategory = "Z" OrElse normalizedCategory = "E" OrElse normalizedCategory = "O" OrElse normalizedCategory = "N" OrElse
           normalizedCategory.Contains("ZERO") OrElse normalizedCategory.Contains("EXEMPT") OrElse normalizedCategory.Contains("OUT OF SCOPE") OrElse
           normalizedCategory.Contains("OUT-OF-SCOPE") OrElse normalizedCategory.Contains("NON TAXABLE") OrElse normalizedCategory.Contains("NON-TAXABLE") Then
            Return False
        End If

        ' The "S " and "S-" prefixes also match longer labels that begin with that letter followed
        ' by a space or hyphen.
        If normalizedCategory = "S" OrElse normalizedCategory = "V" OrElse normalizedCategory.StartsWith("S ") OrElse normalizedCategory.StartsWith("S-") OrElse
           normalizedCategory.Contains("STANDARD") OrElse normalizedCategory.Contains("TAXABLE") Then
            Return True
        End If

        Return Math.Abs(GetDisplayVat(row)) > 0D
    End Function

    ''' <summary>
    ''' Adjustment rows keep their stored sign. Otherwise a positive value on a return document is
    ''' negated (100 becomes -100), and a negative value on a purchase row is made positive (-50
    ''' becomes 50). The return test runs first, so a purchase return stored as 50 becomes -50,
    ''' while one stored as -50 becomes 50 through the purchase test.
    ''' </summary>
    Private Shared Function NormalizeForVatRole(row As DataRow, value As Decimal) As Decimal
        If IsDocumentAdjustmentRow(row) Then
            Return value
        End If

        If IsReturnDocument(row) AndAlso value > 0D Then
            Return value * -1D
        End If

        If IsPurchaseRow(row) AndAlso value < 0D Then
            Return value * -1D
        End If

        Return value
    End Function

    ''' <summary>
    ''' Exact match on the trimmed mode, ignoring case. IsPurchaseRow and IsExpenseRow match
    ''' "Purchase" and "Expenses" the same way, so other spellings fall under none of the three.
    ''' </summary>
    Private Shared Function IsSalesRow(row As DataRow) As Boolean
        Return String.Equals(GetStringValue(GetColumnValue(row, "mode")), "Sales", StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function IsPurchaseRow(row As DataRow) As Boolean
        Return String.Equals(GetStringValue(GetColumnValue(row, "mode")), "Purchase", StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function IsExpenseRow(row As DataRow) As Boolean
        Return String.Equals(GetStringValue(GetColumnValue(row, "mode")), "Expenses", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Four document type codes mark a return whatever the mode. The value is trimmed and
    ''' upper-cased before comparison.
    ''' </summary>
    Private Shared Function IsReturnDocument(row As DataRow) As Boolean
        Dim docType = GetStringValue(GetColumnValue(row, "doc_type")).Trim().ToUpperInvariant()
        Return docType = "SR" OrElse docType = "CN" OrElse docType = "PC" OrElse docType = "PR"
    End Function

    ''' <summary>
    ''' A row counts as an adjustment when its barcode is DOC_ADJUSTMENT or its item code begins
    ''' with ADJ:, ignoring case. Adjustment rows keep their stored signs throughout.
    ''' </summary>
    Private Shared Function IsDocumentAdjustmentRow(row As DataRow) As Boolean
        Dim barcode = GetStringValue(GetColumnValue(row, "barcode")).Trim()
        If String.Equals(barcode, "DOC_ADJUSTMENT", StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If

        Dim itemCode = GetStringValue(GetColumnValue(row, "item_code")).Trim()
        Return itemCode.StartsWith("ADJ:", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' A null table gives 0. A null predicate counts every row.
    ''' </summary>
    Private Shared Function CountRows(table As DataTable, predicate As Func(Of DataRow, Boolean)) As Integer
        If table Is Nothing Then
            Return 0
        End If

        Dim total As Integer = 0
        For Each row As DataRow In table.Rows
            If predicate Is Nothing OrElse predicate(row) Then
                total += 1
            End If
        Next
        Return total
    End Function

    ''' <summary>
    ''' The key joins mode, document type and reference with "|". The comparer ignores case, so
    ''' inv-1 and INV-1 count once, and rows with all three blank share a single key.
    ''' </summary>
    Private Shared Function CountDistinctDocuments(table As DataTable) As Integer
        If table Is Nothing Then
            Return 0
        End If

        Dim uniqueDocs As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
        For Each row As DataRow In table.Rows
            Dim key = $"{GetStringValue(GetColumnValue(row, "mode"))}|{GetStringValue(GetColumnValue(row, "doc_type"))}|{GetStringValue(GetColumnValue(row, "doc_ref"))}"
            If Not uniqueDocs.ContainsKey(key) Then
                uniqueDocs.Add(key, True)
            End If
        Next
        Return uniqueDocs.Count
    End Function

    ''' <summary>
    ''' Reads only row 0. It returns the first listed column that exists and holds non-blank text,
    ''' or empty when no column qualifies or the table has no rows.
    ''' </summary>
    Private Shared Function GetCompanyField(companyTable As DataTable, ParamArray names As String()) As String
        If companyTable Is Nothing OrElse companyTable.Rows.Count = 0 Then
            Return String.Empty
        End If

        For Each fieldName In names
            If companyTable.Columns.Contains(fieldName) Then
                Dim value = GetStringValue(companyTable.Rows(0)(fieldName))
                If Not String.IsNullOrWhiteSpace(value) Then
                    Return value
                End If
            End If
        Next

        Return String.Empty
    End Function

    ''' <summary>
    ''' A missing row, table or column gives DBNull. The string, decimal and date helpers turn that
    ''' into blank, 0 or Date.MinValue instead of raising an error.
    ''' </summary>
    Private Shared Function GetColumnValue(row As DataRow, columnName As String) As Object
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then
            Return DBNull.Value
        End If
        Return row(columnName)
    End Function

    ''' <summary>
    ''' DBNull and Nothing become empty. Other values are converted and trimmed, so surrounding
    ''' spaces never affect comparisons.
    ''' </summary>
    Private Shared Function GetStringValue(value As Object) As String
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return String.Empty
        End If
        Return Convert.ToString(value).Trim()
    End Function

    ''' <summary>
    ''' Common numeric types convert directly. Any other value is parsed as text with
    ''' NumberStyles.Any, first under the current culture and then under the invariant culture. Text
    ''' that fails both reads as 0.
    ''' </summary>
    Private Shared Function GetDecimalValue(value As Object) As Decimal
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return 0D
        End If

        If TypeOf value Is Decimal Then
            Return CDec(value)
        End If
        If TypeOf value Is Double Then
            Return Convert.ToDecimal(value)
        End If
        If TypeOf value Is Single Then
            Return Convert.ToDecimal(value)
        End If
        If TypeOf value Is Integer Then
            Return Convert.ToDecimal(value)
        End If
        If TypeOf value Is Long Then
            Return Convert.ToDecimal(value)
        End If

        Dim valueText = Convert.ToString(value).Trim()
        Dim parsed As Decimal
        If Decimal.TryParse(valueText, NumberStyles.Any, CultureInfo.CurrentCulture, parsed) Then
            Return parsed
        End If
        If Decimal.TryParse(valueText, NumberStyles.Any, CultureInfo.InvariantCulture, parsed) Then
            Return parsed
        End If
        Return 0D
    End Function

    ''' <summary>
    ''' Date.MinValue serves as the "no date" result. FormatDateForDisplay turns it into blank text.
    ''' </summary>
    Private Shared Function GetDateValue(value As Object) As Date
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return Date.MinValue
        End If
        If TypeOf value Is Date Then
            Return CDate(value)
        End If
        Dim parsed As Date
        If Date.TryParse(Convert.ToString(value), parsed) Then
            Return parsed
        End If
        Return Date.MinValue
    End Function

    ''' <summary>
    ''' Takes an Object but receives decimals here, which pass straight through GetDecimalValue. If
    ''' the configured currency format string throws, the plain invariant form is used instead.
    ''' </summary>
    Private Shared Function FormatMoney(value As Object) As String
        Dim amount = GetDecimalValue(value)
        Try
            Return amount.ToString(Code.Currency_Format)
        Catch
            Return amount.ToString(CultureInfo.InvariantCulture)
        End Try
    End Function

    Private Shared Function FormatQuantity(value As Decimal) As String
        Return value.ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Uses the application's global date format. If formatting throws, it falls back to the
    ''' invariant culture's default date text.
    ''' </summary>
    Private Shared Function FormatDateForSql(value As Date) As String
        Try
            Return Format(value, Code.GlobalDatedFromat)
        Catch
            Return value.ToString(CultureInfo.InvariantCulture)
        End Try
    End Function

    ''' <summary>
    ''' Date.MinValue renders as empty, so missing detail dates leave a blank cell.
    ''' </summary>
    Private Shared Function FormatDateForDisplay(value As Date) As String
        If value = Date.MinValue Then
            Return String.Empty
        End If

        Try
            Return Format(value, Code.GlobalDatedFromat)
        Catch
            Return value.ToString(CultureInfo.CurrentCulture)
        End Try
    End Function

    ''' <summary>
    ''' Appends a 24-hour time to the formatted date, for example "&lt;date&gt; 14:05".
    ''' </summary>
    Private Shared Function FormatDateTimeForDisplay(value As Date) As String
        Return $"{FormatDateForDisplay(value)} {value.ToString("HH:mm", CultureInfo.InvariantCulture)}"
    End Function

    ''' <summary>
    ''' Null becomes empty before encoding, so callers may pass Nothing.
    ''' </summary>
    Private Shared Function HtmlEncode(value As String) As String
        Return WebUtility.HtmlEncode(If(value, String.Empty))
    End Function

    ''' <summary>
    ''' Holds one set of Amount, VAT and Total figures with a caption of "Taxable" or "Non-Taxable".
    ''' Its values are fixed once the constructor returns in this file.
    ''' </summary>
    Private Class VatSummaryLine
        Public Property Caption As String
        Public Property TaxableAmount As Decimal
        Public Property VatAmount As Decimal
        Public Property TotalAmount As Decimal

        Public Sub New(lineCaption As String, lineTaxableAmount As Decimal, lineVatAmount As Decimal, lineTotalAmount As Decimal)
            Me.Caption = lineCaption
            Me.TaxableAmount = lineTaxableAmount
            Me.VatAmount = lineVatAmount
            Me.TotalAmount = lineTotalAmount
        End Sub
    End Class

    ''' <summary>
    ''' Pairs an activity caption with its taxable and non-taxable halves. These are the row units
    ''' that the cross-tab prints and subtotals.
    ''' </summary>
    Private Class VatSummaryCrossLine
        Public Property Caption As String
        Public Property TaxableLine As VatSummaryLine
        Public Property NonTaxableLine As VatSummaryLine

        Public Sub New(lineCaption As String, lineTaxable As VatSummaryLine, lineNonTaxable As VatSummaryLine)
            Me.Caption = lineCaption
            Me.TaxableLine = lineTaxable
            Me.NonTaxableLine = lineNonTaxable
        End Sub
    End Class

End Class
