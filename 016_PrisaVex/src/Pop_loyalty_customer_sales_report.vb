' Builds a loyalty-customer report for a date range and optional branch, location and customer
' filters, and opens it as HTML in a viewer window. The print handler checks the two dates, then
' runs the same stored procedure twice: once for the chosen range and once from a fixed early date
' up to the To date. The first result supplies the detail rows and most KPI totals. The second is
' folded into per-customer point balances. The two are merged into one HTML string, and every
' label, caption and layout direction follows a single language flag read through ReportText.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Text

Public Class Pop_loyalty_customer_sales_report
    ''' <summary>
    ''' Branches are loaded before locations because load_Inventory is given the branch that
    ''' load_branches leaves selected. ApplyUiLanguage runs first so the captions are in place
    ''' before any data binding starts.
    ''' </summary>
    Private Sub popdailysales_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ApplyUiLanguage()
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        load_branches(cmb_branch, True)
        load_Inventory(cmb_loc, cmb_branch.SelectedValue, True)
        cmb_loc.SelectedValue = Default_Location_Code
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        txt_customer.Clear()
        txt_custoemr_name.Clear()
        ' The guards stop SelectedIndex = 0 from throwing on an unbound or empty combo. Resetting
        ' the branch raises SelectedIndexChanged, which reloads the locations before the location
        ' index is reset on the next line.
        If cmb_branch.DataSource IsNot Nothing AndAlso cmb_branch.Items.Count > 0 Then cmb_branch.SelectedIndex = 0
        If cmb_loc.DataSource IsNot Nothing AndAlso cmb_loc.Items.Count > 0 Then cmb_loc.SelectedIndex = 0
    End Sub
    Public Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Dim fromDate As New Date()
        Dim toDate As New Date()
        ' TryGetReportDate shows its own warning that names the bad field, so the handler only has
        ' to return here.
        If Not TryGetReportDate(MaskedTextBox1.Text, ReportText("From Date", "من تاريخ"), fromDate) Then Return
        If Not TryGetReportDate(MaskedTextBox2.Text, ReportText("To Date", "إلى تاريخ"), toDate) Then Return

        ' Both dates have already been cut to midnight, so a one-day range such as 2024-03-05 to
        ' 2024-03-05 passes this check.
        If fromDate.Date > toDate.Date Then
            MessageBox.Show(ReportText("From Date cannot be after To Date.", "لا يمكن أن يكون تاريخ البداية بعد تاريخ النهاية."), ReportText("Loyalty Customer Report", "تقرير ولاء العملاء"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            MaskedTextBox1.Focus()
            Return
        End If

        Try
            SetBusyState(True)
            ' This first query is limited to the chosen range and feeds the detail rows and the
            ' range KPIs.
            Dim dt As DataTable = LoadReportData(fromDate, toDate)
            ' This second query uses the same customer, branch and location filters but starts at
            ' LoyaltyBalanceStartDate. It therefore covers all point history up to the To date and
            ' feeds the balance figures.
            Dim balanceDt As DataTable = LoadReportData(LoyaltyBalanceStartDate(), toDate)
            ' The report still opens when the range has no rows but the customer has earlier
            ' points. In that case the table is empty while Balance To Date is not zero.
            If (dt Is Nothing OrElse dt.Rows.Count = 0) AndAlso (balanceDt Is Nothing OrElse balanceDt.Rows.Count = 0) Then
                MessageBox.Show(ReportText("No loyalty transactions found for the selected filters.", "لا توجد حركات ولاء للفلتر المحدد."), ReportText("Loyalty Customer Report", "تقرير ولاء العملاء"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            ' If() replaces a null range table with an empty one, because BuildLoyaltyReportHtml
            ' loops over table.Rows without checking for null.
            Dim html As String = BuildLoyaltyReportHtml(If(dt, New DataTable("loyalty_customer_report")), balanceDt, fromDate, toDate)
            Dim viewer As New frmhtmlReportViewer(ReportText("Loyalty Customer Report", "تقرير ولاء العملاء"), html)
            viewer.Show()
        Catch sqlex As SqlException
            MsgBox(sqlex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            ' The Finally block also runs after the early Return for an empty result, so the
            ' buttons and cursor are always restored.
            SetBusyState(False)
        End Try
    End Sub

    ''' <summary>
    ''' Each call opens and disposes its own connection, command and adapter. Dates are sent as
    ''' yyyy-MM-dd text so that the server does not depend on the client culture. Blank filters are
    ''' sent as SQL NULL through AddNullableText.
    ''' </summary>
    Private Function LoadReportData(fromDate As Date, toDate As Date) As DataTable
        Using conn As SqlConnection = GetConnection(60)
            Using cmd As New SqlCommand("load_loyalty_customer_report", conn)
                cmd.CommandType = CommandType.StoredProcedure
                ' A CommandTimeout of 0 makes the command wait without limit, which matters
                ' because the balance query can cover the whole history.
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@fromdate", SqlDbType.VarChar, 50).Value = fromDate.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
                cmd.Parameters.Add("@todate", SqlDbType.VarChar, 50).Value = toDate.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
                AddNullableText(cmd, "@cust_code", txt_customer.Text, 50)
                AddNullableText(cmd, "@branch_code", SelectedComboValue(cmb_branch), 50)
                AddNullableText(cmd, "@loc_code", SelectedComboValue(cmb_loc), 50)

                Dim dt As New DataTable("loyalty_customer_report")
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
                Return dt
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Opens the customer lookup as a modal dialog and copies the code and name from the chosen row
    ''' only when the dialog returns OK.
    ''' </summary>
    Private Sub txt_customer_DoubleClick(sender As Object, e As EventArgs) Handles txt_customer.DoubleClick
        Using f As New Cus_List_Help
            If f.ShowDialog = DialogResult.OK Then
                txt_customer.Text = Convert.ToString(f.Selected_Customer.Cells("code").Value)
                txt_custoemr_name.Text = Convert.ToString(f.Selected_Customer.Cells("name").Value)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' A blank code clears the shown name. Otherwise the typed text is placed in the lookup's
    ''' search box, and the code and name are copied only if the lookup grid then has a selected
    ''' row. If it has none, both text boxes keep their current values.
    ''' </summary>
    Private Sub txt_customer_Validating(sender As Object, e As CancelEventArgs) Handles txt_customer.Validating
        If String.IsNullOrWhiteSpace(txt_customer.Text) Then
            txt_custoemr_name.Clear()
            Return
        End If

        Using f As New Cus_List_Help
            f.TXTFIND.Text = txt_customer.Text
            If f.DataGridView1.SelectedRows.Count > 0 Then
                txt_customer.Text = Convert.ToString(f.Selected_Customer.Cells("code").Value)
                txt_custoemr_name.Text = Convert.ToString(f.Selected_Customer.Cells("name").Value)
            End If
        End Using
    End Sub

    Private Sub cmb_branch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_branch.SelectedIndexChanged
        ' While the combo is being data-bound, SelectedValue can be the whole DataRowView rather
        ' than the code. Reloading the locations with that value is skipped.
        If TypeOf cmb_branch.SelectedValue Is DataRowView Then Exit Sub
        load_Inventory(cmb_loc, cmb_branch.SelectedValue, True)
    End Sub

    ''' <summary>
    ''' Sets every visible caption and the right-to-left layout from the language flag. The
    ''' accessible names of the inputs copy the label texts, so those labels must be set before the
    ''' last assignments.
    ''' </summary>
    Private Sub ApplyUiLanguage()
        Dim isArabic As Boolean = IsArabicReport()
        Me.Text = ReportText("Loyalty Customer Report", "تقرير ولاء العملاء")
        Me.RightToLeft = If(isArabic, System.Windows.Forms.RightToLeft.Yes, System.Windows.Forms.RightToLeft.No)
        lblTitle.Text = ReportText("Loyalty Customer Report", "تقرير ولاء العملاء")
        lblSubtitle.Text = ReportText("Selected-item points, discounts, vouchers, and return reversals.", "نقاط وخصومات وقسائم الأصناف المحددة ومرتجعاتها.")
        filterGroup.Text = ReportText("Report Filters", "فلاتر التقرير")
        Label5.Text = ReportText("From Date", "من تاريخ")
        Label3.Text = ReportText("To Date", "إلى تاريخ")
        Label10.Text = ReportText("Branch", "الفرع")
        Label9.Text = ReportText("Location", "الموقع")
        Label7.Text = ReportText("Customer", "العميل")
        lblCustomerName.Text = ReportText("Customer Name", "اسم العميل")
        btnPrint.Text = ReportText("Preview HTML", "معاينة HTML")
        btnClear.Text = ReportText("Reset", "إعادة ضبط")
        btnCancel.Text = ReportText("Cancel", "إلغاء")

        txt_customer.AccessibleName = ReportText("Customer Code", "كود العميل")
        txt_custoemr_name.AccessibleName = ReportText("Customer Name", "اسم العميل")
        cmb_branch.AccessibleName = Label10.Text
        cmb_loc.AccessibleName = Label9.Text
        MaskedTextBox1.AccessibleName = Label5.Text
        MaskedTextBox2.AccessibleName = Label3.Text
    End Sub

    ''' <summary>
    ''' Makes one pass over the range rows, building the table rows and the KPI sums together. The
    ''' balance rows are turned into a dictionary first, so each detail row can look up its
    ''' customer's balance.
    ''' </summary>
    Private Function BuildLoyaltyReportHtml(
        ByVal table As DataTable,
        ByVal balanceTable As DataTable,
        ByVal fromDate As Date,
        ByVal toDate As Date
    ) As String
        Dim isArabic As Boolean = IsArabicReport()
        Dim direction As String = If(isArabic, "rtl", "ltr")
        Dim title As String = ReportText("Loyalty Customer Report", "تقرير ولاء العملاء")
        Dim companyName As String = FinancialReportHtmlHelper.ResolveCompanyName()
        Dim generatedAt As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture)
        Dim rowsHtml As New StringBuilder()

        Dim balanceByCustomer As Dictionary(Of String, Decimal) = BuildBalanceByCustomer(balanceTable)
        Dim pointsEarned As Decimal = 0D
        Dim pointsUsed As Decimal = 0D
        Dim reversedPoints As Decimal = 0D
        Dim discountTotal As Decimal = 0D
        Dim voucherCount As Integer = 0
        Dim netPoints As Decimal = 0D
        Dim totalBalance As Decimal

        For Each row As DataRow In table.Rows
            ' benefit_type is upper-cased so that "points" and "POINTS" are counted the same way.
            ' mode is kept as it is and matched later without regard to case.
            Dim benefitType As String = TextValue(row, "benefit_type").ToUpperInvariant()
            Dim mode As String = TextValue(row, "mode")
            Dim pointsDelta As Decimal = PointDeltaValue(row)
            Dim discount As Decimal = DecimalValue(row, "discount_amt")

            ' The discount total adds every row's discount_amt, whatever its benefit type.
            discountTotal += discount

            ' Each POINTS row adds its signed delta to net points and then falls into exactly one
            ' bucket. For example, a row with mode "Used" and -50 adds 50 to Used. A row with -20
            ' and any other mode adds 20 to Reversed. A row with +30 adds 30 to Earned. Net points
            ' would then be -40.
            If benefitType = "POINTS" Then
                netPoints += pointsDelta
                If mode.IndexOf("Used", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    pointsUsed += Math.Abs(pointsDelta)
                ElseIf pointsDelta < 0 OrElse BoolValue(row, "is_reversal") Then
                    reversedPoints += Math.Abs(pointsDelta)
                Else
                    pointsEarned += pointsDelta
                End If
            ElseIf benefitType = "VOUCHER" Then
                ' Vouchers are counted once per row, not per distinct voucher_doc_ref.
                voucherCount += 1
            End If

            rowsHtml.AppendLine("<tr>")
            AppendCell(rowsHtml, DateValue(row, "stampdatetime"), "nowrap")
            AppendCell(rowsHtml, CustomerText(row), "customer-cell")
            AppendCell(rowsHtml, TextValue(row, "bill_no"), "nowrap")
            AppendCell(rowsHtml, ItemText(row), "item-cell")
            AppendCell(rowsHtml, RuleText(row), "rule-cell")
            AppendCell(rowsHtml, BenefitText(row), "nowrap")
            AppendNumberCell(rowsHtml, pointsDelta)
            AppendNumberCell(rowsHtml, discount)
            ' The balance column shows the customer's total up to the To date. It repeats the same
            ' value on each of that customer's rows rather than a running figure.
            AppendNumberCell(rowsHtml, CustomerBalanceValue(balanceByCustomer, TextValue(row, "cust_code")))
            AppendCell(rowsHtml, TextValue(row, "voucher_doc_ref"), "nowrap")
            AppendCell(rowsHtml, BranchPosText(row), "nowrap")
            AppendCell(rowsHtml, TextValue(row, "user_id"), "nowrap")
            rowsHtml.AppendLine("</tr>")
        Next

        ' This total covers every customer in the balance result, including customers who have no
        ' rows inside the chosen range.
        totalBalance = SumBalanceValues(balanceByCustomer)

        Dim html As New StringBuilder(65536)
        html.AppendLine("<!DOCTYPE html>")
        ' lang and dir follow the same flag as the text, so Arabic output lays out right-to-left.
        html.AppendLine("<html lang='" & If(isArabic, "ar", "en") & "' dir='" & direction & "'>")
        html.AppendLine("<head>")
        html.AppendLine("<meta charset='utf-8' />")
        html.AppendLine("<meta http-equiv='X-UA-Compatible' content='IE=edge' />")
        html.AppendLine("<meta name='pdf-report-name' content='" & H(title) & "' />")
        html.AppendLine("<meta name='pdf-paper' content='A4' />")
        html.AppendLine("<meta name='pdf-orientation' content='Landscape' />")
        html.AppendLine("<title>" & H(title) & "</title>")
        html.AppendLine("<style>")
        html.AppendLine(BuildLoyaltyReportCss(direction))
        html.AppendLine("</style>")
        html.AppendLine("</head>")
        html.AppendLine("<body>")
        html.AppendLine("<div class='report-shell'>")
        html.AppendLine("<div class='report-header'>")
        html.AppendLine("<div class='company'>" & H(companyName) & "</div>")
        html.AppendLine("<h1>" & H(title) & "</h1>")
        ' The date range is wrapped in an ltr span so that its digits and dashes keep their order
        ' inside a right-to-left page.
        html.AppendLine("<div class='meta-line'>" & H(ReportText("Date Range", "الفترة")) & ": <span class='ltr'>" & H(fromDate.ToString("yyyy-MM-dd") & " - " & toDate.ToString("yyyy-MM-dd")) & "</span></div>")
        html.AppendLine("<div class='meta-line'>" & H(ReportText("Generated", "تاريخ الإصدار")) & ": <span class='ltr'>" & H(generatedAt) & "</span></div>")
        html.AppendLine("<div class='meta-line'>" & H(ReportText("Filters", "الفلاتر")) & ": " & H(ReportFilterText()) & "</div>")
        html.AppendLine("</div>")

        html.AppendLine("<table class='kpi-table'><tr>")
        AppendKpi(html, ReportText("Points Earned", "النقاط المكتسبة"), FormatNumber(pointsEarned))
        AppendKpi(html, ReportText("Points Used", "النقاط المستخدمة"), FormatNumber(pointsUsed))
        AppendKpi(html, ReportText("Reversed", "النقاط المعكوسة"), FormatNumber(reversedPoints))
        AppendKpi(html, ReportText("Net Points", "صافي النقاط"), FormatNumber(netPoints))
        AppendKpi(html, ReportText("Balance To Date", "الرصيد حتى التاريخ"), FormatNumber(totalBalance))
        AppendKpi(html, ReportText("Discount", "الخصم"), FormatNumber(discountTotal))
        AppendKpi(html, ReportText("Vouchers", "القسائم"), voucherCount.ToString(CultureInfo.InvariantCulture))
        ' The Rows KPI counts only the range table, not the balance rows.
        AppendKpi(html, ReportText("Rows", "عدد السطور"), table.Rows.Count.ToString(CultureInfo.InvariantCulture))
        html.AppendLine("</tr></table>")

        html.AppendLine("<table class='data-table'>")
        html.AppendLine("<thead><tr>")
        AppendHeader(html, ReportText("Date", "التاريخ"))
        AppendHeader(html, ReportText("Customer", "العميل"))
        AppendHeader(html, ReportText("Bill", "الفاتورة"))
        AppendHeader(html, ReportText("Item", "الصنف"))
        AppendHeader(html, ReportText("Rule", "القاعدة"))
        AppendHeader(html, ReportText("Benefit", "الميزة"))
        AppendHeader(html, ReportText("Points", "النقاط"), "num")
        AppendHeader(html, ReportText("Discount", "الخصم"), "num")
        AppendHeader(html, ReportText("Balance", "الرصيد"), "num")
        AppendHeader(html, ReportText("Voucher", "القسيمة"))
        AppendHeader(html, ReportText("Branch / POS", "الفرع / نقطة البيع"))
        AppendHeader(html, ReportText("User", "المستخدم"))
        html.AppendLine("</tr></thead>")
        html.AppendLine("<tbody>")
        html.Append(rowsHtml.ToString())
        html.AppendLine("</tbody>")
        html.AppendLine("</table>")
        html.AppendLine("</div>")
        html.AppendLine("</body></html>")
        Return html.ToString()
    End Function

    ''' <summary>
    ''' A fixed early lower bound makes the balance query take in all history up to the To date.
    ''' </summary>
    Private Function LoyaltyBalanceStartDate() As Date
        Return New Date(1900, 1, 1)
    End Function

    ''' <summary>
    ''' Sums point deltas per customer code, skipping rows without a code and any non-POINTS
    ''' benefit. Keys compare without regard to case, so "c001" and "C001" add into one balance. A
    ''' null table gives an empty dictionary and a zero total.
    ''' </summary>
    Private Function BuildBalanceByCustomer(ByVal table As DataTable) As Dictionary(Of String, Decimal)
        Dim result As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)

        If table Is Nothing Then Return result

        For Each row As DataRow In table.Rows
            Dim custCode As String = TextValue(row, "cust_code")
            If custCode = "" Then Continue For

            Dim benefitType As String = TextValue(row, "benefit_type").ToUpperInvariant()
            If benefitType <> "POINTS" Then Continue For

            If Not result.ContainsKey(custCode) Then result.Add(custCode, 0D)
            result(custCode) += PointDeltaValue(row)
        Next

        Return result
    End Function

    ''' <summary>
    ''' The code is trimmed to match the trimmed keys built by TextValue. Blank or unknown codes
    ''' show a balance of 0.
    ''' </summary>
    Private Function CustomerBalanceValue(ByVal balances As Dictionary(Of String, Decimal), ByVal custCode As String) As Decimal
        If balances Is Nothing OrElse String.IsNullOrWhiteSpace(custCode) Then Return 0D

        Dim key As String = custCode.Trim()
        If Not balances.ContainsKey(key) Then Return 0D

        Return balances(key)
    End Function

    Private Function SumBalanceValues(ByVal balances As Dictionary(Of String, Decimal)) As Decimal
        Dim total As Decimal = 0D
        If balances Is Nothing Then Return total

        For Each value As Decimal In balances.Values
            total += value
        Next
        Return total
    End Function

    ''' <summary>
    ''' The direction passed in sets the base text flow. The num and ltr classes force numbers and
    ''' dates left-to-right, so they line up the same way in Arabic output.
    ''' </summary>
    Private Function BuildLoyaltyReportCss(ByVal direction As String) As String
        Dim sb As New StringBuilder()
        sb.AppendLine("@page { size: A4 landscape; margin: 10mm; }")
        sb.AppendLine("html, body { margin:0; padding:0; background:#eef2f6; color:#1f2933; font-family:Tahoma, Segoe UI, Arial, sans-serif; direction:" & direction & "; }")
        sb.AppendLine("body { font-size:11px; }")
        sb.AppendLine("* { box-sizing:border-box; }")
        sb.AppendLine(".report-shell { background:#fff; min-height:100%; border:1px solid #cfd8e3; }")
        sb.AppendLine(".report-header { background:#19324a; color:#fff; padding:16px 20px 14px 20px; }")
        sb.AppendLine(".company { font-size:13px; color:#d8e7f5; margin-bottom:5px; }")
        sb.AppendLine("h1 { margin:0; font-size:24px; line-height:1.2; }")
        sb.AppendLine(".meta-line { margin-top:7px; color:#d8e7f5; font-size:12px; }")
        sb.AppendLine(".kpi-table, .data-table { width:100%; border-collapse:collapse; }")
        ' There are eight KPI cells, each 12.5% wide, which fills the full row width of 100%.
        sb.AppendLine(".kpi-table td { width:12.5%; padding:10px 12px; background:#f8fafc; border-bottom:1px solid #dbe4ec; vertical-align:top; }")
        sb.AppendLine(".kpi-table span { display:block; color:#5c6b78; font-size:10px; margin-bottom:3px; }")
        sb.AppendLine(".kpi-table strong { color:#1f2933; font-size:13px; font-weight:700; }")
        sb.AppendLine(".data-table { table-layout:fixed; font-size:10px; }")
        sb.AppendLine(".data-table th { background:#263746; color:#fff; padding:7px 5px; border:1px solid #263746; text-align:inherit; font-weight:700; }")
        sb.AppendLine(".data-table td { padding:6px 5px; border:1px solid #e2e8ef; vertical-align:top; word-wrap:break-word; }")
        sb.AppendLine(".data-table tbody tr:nth-child(even) td { background:#f8fafc; }")
        sb.AppendLine(".num { text-align:right !important; direction:ltr; white-space:nowrap; }")
        sb.AppendLine(".ltr { direction:ltr; unicode-bidi:embed; }")
        sb.AppendLine(".nowrap { white-space:nowrap; }")
        sb.AppendLine(".customer-cell { width:12%; }")
        sb.AppendLine(".item-cell { width:16%; }")
        sb.AppendLine(".rule-cell { width:16%; }")
        ' When printing, table-header-group repeats the column headers on each page, and the grey
        ' background and outer border are dropped.
        sb.AppendLine("@media print { html, body { background:#fff; } .report-shell { border:none; } .data-table thead { display:table-header-group; } }")
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' The header text is encoded through H. The class name is written as given, and the callers
    ''' pass only fixed class literals.
    ''' </summary>
    Private Sub AppendHeader(ByVal sb As StringBuilder, ByVal text As String, Optional ByVal cssClass As String = "")
        If cssClass = "" Then
            sb.AppendLine("<th>" & H(text) & "</th>")
        Else
            sb.AppendLine("<th class='" & cssClass & "'>" & H(text) & "</th>")
        End If
    End Sub

    Private Sub AppendKpi(ByVal sb As StringBuilder, ByVal label As String, ByVal value As String)
        ' Each label and value is encoded. The value sits in an ltr strong element so that
        ' formatted numbers keep their digit order.
        sb.AppendLine("<td><span>" & H(label) & "</span><strong class='ltr'>" & H(value) & "</strong></td>")
    End Sub

    Private Sub AppendCell(ByVal sb As StringBuilder, ByVal value As String, Optional ByVal cssClass As String = "")
        If cssClass = "" Then
            sb.AppendLine("<td>" & H(value) & "</td>")
        Else
            sb.AppendLine("<td class='" & cssClass & "'>" & H(value) & "</td>")
        End If
    End Sub

    ''' <summary>
    ''' Point, discount and balance cells share the num class and FormatNumber, so every numeric
    ''' column uses the same decimal places.
    ''' </summary>
    Private Sub AppendNumberCell(ByVal sb As StringBuilder, ByVal value As Decimal)
        sb.AppendLine("<td class='num'>" & H(FormatNumber(value)) & "</td>")
    End Sub

    ''' <summary>
    ''' Gives "code - name" when both are present, or whichever one is not blank. If both are blank
    ''' it returns an empty string.
    ''' </summary>
    Private Function CustomerText(ByVal row As DataRow) As String
        Dim code As String = TextValue(row, "cust_code")
        Dim name As String = TextValue(row, "NAME")
        If name = "" Then Return code
        If code = "" Then Return name
        Return code & " - " & name
    End Function

    ''' <summary>
    ''' Joins only the parts that are present. For example, code "A1", no name and barcode "123"
    ''' give "A1 / 123". If all three are blank the result is "-".
    ''' </summary>
    Private Function ItemText(ByVal row As DataRow) As String
        Dim itemCode As String = TextValue(row, "item_code")
        Dim itemName As String = TextValue(row, "item_name")
        Dim barcode As String = TextValue(row, "barcode")
        Dim parts As New List(Of String)()

        If itemCode <> "" Then parts.Add(itemCode)
        If itemName <> "" Then parts.Add(itemName)
        If barcode <> "" Then parts.Add(barcode)
        If parts.Count = 0 Then Return "-"

        Return String.Join(" / ", parts.ToArray())
    End Function

    ''' <summary>
    ''' Works like CustomerText, putting the promotion reference before its name.
    ''' </summary>
    Private Function RuleText(ByVal row As DataRow) As String
        Dim docRef As String = TextValue(row, "promotion_doc_ref")
        Dim ruleName As String = TextValue(row, "promotion_name")
        If ruleName = "" Then Return docRef
        If docRef = "" Then Return ruleName
        Return docRef & " - " & ruleName
    End Function

    ''' <summary>
    ''' Unlike ItemText, this gives an empty string rather than "-" when all three parts are blank.
    ''' </summary>
    Private Function BenefitText(ByVal row As DataRow) As String
        Dim benefitType As String = TextValue(row, "benefit_type")
        Dim mode As String = TextValue(row, "mode")
        Dim sourceType As String = TextValue(row, "source_type")
        Dim parts As New List(Of String)()

        If benefitType <> "" Then parts.Add(benefitType)
        If mode <> "" Then parts.Add(mode)
        If sourceType <> "" Then parts.Add(sourceType)

        Return String.Join(" / ", parts.ToArray())
    End Function

    ''' <summary>
    ''' Uses "/" between the parts, and falls back to whichever of the branch or POS id is present.
    ''' </summary>
    Private Function BranchPosText(ByVal row As DataRow) As String
        Dim branchCode As String = TextValue(row, "branch_code")
        Dim posId As String = TextValue(row, "pos_id")
        If branchCode = "" Then Return posId
        If posId = "" Then Return branchCode
        Return branchCode & " / " & posId
    End Function

    ''' <summary>
    ''' A filter is listed only when its underlying value is set, but the displayed text comes from
    ''' the combo caption or the customer name. When no filter is set, the line reads "All filters".
    ''' </summary>
    Private Function ReportFilterText() As String
        Dim parts As New List(Of String)()

        AddReportFilterPart(parts, ReportText("Branch", "الفرع"), SelectedComboValue(cmb_branch), cmb_branch.Text)
        AddReportFilterPart(parts, ReportText("Location", "الموقع"), SelectedComboValue(cmb_loc), cmb_loc.Text)
        ' The customer entry shows "code - name" when a name has been looked up, and otherwise
        ' just the code.
        AddReportFilterPart(parts, ReportText("Customer", "العميل"), txt_customer.Text, If(txt_custoemr_name.Text.Trim() = "", txt_customer.Text, txt_customer.Text & " - " & txt_custoemr_name.Text))

        If parts.Count = 0 Then Return ReportText("All filters", "كل الفلاتر")
        Return String.Join(" | ", parts.ToArray())
    End Function

    ''' <summary>
    ''' A blank trimmed value leaves the filter out. A blank display text falls back to the raw
    ''' value.
    ''' </summary>
    Private Sub AddReportFilterPart(ByVal parts As List(Of String), ByVal label As String, ByVal value As String, ByVal displayText As String)
        Dim rawValue As String = Convert.ToString(value).Trim()
        If rawValue = "" Then Return

        Dim text As String = Convert.ToString(displayText).Trim()
        If text = "" Then text = rawValue
        parts.Add(label & ": " & text)
    End Sub

    ''' <summary>
    ''' Parses with the current culture and drops any time part. On failure it shows a warning made
    ''' of the field caption plus the localized message, and returns False.
    ''' </summary>
    Private Function TryGetReportDate(ByVal textValue As String, ByVal caption As String, ByRef parsedDate As Date) As Boolean
        If Date.TryParse(textValue, parsedDate) Then
            parsedDate = parsedDate.Date
            Return True
        End If

        MessageBox.Show(caption & " " & ReportText("is not a valid date.", "تاريخ غير صحيح."), ReportText("Loyalty Customer Report", "تقرير ولاء العملاء"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Return False
    End Function

    ''' <summary>
    ''' Whitespace-only input counts as blank, so the stored procedure receives NULL rather than an
    ''' empty string.
    ''' </summary>
    Private Sub AddNullableText(ByVal cmd As SqlCommand, ByVal parameterName As String, ByVal value As String, ByVal size As Integer)
        Dim rawValue As String = Convert.ToString(value).Trim()
        cmd.Parameters.Add(parameterName, SqlDbType.VarChar, size).Value = If(rawValue = "", DBNull.Value, CObj(rawValue))
    End Sub

    ''' <summary>
    ''' A DataRowView value, seen while binding, is treated as "no selection", the same as Nothing.
    ''' </summary>
    Private Function SelectedComboValue(ByVal combo As ComboBox) As String
        If combo Is Nothing OrElse combo.SelectedValue Is Nothing OrElse TypeOf combo.SelectedValue Is DataRowView Then Return ""
        Return Convert.ToString(combo.SelectedValue).Trim()
    End Function

    ''' <summary>
    ''' A missing column or a NULL both give "". Because of this, the report builders work even when
    ''' the procedure leaves out a column. Values are trimmed, which keeps the dictionary keys and
    ''' the blank checks consistent.
    ''' </summary>
    Private Function TextValue(ByVal row As DataRow, ByVal columnName As String) As String
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return ""
        If row(columnName) Is DBNull.Value Then Return ""
        Return Convert.ToString(row(columnName)).Trim()
    End Function

    ''' <summary>
    ''' Parseable values are shown as yyyy-MM-dd HH:mm. Text that cannot be parsed is shown as it
    ''' is, trimmed.
    ''' </summary>
    Private Function DateValue(ByVal row As DataRow, ByVal columnName As String) As String
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return ""
        If row(columnName) Is DBNull.Value Then Return ""

        Dim parsedDate As New Date()
        If Date.TryParse(Convert.ToString(row(columnName)), parsedDate) Then
            Return parsedDate.ToString("yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture)
        End If

        Return Convert.ToString(row(columnName)).Trim()
    End Function

    ''' <summary>
    ''' Tries the current culture before the invariant culture. For example, "1,5" reads as 1.5
    ''' under a comma-decimal culture. A missing column, a NULL or text that neither culture can
    ''' parse gives 0.
    ''' </summary>
    Private Function DecimalValue(ByVal row As DataRow, ByVal columnName As String) As Decimal
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return 0D
        If row(columnName) Is DBNull.Value Then Return 0D

        Dim value As Decimal
        If Decimal.TryParse(Convert.ToString(row(columnName)), NumberStyles.Any, CultureInfo.CurrentCulture, value) Then
            Return value
        End If
        If Decimal.TryParse(Convert.ToString(row(columnName)), NumberStyles.Any, CultureInfo.InvariantCulture, value) Then
            Return value
        End If
        Return 0D
    End Function

    ''' <summary>
    ''' When points_delta is zero, missing or unparseable, cust_points is used instead. This delta
    ''' feeds both the KPI buckets and the per-customer balances.
    ''' </summary>
    Private Function PointDeltaValue(ByVal row As DataRow) As Decimal
        Dim value As Decimal = DecimalValue(row, "points_delta")
        If value = 0D Then value = DecimalValue(row, "cust_points")
        Return value
    End Function

    Private Function BoolValue(ByVal row As DataRow, ByVal columnName As String) As Boolean
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return False
        If row(columnName) Is DBNull.Value Then Return False
        ' Convert.ToBoolean accepts Boolean values, numbers (any non-zero value is True) and
        ' "True"/"False" text. Other text throws, and the exception reaches the print handler's
        ' general catch.
        Return Convert.ToBoolean(row(columnName))
    End Function

    ''' <summary>
    ''' The decimal places come from Default_Currency_Decimal when it converts to a value from 0 to
    ''' 6, and otherwise default to 3. With 3 places, 1234.5 becomes "1,234.500", using invariant
    ''' separators.
    ''' </summary>
    Private Function FormatNumber(ByVal value As Decimal) As String
        Dim decimalPlaces As Integer = 3
        Try
            decimalPlaces = Convert.ToInt32(Default_Currency_Decimal)
            If decimalPlaces < 0 OrElse decimalPlaces > 6 Then decimalPlaces = 3
        Catch
            decimalPlaces = 3
        End Try
        Return value.ToString("N" & decimalPlaces.ToString(CultureInfo.InvariantCulture), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Every piece of data and label text that goes into the markup passes through
    ''' FinancialReportHtmlHelper.HtmlEncode here.
    ''' </summary>
    Private Function H(ByVal value As String) As String
        Return FinancialReportHtmlHelper.HtmlEncode(value)
    End Function

    ''' <summary>
    ''' The language flag is read again on every call, so all the strings follow the current
    ''' setting.
    ''' </summary>
    Private Function ReportText(ByVal enText As String, ByVal arText As String) As String
        Return If(IsArabicReport(), arText, enText)
    End Function

    ''' <summary>
    ''' Any language id other than 1 selects the Arabic strings. If reading the setting throws, the
    ''' English strings are used.
    ''' </summary>
    Private Function IsArabicReport() As Boolean
        Try
            Return default_language_master_id <> 1
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' While the data loads, all three buttons are disabled and a wait cursor is shown, which stops
    ''' a second Preview or a Reset from starting mid-run.
    ''' </summary>
    Private Sub SetBusyState(ByVal isBusy As Boolean)
        btnPrint.Enabled = Not isBusy
        btnClear.Enabled = Not isBusy
        btnCancel.Enabled = Not isBusy
        Me.Cursor = If(isBusy, Cursors.WaitCursor, Cursors.Default)
    End Sub
End Class
