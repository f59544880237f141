Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Text
Imports MaxBootstrapWinFormsControls

Public Class frmPOS_Complimentary_Report
    Inherits MyFrmStyle
    ''' <summary>
    ''' Table currently bound to the grid and owned by this form; it is disposed when a newer load
    ''' replaces it and again when the form closes.
    ''' </summary>
    Private reportData As DataTable
    ''' <summary>
    ''' Filter set used for the next load; it is created with defaults on first use and replaced
    ''' only by a clone of an accepted filter dialog.
    ''' </summary>
    Private currentFilters As PosComplimentaryReportFilters

    ''' <summary>
    ''' The designer builds the controls first, then runtime styling and an empty-state summary are
    ''' applied before any handlers are attached, so no handler runs against a half-built grid.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ConfigureRuntimeUi()

        AddHandler btnFilter.Click, AddressOf btnFilter_Click
        AddHandler btnLoad.Click, AddressOf btnLoad_Click
        AddHandler btnPreview.Click, AddressOf btnPreview_Click
        AddHandler btnExportExcel.Click, AddressOf btnExportExcel_Click
        AddHandler btnOpenBill.Click, AddressOf btnOpenBill_Click
        ' The close button needs no named handler, so an inline lambda simply closes the form.
        AddHandler btnClose.Click, Sub() Me.Close()

        AddHandler _grid.CellDoubleClick, AddressOf grid_CellDoubleClick
        AddHandler _grid.KeyDown, AddressOf grid_KeyDown
        AddHandler _grid.SelectionChanged, AddressOf grid_SelectionChanged
    End Sub

    ''' <summary>
    ''' Translation and the first load wait until OnLoad rather than the constructor, so they read
    ''' the current language setting and run only once the form is being shown.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        ' In the designer the form is created only for layout, so skipping here keeps the report
        ' query and language lookups from running at design time.
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then
            Exit Sub
        End If

        ApplyTranslations()

        If currentFilters Is Nothing Then
            currentFilters = PosComplimentaryReportFilters.CreateDefault()
        End If

        LoadReport()
    End Sub

    ''' <summary>
    ''' F5 reloads, Ctrl+F opens filters and Ctrl+P opens the HTML preview; each marks the key
    ''' handled so the base form does not also act on it, and any other key goes to the base class.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyCode = Keys.F5 Then
            e.Handled = True
            LoadReport()
        ElseIf e.Control AndAlso e.KeyCode = Keys.F Then
            e.Handled = True
            OpenFilterPopup()
        ElseIf e.Control AndAlso e.KeyCode = Keys.P Then
            e.Handled = True
            ShowHtmlPreview()
        Else
            MyBase.OnKeyDown(e)
        End If
    End Sub

    ''' <summary>
    ''' Puts the form into a neutral empty state: with no data, UpdateTotals(Nothing) shows a zero
    ''' count and "None" captions, and the action buttons stay disabled until a load returns rows.
    ''' </summary>
    Private Sub ConfigureRuntimeUi()
        ConfigureGrid()
        SetStatus(ReportText("Ready", "جاهز"), False)
        UpdateTotals(Nothing)
        UpdateFilterSummary()
        UpdateActionStates()
    End Sub

    ''' <summary>
    ''' Reads the language flag once and uses it both for texts and for right-to-left layout of the
    ''' grid and labels, so switching language also mirrors alignment.
    ''' </summary>
    Private Sub ApplyTranslations()
        Dim arabicReport As Boolean = IsArabicReport()

        Text = ReportText("POS Complimentary Report", "تقرير الضيافة في نقاط البيع")
        lblTitle.Text = Text
        lblSubtitle.Text = ReportText(
            "Review complimentary POS lines. Use Filter to change report criteria.",
            "مراجعة حركات الضيافة في نقاط البيع. استخدم الفلتر لتغيير معايير التقرير.")

        btnFilter.Text = ReportText("Filter", "فلتر")
        btnLoad.Text = ReportText("Refresh", "تحديث")
        btnPreview.Text = ReportText("Print / Export", "طباعة / تصدير")
        btnExportExcel.Text = ReportText("Excel", "إكسل")
        btnOpenBill.Text = ReportText("Open Bill", "فتح الفاتورة")
        btnClose.Text = ReportText("Close", "إغلاق")
        ' Long Arabic captions can overflow fixed-width buttons; AutoEllipsis truncates them
        ' visibly instead of clipping.
        ApplyButtonTextSafety(btnFilter, btnLoad, btnPreview, btnExportExcel, btnOpenBill, btnClose)

        summaryCard.Title = ReportText("Report Summary", "ملخص التقرير")
        gridCard.Title = ReportText("Complimentary Lines", "حركات الضيافة")

        ToolTip1.SetToolTip(btnFilter, ReportText("Open report filters.", "فتح فلاتر التقرير."))
        ToolTip1.SetToolTip(btnLoad, ReportText("Refresh the report with the selected filters.", "تحديث التقرير حسب الفلاتر المحددة."))
        ToolTip1.SetToolTip(btnPreview, ReportText("Open the HTML report viewer with print, PDF, Excel, zoom, and preview options.", "فتح عارض HTML مع خيارات الطباعة و PDF و Excel والتكبير والمعاينة."))
        ToolTip1.SetToolTip(btnExportExcel, ReportText("Export the current grid to Excel.", "تصدير الجدول الحالي إلى إكسل."))
        ToolTip1.SetToolTip(btnOpenBill, ReportText("Open the selected bill details.", "فتح تفاصيل الفاتورة المحددة."))

        _grid.RightToLeft = If(arabicReport, RightToLeft.Yes, RightToLeft.No)
        lblFilterSummary.RightToLeft = If(arabicReport, RightToLeft.Yes, RightToLeft.No)
        lblFilterSummary.TextAlign = If(arabicReport, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        lblStatus.RightToLeft = If(arabicReport, RightToLeft.Yes, RightToLeft.No)
        lblStatus.TextAlign = If(arabicReport, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        _lblTotals.RightToLeft = If(arabicReport, RightToLeft.Yes, RightToLeft.No)
        lblTopReasonValue.RightToLeft = If(arabicReport, RightToLeft.Yes, RightToLeft.No)
        lblTopCashierValue.RightToLeft = If(arabicReport, RightToLeft.Yes, RightToLeft.No)
    End Sub

    Private Sub btnFilter_Click(sender As Object, e As EventArgs)
        OpenFilterPopup()
    End Sub

    Private Sub btnLoad_Click(sender As Object, e As EventArgs)
        LoadReport()
    End Sub

    Private Sub btnPreview_Click(sender As Object, e As EventArgs)
        ShowHtmlPreview()
    End Sub

    Private Sub btnExportExcel_Click(sender As Object, e As EventArgs)
        ExportCurrentGrid()
    End Sub

    Private Sub btnOpenBill_Click(sender As Object, e As EventArgs)
        OpenSelectedBillPreview()
    End Sub

    ''' <summary>
    ''' RowIndex is -1 for a column-header double-click, which must not open a bill.
    ''' </summary>
    Private Sub grid_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 Then Exit Sub
        OpenSelectedBillPreview()
    End Sub

    ''' <summary>
    ''' Enter on the grid opens the selected bill; handling it also stops the grid from moving to
    ''' the next row first, so the row that was highlighted is the one opened.
    ''' </summary>
    Private Sub grid_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode <> Keys.Enter Then Exit Sub
        e.Handled = True
        OpenSelectedBillPreview()
    End Sub

    Private Sub grid_SelectionChanged(sender As Object, e As EventArgs)
        UpdateActionStates()
    End Sub

    ''' <summary>
    ''' The dialog edits a clone, so cancelling leaves currentFilters untouched; the result is
    ''' cloned again before storing, so the form keeps no reference into the dialog's object once it
    ''' is disposed.
    ''' </summary>
    Private Sub OpenFilterPopup()
        Try
            Using dialog As New frmPOS_Complimentary_Report_Filter()
                dialog.Filters = If(currentFilters Is Nothing, PosComplimentaryReportFilters.CreateDefault(), currentFilters.Clone())
                ' Any result other than OK, including closing the window, keeps the old filters
                ' and skips the reload.
                If dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                currentFilters = dialog.Filters.Clone()
                LoadReport()
            End Using
        Catch ex As Exception
            Code.MsgBox(ReportText("Opening report filters failed: ", "فشل فتح فلاتر التقرير: ") & ex.Message, Text, MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Full reload path: validate, resolve nullable arguments, query, rebind, relabel columns, then
    ''' refresh summary texts; the order matters because ApplyGridHeaders needs the columns created
    ''' by binding, and UpdateTotals reads the new reportData.
    ''' </summary>
    Private Sub LoadReport()
        If currentFilters Is Nothing Then
            currentFilters = PosComplimentaryReportFilters.CreateDefault()
        End If

        ' When validation fails it has already shown the filter dialog, and an accepted dialog
        ' reloads from inside that call, so this outer load simply stops.
        If Not ValidateFilters() Then Exit Sub

        Try
            SetBusyState(True)

            Dim resolvedShiftId As Integer? = Nothing
            Dim shiftNumber As Integer
            ' ValidateFilters has already rejected non-empty text that is not a positive integer,
            ' so here blank text is the only case that leaves the shift as Nothing, meaning no
            ' shift filter.
            If Integer.TryParse(SafeTrim(currentFilters.ShiftIdText), shiftNumber) AndAlso shiftNumber > 0 Then
                resolvedShiftId = shiftNumber
            End If

            Dim fromDate As Date? = Nothing
            Dim toDate As Date? = Nothing
            ' Only enabled bounds are sent; each is cut to its date part so a stored time of day
            ' never narrows the range.
            If currentFilters.DateFromEnabled Then
                fromDate = currentFilters.DateFrom.Date
            End If
            If currentFilters.DateToEnabled Then
                toDate = currentFilters.DateTo.Date
            End If

            Dim newData As DataTable = PosComplimentaryRepository.LoadReport(
                fromDate,
                toDate,
                resolvedShiftId,
                currentFilters.PosId,
                currentFilters.CashierId,
                currentFilters.CustomerId,
                currentFilters.ItemCode,
                currentFilters.ReasonCode)

            ' Binding comes before header configuration because the grid auto-generates its
            ' columns from the new table's schema.
            BindReportData(newData)
            ApplyGridHeaders()
            UpdateFilterSummary()
            UpdateTotals(reportData)

            SetStatus(
                If(HasReportRows(),
                   ReportText("Report loaded.", "تم تحميل التقرير."),
                   ReportText("No complimentary lines found for the selected filters.", "لا توجد حركات ضيافة حسب الفلاتر المحددة.")),
                False)
        Catch ex As Exception
            SetStatus(ReportText("Unable to load report.", "تعذر تحميل التقرير."), True)
            Code.MsgBox(ReportText("Loading POS complimentary report failed: ", "فشل تحميل تقرير الضيافة: ") & ex.Message, Text, MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            SetBusyState(False)
            UpdateActionStates()
        End Try
    End Sub

    ''' <summary>
    ''' The grid is detached before the swap so it never holds a table that is about to be disposed;
    ''' the old table is disposed only after the new one is bound.
    ''' </summary>
    Private Sub BindReportData(newData As DataTable)
        Dim previousData As DataTable = reportData
        _grid.DataSource = Nothing
        reportData = newData
        _grid.DataSource = reportData

        ' The reference check keeps the just-bound table alive if the repository hands back the
        ' same instance.
        If previousData IsNot Nothing AndAlso Not Object.ReferenceEquals(previousData, reportData) Then
            previousData.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when there are no filters to check; the two rules are that an enabled start
    ''' date may not be after an enabled end date, and a non-blank shift must parse as an integer
    ''' greater than zero, so "0", "-3" or "abc" are refused.
    ''' </summary>
    Private Function ValidateFilters() As Boolean
        If currentFilters Is Nothing Then Return True
        If currentFilters.DateFromEnabled AndAlso
           currentFilters.DateToEnabled AndAlso
           currentFilters.DateFrom.Date > currentFilters.DateTo.Date Then
            MessageBox.Show(ReportText("Date From cannot be after Date To.", "لا يمكن أن يكون تاريخ البداية بعد تاريخ النهاية."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' After the warning the user goes straight back to the filter dialog to correct the
            ' value.
            OpenFilterPopup()
            Return False
        End If

        Dim shiftText As String = If(currentFilters.ShiftIdText, "").Trim()
        If shiftText <> "" Then
            Dim shiftId As Integer
            If Not Integer.TryParse(shiftText, shiftId) OrElse shiftId <= 0 Then
                MessageBox.Show(ReportText("Shift must be a valid positive number.", "يجب أن تكون الوردية رقما صحيحا أكبر من صفر."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                OpenFilterPopup()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Columns are left to auto-generate from the bound table; the grid is read-only, single
    ''' full-row selection, with no user add, delete or row resize, so CurrentRow always points at
    ''' one report row.
    ''' </summary>
    Private Sub ConfigureGrid()
        _grid.AutoGenerateColumns = True
        _grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        _grid.BackgroundColor = Color.White
        _grid.BorderStyle = BorderStyle.None
        _grid.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        _grid.ColumnHeadersHeight = 36
        _grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        _grid.EnableHeadersVisualStyles = False
        _grid.GridColor = Color.FromArgb(226, 232, 240)
        _grid.RowHeadersVisible = False
        _grid.RowTemplate.Height = 31
        _grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        _grid.MultiSelect = False
        _grid.ReadOnly = True
        _grid.AllowUserToAddRows = False
        _grid.AllowUserToDeleteRows = False
        _grid.AllowUserToResizeRows = False
        _grid.StandardTab = True
        _grid.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(31, 41, 55)
        _grid.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        _grid.ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.FromArgb(31, 41, 55)
        _grid.ColumnHeadersDefaultCellStyle.SelectionForeColor = Color.White
        _grid.ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 9.0!, FontStyle.Bold)
        _grid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        _grid.DefaultCellStyle.BackColor = Color.White
        _grid.DefaultCellStyle.ForeColor = Color.FromArgb(15, 23, 42)
        _grid.DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
        _grid.DefaultCellStyle.SelectionForeColor = Color.FromArgb(15, 23, 42)
        _grid.DefaultCellStyle.Padding = New Padding(4, 0, 4, 0)
        _grid.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
    End Sub

    Private Sub ApplyGridHeaders()
        If _grid.Columns.Count = 0 Then
            gridCard.SummaryText = ReportText("Records: 0", "السجلات: 0")
            Exit Sub
        End If

        For Each column As DataGridViewColumn In _grid.Columns
            column.Visible = False
        Next

        ' The Arabic item and reason columns are used only when the report is Arabic and the
        ' column exists; otherwise the English column is shown.
        Dim itemColumnName As String = If(IsArabicReport() AndAlso _grid.Columns.Contains("item_ar_name"), "item_ar_name", "item_name")
        Dim reasonColumnName As String = If(IsArabicReport() AndAlso _grid.Columns.Contains("reason_ar_name"), "reason_ar_name", "reason_en_name")

        ShowColumn("bill_no", ReportText("Bill No", "رقم الفاتورة"), 0, 90.0!, DataGridViewContentAlignment.MiddleLeft)
        ShowColumn("sales_date", ReportText("Date", "التاريخ"), 1, 120.0!, DataGridViewContentAlignment.MiddleLeft)
        ShowColumn("shift_id", ReportText("Shift", "الوردية"), 2, 80.0!, DataGridViewContentAlignment.MiddleRight)
        ShowColumn("pos_id", ReportText("POS", "نقطة البيع"), 3, 80.0!, DataGridViewContentAlignment.MiddleLeft)
        ShowColumn("cashier_name", ReportText("Cashier", "الكاشير"), 4, 150.0!, DataGridViewContentAlignment.MiddleLeft)
        ShowColumn("customer_name", ReportText("Customer", "العميل"), 5, 150.0!, DataGridViewContentAlignment.MiddleLeft)
        ShowColumn(itemColumnName, ReportText("Item", "الصنف"), 6, 180.0!, If(IsArabicReport(), DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.MiddleLeft))
        ShowColumn("qty", ReportText("Qty", "الكمية"), 7, 80.0!, DataGridViewContentAlignment.MiddleRight, "N3")
        ShowColumn("complimentary_amount", ReportText("Amount", "المبلغ"), 8, 105.0!, DataGridViewContentAlignment.MiddleRight, "N3")
        ShowColumn(reasonColumnName, ReportText("Reason", "السبب"), 9, 150.0!, If(IsArabicReport(), DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.MiddleLeft))
        ShowColumn("manual_reason_description", ReportText("Description", "الوصف"), 10, 190.0!, If(IsArabicReport(), DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.MiddleLeft))
        ShowColumn("approved_user_name", ReportText("Approved User", "الموافق"), 11, 145.0!, DataGridViewContentAlignment.MiddleLeft)

        ' The date format is applied after ShowColumn because that method sets a format only for
        ' columns given an explicit format text.
        If _grid.Columns.Contains("sales_date") Then
            _grid.Columns("sales_date").DefaultCellStyle.Format = GridDateFormat()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when the result set lacks the column, so a missing field simply drops out of
    ''' the layout.
    ''' </summary>
    Private Sub ShowColumn(columnName As String, headerText As String, displayIndex As Integer, fillWeight As Single, alignment As DataGridViewContentAlignment, Optional formatText As String = "")
        If Not _grid.Columns.Contains(columnName) Then Exit Sub

        Dim column As DataGridViewColumn = _grid.Columns(columnName)
        column.Visible = True
        column.HeaderText = headerText
        ' DisplayIndex must stay inside the column count; with five generated columns a requested
        ' index of 9 becomes 4.
        column.DisplayIndex = Math.Min(displayIndex, _grid.Columns.Count - 1)
        column.FillWeight = fillWeight
        ' The minimum width follows the fill weight, kept between 70 and 120: 180 gives 120, 90
        ' gives 90, and 60 would give 70.
        column.MinimumWidth = Math.Max(70, CInt(Math.Min(fillWeight, 120.0!)))
        column.DefaultCellStyle.Alignment = alignment
        If formatText <> "" Then
            column.DefaultCellStyle.Format = formatText
        End If
    End Sub

    Private Sub UpdateFilterSummary()
        lblFilterSummary.Text = BuildFilterCaption()
    End Sub

    ''' <summary>
    ''' Builds one line describing the active filters: each non-blank criterion adds a labelled part
    ''' and the parts are joined with "  |  ", so shift 7 and POS 3 give "Shift 7  |  POS 3"; with
    ''' no criteria the text says all records are included.
    ''' </summary>
    Private Function BuildFilterCaption() As String
        Dim filtersSnapshot As PosComplimentaryReportFilters = currentFilters
        If filtersSnapshot Is Nothing Then
            Return ReportText("Today", "اليوم")
        End If

        Dim parts As New List(Of String)

        If filtersSnapshot.DateFromEnabled Then
            ' Dates use a fixed yyyy-MM-dd invariant pattern so the caption reads the same
            ' whatever the machine culture.
            parts.Add(ReportText("From ", "من ") & filtersSnapshot.DateFrom.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
        End If
        If filtersSnapshot.DateToEnabled Then
            parts.Add(ReportText("To ", "إلى ") & filtersSnapshot.DateTo.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
        End If
        If SafeTrim(filtersSnapshot.ShiftIdText) <> "" Then
            parts.Add(ReportText("Shift ", "الوردية ") & SafeTrim(filtersSnapshot.ShiftIdText))
        End If
        If SafeTrim(filtersSnapshot.PosId) <> "" Then
            parts.Add(ReportText("POS ", "نقطة البيع ") & SafeTrim(filtersSnapshot.PosId))
        End If
        If SafeTrim(filtersSnapshot.CashierId) <> "" Then
            parts.Add(ReportText("Cashier ", "الكاشير ") & SafeTrim(filtersSnapshot.CashierId))
        End If
        If SafeTrim(filtersSnapshot.CustomerId) <> "" Then
            parts.Add(ReportText("Customer ", "العميل ") & SafeTrim(filtersSnapshot.CustomerId))
        End If
        If SafeTrim(filtersSnapshot.ItemCode) <> "" Then
            parts.Add(ReportText("Item ", "الصنف ") & SafeTrim(filtersSnapshot.ItemCode))
        End If
        If SafeTrim(filtersSnapshot.ReasonCode) <> "" Then
            ' The reason shows its caption when one is stored and falls back to the raw code
            ' otherwise.
            parts.Add(ReportText("Reason ", "السبب ") & If(SafeTrim(filtersSnapshot.ReasonCaption) = "", SafeTrim(filtersSnapshot.ReasonCode), filtersSnapshot.ReasonCaption))
        End If

        If parts.Count = 0 Then
            Return ReportText("All complimentary records", "كل حركات الضيافة")
        End If

        Return String.Join("  |  ", parts.ToArray())
    End Function

    ''' <summary>
    ''' Sums complimentary_amount over all rows with RowDecimal, so null or unparsable amounts count
    ''' as zero; three rows of 2.5, DBNull and 10 give a count of 3 and an amount of 12.500 with the
    ''' default "0.000" format.
    ''' </summary>
    Private Sub UpdateTotals(data As DataTable)
        Dim rowCount As Integer = 0
        Dim totalAmount As Decimal = 0D

        If data IsNot Nothing Then
            rowCount = data.Rows.Count
            For Each row As DataRow In data.Rows
                totalAmount += RowDecimal(row, "complimentary_amount")
            Next
        End If

        Dim amountText As String = Format(totalAmount, CurrencyFormatText())
        lblCountValue.Text = ReportText("Count: ", "العدد: ") & rowCount.ToString(CultureInfo.CurrentCulture)
        _lblTotals.Text = ReportText("Amount: ", "المبلغ: ") & amountText
        ' The top-reason column follows the language flag with no fallback; if that column is
        ' absent, BuildTopCaption returns "None".
        lblTopReasonValue.Text = ReportText("Top Reason: ", "أعلى سبب: ") & BuildTopCaption(data, If(IsArabicReport(), "reason_ar_name", "reason_en_name"))
        lblTopCashierValue.Text = ReportText("Top Cashier: ", "أعلى كاشير: ") & BuildTopCaption(data, "cashier_name")
        ' The same count and amount are repeated in the grid card's summary so they stay visible
        ' beside the grid.
        gridCard.SummaryText = ReportText("Records: ", "السجلات: ") & rowCount.ToString(CultureInfo.CurrentCulture) & ReportText(" | Amount: ", " | المبلغ: ") & amountText
    End Sub

    ''' <summary>
    ''' Groups rows by the trimmed text of the given column, ignoring case, and sums their amounts;
    ''' blank names share one "(Blank)" group, so "Bar" 5, "bar" 3 and "Hall" 6 give "Bar (8.000)"
    ''' with the default format.
    ''' </summary>
    Private Function BuildTopCaption(data As DataTable, columnName As String) As String
        If data Is Nothing OrElse data.Rows.Count = 0 OrElse Not data.Columns.Contains(columnName) Then
            Return ReportText("None", "لا يوجد")
        End If

        Dim totalsByName As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)
        For Each row As DataRow In data.Rows
            Dim key As String = SafeTrim(RowText(row, columnName))
            If key = "" Then key = ReportText("(Blank)", "(فارغ)")
            If totalsByName.ContainsKey(key) Then
                totalsByName(key) += RowDecimal(row, "complimentary_amount")
            Else
                totalsByName.Add(key, RowDecimal(row, "complimentary_amount"))
            End If
        Next

        Dim topName As String = ""
        ' Starting below any possible total means the first group is always taken, even when every
        ' total is zero or negative.
        Dim topValue As Decimal = Decimal.MinValue
        For Each item As KeyValuePair(Of String, Decimal) In totalsByName
            ' The comparison is strict, so on a tie the group met first in dictionary enumeration
            ' wins.
            If item.Value > topValue Then
                topName = item.Key
                topValue = item.Value
            End If
        Next

        If topName = "" Then Return ReportText("None", "لا يوجد")
        Return topName & " (" & Format(topValue, CurrencyFormatText()) & ")"
    End Function

    ''' <summary>
    ''' The preview needs loaded rows; the HTML is built from the current grid layout and summary
    ''' labels, so it shows exactly what is on screen.
    ''' </summary>
    Private Sub ShowHtmlPreview()
        Try
            If Not EnsureReportHasData() Then Exit Sub

            Using preview As New frm_html_preview()
                preview.Text = ReportText("POS Complimentary Report Preview", "معاينة تقرير الضيافة")
                preview.InitialZoomPercent = 100
                preview.WebBrowser1.DocumentText = BuildReportHtml()
                preview.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Code.MsgBox(ReportText("Opening HTML preview failed: ", "فشل فتح معاينة HTML: ") & ex.Message, Text, MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Produces a self-contained A4 landscape HTML page: title, filter caption, the four summary
    ''' label texts, then one table row per reportData row with only the visible grid columns in
    ''' display order, and a footer row for the total. Every inserted value passes through
    ''' HtmlEncode.
    ''' </summary>
    Private Function BuildReportHtml() As String
        Dim arabicReport As Boolean = IsArabicReport()
        Dim direction As String = If(arabicReport, "rtl", "ltr")
        Dim textAlign As String = If(arabicReport, "right", "left")
        Dim visibleColumns As List(Of DataGridViewColumn) = GetVisibleGridColumns()

        Dim builder As New StringBuilder()
        builder.AppendLine("<!DOCTYPE html>")
        builder.AppendLine("<html dir='" & direction & "'><head><meta charset='utf-8'>")
        builder.AppendLine("<title>" & HtmlEncode(Text) & "</title>")
        ' These meta tags carry paper size and orientation as named values in the page for
        ' whatever reads them; the @page rule below sets the same layout for printing.
        builder.AppendLine("<meta name='pdf-paper' content='A4'>")
        builder.AppendLine("<meta name='pdf-orientation' content='Landscape'>")
        builder.AppendLine("<style>")
        builder.AppendLine("@page{size:A4 landscape;margin:8mm;}")
        builder.AppendLine("html,body{margin:0;padding:0;font-family:Segoe UI,Tahoma,Arial;font-size:10px;color:#1f2937;background:#fff;}")
        builder.AppendLine("body{padding:10px;}")
        builder.AppendLine("h1{margin:0 0 4px 0;font-size:18px;color:#0f172a;}")
        builder.AppendLine(".sub{margin:0 0 10px 0;color:#64748b;font-size:10px;}")
        builder.AppendLine(".summary{margin:8px 0 10px 0;border-collapse:collapse;width:100%;}")
        builder.AppendLine(".summary td{border:1px solid #dbe4ef;background:#f8fafc;padding:7px 8px;font-weight:600;white-space:nowrap;}")
        builder.AppendLine("table.report{border-collapse:collapse;width:100%;table-layout:auto;page-break-inside:auto;}")
        ' Repeats the header row on each printed page, and rows avoid being split across pages.
        builder.AppendLine("thead{display:table-header-group;}")
        builder.AppendLine("tr{page-break-inside:avoid;page-break-after:auto;}")
        builder.AppendLine("th,td{border:1px solid #d8e0ea;padding:4px 6px;vertical-align:middle;white-space:nowrap;}")
        builder.AppendLine("th{text-align:center;background:#e8eef7;color:#0f172a;font-weight:700;}")
        builder.AppendLine("td{text-align:" & textAlign & ";}")
        builder.AppendLine("td.num{text-align:right;}")
        builder.AppendLine("tfoot td{background:#edf2f7;font-weight:700;}")
        builder.AppendLine("</style></head><body>")

        builder.AppendLine("<h1>" & HtmlEncode(Text) & "</h1>")
        builder.AppendLine("<div class='sub'>" & HtmlEncode(BuildFilterCaption()) & "</div>")
        builder.AppendLine("<table class='summary'><tr>")
        builder.AppendLine("<td>" & HtmlEncode(lblCountValue.Text) & "</td>")
        builder.AppendLine("<td>" & HtmlEncode(_lblTotals.Text) & "</td>")
        builder.AppendLine("<td>" & HtmlEncode(lblTopReasonValue.Text) & "</td>")
        builder.AppendLine("<td>" & HtmlEncode(lblTopCashierValue.Text) & "</td>")
        builder.AppendLine("</tr></table>")

        builder.AppendLine("<table class='report'>")
        builder.AppendLine("<thead><tr>")
        For Each column As DataGridViewColumn In visibleColumns
            builder.AppendLine("<th>" & HtmlEncode(column.HeaderText) & "</th>")
        Next
        builder.AppendLine("</tr></thead><tbody>")

        ' Rows come from reportData in table order rather than from the grid, so any sorting done
        ' in the grid is not reflected here.
        If reportData IsNot Nothing Then
            For Each row As DataRow In reportData.Rows
                builder.AppendLine("<tr>")
                For Each column As DataGridViewColumn In visibleColumns
                    Dim textAlignClass As String = If(IsNumericGridColumn(column), " class='num'", "")
                    builder.AppendLine("<td" & textAlignClass & ">" & HtmlEncode(FormatCellValue(row, column)) & "</td>")
                Next
                builder.AppendLine("</tr>")
            Next
        End If

        builder.AppendLine("</tbody>")
        builder.AppendLine("<tfoot><tr>")
        For Each column As DataGridViewColumn In visibleColumns
            ' The TOTAL label goes under the cashier column and the amount under the amount
            ' column; if either column is hidden its footer cell is left out.
            If String.Equals(column.Name, "cashier_name", StringComparison.OrdinalIgnoreCase) Then
                builder.AppendLine("<td>" & HtmlEncode(ReportText("TOTAL", "الإجمالي")) & "</td>")
            ElseIf String.Equals(column.Name, "complimentary_amount", StringComparison.OrdinalIgnoreCase) Then
                ' The total is the amount label text with its language prefix removed, so it
                ' matches the summary exactly; this depends on UpdateTotals having run for the
                ' current data.
                builder.AppendLine("<td class='num'>" & HtmlEncode(_lblTotals.Text.Replace(ReportText("Amount: ", "المبلغ: "), "")) & "</td>")
            Else
                builder.AppendLine("<td></td>")
            End If
        Next
        builder.AppendLine("</tr></tfoot>")
        builder.AppendLine("</table></body></html>")

        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Formats one cell the way the grid would: empty for null or a column missing from the table,
    ''' dates with the grid date format, and other formattable values with the column's own format,
    ''' so 2.5 in an "N3" column becomes 2.500 in the current culture.
    ''' </summary>
    Private Function FormatCellValue(row As DataRow, column As DataGridViewColumn) As String
        If row Is Nothing OrElse column Is Nothing OrElse reportData Is Nothing Then Return ""
        If Not reportData.Columns.Contains(column.Name) Then Return ""

        Dim val As Object = row(column.Name)
        If val Is Nothing OrElse Convert.IsDBNull(val) Then Return ""

        If TypeOf val Is DateTime Then
            Return CDate(val).ToString(GridDateFormat(), CultureInfo.CurrentCulture)
        End If

        ' Columns given no explicit format have an empty Format string, so their values fall
        ' through to plain Convert.ToString.
        Dim formatText As String = If(column.DefaultCellStyle Is Nothing, "", column.DefaultCellStyle.Format)
        If formatText <> "" AndAlso TypeOf val Is IFormattable Then
            Return DirectCast(val, IFormattable).ToString(formatText, CultureInfo.CurrentCulture)
        End If

        Return Convert.ToString(val)
    End Function

    ''' <summary>
    ''' Writes the visible columns to an .xlsx file chosen by the user; the suggested file name
    ''' carries a yyyyMMdd_HHmm stamp so repeated exports get different default names.
    ''' </summary>
    Private Sub ExportCurrentGrid()
        Try
            If Not EnsureReportHasData() Then Exit Sub

            Using save As New SaveFileDialog()
                save.Filter = "Excel Workbook (*.xlsx)|*.xlsx"
                save.FileName = ReportText("POS Complimentary Report ", "تقرير الضيافة ") & DateTime.Now.ToString("yyyyMMdd_HHmm", CultureInfo.InvariantCulture) & ".xlsx"
                If save.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

                Dim objExcel As New My_DataTable_Extensions()
                objExcel.Dataset_To_Excel(BuildExportTable(), save.FileName)
                Code.MsgBox(ReportText("Excel file exported.", "تم تصدير ملف إكسل."), Text, MsgBoxStyle.OkOnly, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            End Using
        Catch ex As Exception
            Code.MsgBox(ReportText("Excel export failed: ", "فشل تصدير إكسل: ") & ex.Message, Text, MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The export table is named by header text and typed from the source column, so numbers and
    ''' dates keep their types rather than becoming strings; column order follows the grid's display
    ''' order.
    ''' </summary>
    Private Function BuildExportTable() As DataTable
        Dim exportTable As New DataTable("POSComplimentaryReport")
        Dim visibleColumns As List(Of DataGridViewColumn) = GetVisibleGridColumns()

        For Each column As DataGridViewColumn In visibleColumns
            Dim columnType As Type = GetType(String)
            If reportData IsNot Nothing AndAlso reportData.Columns.Contains(column.Name) Then
                columnType = reportData.Columns(column.Name).DataType
            End If
            ' DataTable rejects duplicate column names, so the visible header texts must stay
            ' distinct for the export to succeed.
            exportTable.Columns.Add(column.HeaderText, columnType)
        Next

        If reportData Is Nothing Then Return exportTable

        For Each sourceRow As DataRow In reportData.Rows
            Dim targetRow As DataRow = exportTable.NewRow()
            For Each column As DataGridViewColumn In visibleColumns
                If reportData.Columns.Contains(column.Name) Then
                    targetRow(column.HeaderText) = sourceRow(column.Name)
                End If
            Next
            exportTable.Rows.Add(targetRow)
        Next

        Return exportTable
    End Function

    ''' <summary>
    ''' Opens the current grid row as a bill: the bill number must parse as a positive integer, the
    ''' branch falls back to Code.Branch_Code when the row has none, and a missing or unparsable
    ''' shift stays 0, which later means any shift.
    ''' </summary>
    Private Sub OpenSelectedBillPreview()
        Try
            If Not HasReportRows() Then Exit Sub

            Dim rowView As DataRowView = GetSelectedReportRow()
            If rowView Is Nothing Then
                MessageBox.Show(ReportText("Select a bill row first.", "اختر سطر فاتورة أولا."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim billNo As Integer
            If Not Integer.TryParse(RowText(rowView.Row, "bill_no"), billNo) OrElse billNo <= 0 Then
                MessageBox.Show(ReportText("Selected row does not have a valid bill number.", "السطر المحدد لا يحتوي على رقم فاتورة صحيح."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim branchCode As String = SafeTrim(RowText(rowView.Row, "branch_code"))
            If branchCode = "" Then branchCode = SafeTrim(Code.Branch_Code)

            Dim shiftId As Integer = 0
            Integer.TryParse(RowText(rowView.Row, "shift_id"), shiftId)

            Dim billDataSet As DataSet = BuildSelectedBillDataSet(billNo, branchCode, shiftId)
            ' An empty DataSet, returned when no connection is available or no bill row matched,
            ' is reported as bill not found rather than opening an empty preview.
            If billDataSet.Tables.Count = 0 OrElse billDataSet.Tables(0).Rows.Count = 0 Then
                MessageBox.Show(ReportText("Selected bill was not found.", "لم يتم العثور على الفاتورة المحددة."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Using billPreview As New frm_bill_details()
                billPreview.Text = ReportText("Bill Preview - ", "معاينة الفاتورة - ") & billNo.ToString(CultureInfo.CurrentCulture)
                billPreview.Branch_Code = branchCode
                billPreview.dst_bill = billDataSet
                billPreview.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Code.MsgBox(ReportText("Opening selected bill failed: ", "فشل فتح الفاتورة المحددة: ") & ex.Message, Text, MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Fetches one bill header into a table named "bill": an empty branch code matches any branch,
    ''' a shift of 0 is sent as NULL and matches any shift, rows marked cancelled with 'Y' are
    ''' excluded, and when several rows still match, the one with the latest sales_date is returned.
    ''' </summary>
    Private Function BuildSelectedBillDataSet(billNo As Integer, branchCode As String, shiftId As Integer) As DataSet
        Dim ds As New DataSet()
        Using connection As SqlConnection = Code.GetConnection(60)
            If connection Is Nothing Then Return ds

            Using command As New SqlCommand("SELECT TOP 1
        bm.bill_no,
        bm.net_amt,
        bm.sales_date,
        bm.stampdatetime,
        bm.shift_id,
        bm.branch_code,
        (SELECT TOP 1 user_name FROM usermast WHERE user_id = bm.user_id) AS user_name
 FROM bill_mast AS bm
 WHERE bm.bill_no = @bill_no
   AND (@branch_code = '' OR bm.branch_code = @branch_code)
   AND (@shift_id IS NULL OR bm.shift_id = @shift_id)
   AND ISNULL(bm.Cancled, '') <> 'Y'
 ORDER BY bm.sales_date DESC;", connection)
                command.CommandType = CommandType.Text
                command.Parameters.Add("@bill_no", SqlDbType.Int).Value = billNo
                command.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = SafeTrim(branchCode)
                ' The shift is boxed to Object so both branches of If have one type; otherwise
                ' DBNull.Value could not share a branch with an Integer.
                command.Parameters.Add("@shift_id", SqlDbType.Int).Value = If(shiftId > 0, CType(shiftId, Object), DBNull.Value)
                Using adapter As New SqlDataAdapter(command)
                    adapter.Fill(ds, "bill")
                End Using
            End Using
        End Using
        Return ds
    End Function

    ''' <summary>
    ''' Returns Nothing when there is no current row or it is not backed by a DataRowView, which
    ''' covers an empty grid or a grid not bound to a DataTable.
    ''' </summary>
    Private Function GetSelectedReportRow() As DataRowView
        If _grid.CurrentRow Is Nothing OrElse _grid.CurrentRow.DataBoundItem Is Nothing Then Return Nothing
        Return TryCast(_grid.CurrentRow.DataBoundItem, DataRowView)
    End Function

    Private Function EnsureReportHasData() As Boolean
        If HasReportRows() Then Return True
        MessageBox.Show(ReportText("Load the report first. There are no complimentary lines to preview or export.",
                                   "قم بتحميل التقرير أولا. لا توجد حركات ضيافة للمعاينة أو التصدير."),
                        Text,
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Information)
        Return False
    End Function

    ''' <summary>
    ''' This check drives the Print, Excel and Open Bill buttons and the guards in preview, export
    ''' and bill opening.
    ''' </summary>
    Private Function HasReportRows() As Boolean
        Return reportData IsNot Nothing AndAlso reportData.Rows.Count > 0
    End Function

    ''' <summary>
    ''' Sorting by DisplayIndex makes the preview and export follow the column order on screen, not
    ''' the order of the columns collection.
    ''' </summary>
    Private Function GetVisibleGridColumns() As List(Of DataGridViewColumn)
        Dim result As New List(Of DataGridViewColumn)()
        For Each column As DataGridViewColumn In _grid.Columns
            If column.Visible Then
                result.Add(column)
            End If
        Next
        result.Sort(Function(left, right) left.DisplayIndex.CompareTo(right.DisplayIndex))
        Return result
    End Function

    ''' <summary>
    ''' Lists the columns right-aligned in the HTML preview; any new numeric column must be added
    ''' here to align the same way.
    ''' </summary>
    Private Function IsNumericGridColumn(column As DataGridViewColumn) As Boolean
        If column Is Nothing Then Return False
        Return String.Equals(column.Name, "qty", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(column.Name, "complimentary_amount", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(column.Name, "shift_id", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' While busy, refresh and filter are disabled and the grid is locked; the other buttons still
    ''' need rows or a current row, so re-enabling alone does not turn them on.
    ''' </summary>
    Private Sub SetBusyState(isBusy As Boolean)
        UseWaitCursor = isBusy
        btnFilter.Enabled = Not isBusy
        btnLoad.Enabled = Not isBusy
        btnPreview.Enabled = (Not isBusy) AndAlso HasReportRows()
        btnExportExcel.Enabled = (Not isBusy) AndAlso HasReportRows()
        btnOpenBill.Enabled = (Not isBusy) AndAlso (_grid.CurrentRow IsNot Nothing)
        _grid.Enabled = Not isBusy
    End Sub

    ''' <summary>
    ''' Unlike SetBusyState, Open Bill here also requires report rows, so an empty grid with a stray
    ''' current row cannot enable it.
    ''' </summary>
    Private Sub UpdateActionStates()
        btnPreview.Enabled = HasReportRows()
        btnExportExcel.Enabled = HasReportRows()
        btnOpenBill.Enabled = HasReportRows() AndAlso (_grid.CurrentRow IsNot Nothing)
    End Sub

    Private Sub SetStatus(messageText As String, isError As Boolean)
        lblStatus.Text = If(messageText, "")
        lblStatus.ForeColor = If(isError, Color.FromArgb(185, 28, 28), Color.FromArgb(100, 116, 139))
    End Sub

    Private Shared Sub ApplyButtonTextSafety(ParamArray buttons() As Button)
        If buttons Is Nothing Then Exit Sub
        For Each button In buttons
            If button Is Nothing Then Continue For
            button.AutoEllipsis = True
        Next
    End Sub

    ''' <summary>
    ''' Every user-facing string passes through here, so the language choice stays consistent across
    ''' grid, labels, dialogs and exports.
    ''' </summary>
    Private Function ReportText(enText As String, arText As String) As String
        Return If(IsArabicReport(), arText, enText)
    End Function

    ''' <summary>
    ''' Any language id other than 1 selects the Arabic texts; if reading the setting throws,
    ''' English is used.
    ''' </summary>
    Private Function IsArabicReport() As Boolean
        Try
            Return Code.default_language_master_id <> 1
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the shared date format when it is non-blank and readable, otherwise dd/MM/yyyy.
    ''' </summary>
    Private Shared Function GridDateFormat() As String
        Try
            If Not String.IsNullOrWhiteSpace(Code.GlobalDatedFromat) Then
                Return Code.GlobalDatedFromat
            End If
        Catch
        End Try
        Return "dd/MM/yyyy"
    End Function

    ''' <summary>
    ''' Uses the shared currency format when it is non-blank and readable, otherwise three decimals,
    ''' so 12.5 is shown as 12.500.
    ''' </summary>
    Private Shared Function CurrencyFormatText() As String
        Try
            If Not String.IsNullOrWhiteSpace(Code.Currency_Format) Then
                Return Code.Currency_Format
            End If
        Catch
        End Try
        Return "0.000"
    End Function

    ''' <summary>
    ''' Returns 0 for a missing column, null, DBNull or text that parses in neither culture; the
    ''' current culture is tried first, then the invariant one, so "1.5" still reads as 1.5 under a
    ''' culture whose decimal separator is a comma.
    ''' </summary>
    Private Shared Function RowDecimal(row As DataRow, columnName As String) As Decimal
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return 0D
        If row(columnName) Is Nothing OrElse Convert.IsDBNull(row(columnName)) Then Return 0D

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
    ''' Returns trimmed text, or an empty string for a missing column, null or DBNull, so callers
    ''' can parse or compare without null checks.
    ''' </summary>
    Private Shared Function RowText(row As DataRow, columnName As String) As String
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return ""
        If row(columnName) Is Nothing OrElse Convert.IsDBNull(row(columnName)) Then Return ""
        Return Convert.ToString(row(columnName)).Trim()
    End Function

    Private Shared Function SafeTrim(value As String) As String
        Return If(value, "").Trim()
    End Function

    ''' <summary>
    ''' Null becomes an empty string before encoding, so callers can pass label texts or cell values
    ''' without checks.
    ''' </summary>
    Private Shared Function HtmlEncode(value As String) As String
        Return Net.WebUtility.HtmlEncode(If(value, ""))
    End Function

    ''' <summary>
    ''' The grid is detached before the owned table is disposed, so it never holds a disposed
    ''' source.
    ''' </summary>
    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        _grid.DataSource = Nothing
        If reportData IsNot Nothing Then
            reportData.Dispose()
        End If
        reportData = Nothing
        MyBase.OnFormClosed(e)
    End Sub
End Class
