''' <summary>
''' Hosts the financial close center, a form that builds its whole layout in code. The user picks a
''' fiscal year and period, and the form shows a status summary, validation issues, close history
''' and seven operation cards whose Start buttons are enabled according to the selected period's
''' status. _selectedYear, _selectedPeriod and _validationIssues are shared by the binding and
''' handler methods. The _isLoading flag keeps the combo events quiet while the combos are rebound.
''' Layout must be built before any data loads, because the Build methods create the combos, labels,
''' grids and buttons the loaders write to. Each operation opens a modal wizard and refreshes the
''' screen when the wizard returns OK.
''' </summary>
Public Class frm_financial_period_close
    Inherits MyFrmStyle

    ''' <summary>
    ''' The repository, validation and report services are created once per form instance and shared
    ''' by every refresh and handler.
    ''' </summary>
    Private ReadOnly _repository As New FinancialCloseRepository
    Private ReadOnly _validation As New FinancialCloseValidationService
    Private ReadOnly _reportService As New FinancialCloseReportService

    ''' <summary>
    ''' True while the combos are being rebound, so FiscalYearChanged and PeriodChanged return at
    ''' once instead of refreshing against a half-bound selection.
    ''' </summary>
    Private _isLoading As Boolean
    ''' <summary>
    ''' Cached selections, read back from the combos by LoadPeriods and RefreshCenter; the operation
    ''' and report handlers take their ids from here rather than from the combos.
    ''' </summary>
    Private _selectedYear As FiscalYearInfo
    Private _selectedPeriod As FiscalPeriodInfo
    ''' <summary>
    ''' Replaced on every refresh, then both bound to the validation grid and passed to the summary
    ''' load, so those two panels always show the same run.
    ''' </summary>
    Private _validationIssues As New List(Of ValidationIssue)

    ''' <summary>
    ''' Every control field below stays Nothing until BuildCenterLayout runs, so nothing that
    ''' touches them may run before it.
    ''' </summary>
    Private centerFiscalYearCombo As ComboBox
    Private centerPeriodCombo As ComboBox
    Private _lblStatus As Label
    Private _lblJournalCount As Label
    Private _lblLastClose As Label
    Private _lblBlocking As Label
    Private _lblWarnings As Label
    Private _lblStoreStatus As Label
    Private centerValidationGrid As DataGridView
    Private centerHistoryGrid As DataGridView
    ''' <summary>
    ''' These button fields are assigned through the ByRef parameter of CreateOperationCard, not
    ''' directly, and SetOperationState toggles them afterwards.
    ''' </summary>
    Private centerSoftCloseButton As Button
    Private centerHardCloseButton As Button
    Private centerYearEndButton As Button
    Private centerOpeningButton As Button
    Private centerReopenButton As Button
    Private centerBatchButton As Button
    Private centerCatchUpButton As Button

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        FinancialCloseText.ApplyLanguage(Me)
        ' If the foundation check fails, the method warns and returns before any layout is built,
        ' so the combos, labels and buttons remain unassigned and no refresh ever runs on this
        ' form.
        If Not _repository.EnsureFinancialFoundation() Then
            MessageBox.Show(FinancialCloseText.T("Financial close tables are not ready. Run schema upgrade script first.", "جداول الإقفال المالي غير جاهزة. شغل ترقية قاعدة البيانات أولاً."), FinancialCloseText.T("Financial Close", "الإقفال المالي"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' The combo handlers are attached in BuildScopePanel before any data is bound, so setting
        ' DataSource and SelectedIndex would fire them; the flag suppresses that and RefreshCenter
        ' is called exactly once at the end. Finally clears the flag even if a load throws.
        _isLoading = True
        Try
            BuildCenterLayout()
            LoadFiscalYears()
            RefreshCenter()
        Finally
            _isLoading = False
        End Try
    End Sub

    ''' <summary>
    ''' Controls.Clear discards any controls already on the form, so the panels built here are the
    ''' only content.
    ''' </summary>
    Private Sub BuildCenterLayout()
        Text = FinancialCloseText.T("Financial Close Center", "مركز الإقفال المالي")
        MinimumSize = New Size(1180, 720)
        ' Math.Max only grows the form, never shrinks it: a form 800 wide becomes 1220, while one
        ' already 1400 wide keeps 1400.
        Size = New Size(Math.Max(Width, 1220), Math.Max(Height, 780))
        Font = New Font("Segoe UI", 9.0!)
        Controls.Clear()

        ' The rows give fixed heights of 54 for the title, 68 for the scope bar, 104 for the
        ' summary cards and 300 for the operations, and the last row takes the remaining height
        ' for the two grids.
        Dim root As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 5, .Padding = New Padding(18), .BackColor = Color.FromArgb(245, 247, 251)}
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 54))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 68))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 104))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 300))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Controls.Add(root)

        Dim titleLabel As New Label() With {
            .Text = FinancialCloseText.T("Financial Close Center", "مركز الإقفال المالي"),
            .Dock = DockStyle.Fill,
            .Font = New Font("Segoe UI", 18.0!, FontStyle.Bold),
            .ForeColor = Color.FromArgb(15, 23, 42),
            .TextAlign = FinancialCloseText.TextAlignment()
        }
        root.Controls.Add(titleLabel, 0, 0)
        root.Controls.Add(BuildScopePanel(), 0, 1)
        root.Controls.Add(BuildSummaryPanel(), 0, 2)
        root.Controls.Add(BuildOperationPanel(), 0, 3)
        root.Controls.Add(BuildBottomPanel(), 0, 4)
    End Sub

    Private Function BuildScopePanel() As Control
        Dim layout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 8, .RowCount = 1, .BackColor = Color.FromArgb(238, 243, 248), .Padding = New Padding(12)}
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 90))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 180))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 220))
        ' Column 4 is the only percentage column and holds an empty label, so it absorbs spare
        ' width and pushes the three buttons to the right edge.
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 104))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 104))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 104))

        centerFiscalYearCombo = New ComboBox() With {.Dock = DockStyle.Fill, .DropDownStyle = ComboBoxStyle.DropDownList}
        centerPeriodCombo = New ComboBox() With {.Dock = DockStyle.Fill, .DropDownStyle = ComboBoxStyle.DropDownList}
        ' The handlers are attached before any data source is set, which is why the loaders must
        ' run with _isLoading set.
        AddHandler centerFiscalYearCombo.SelectedIndexChanged, AddressOf FiscalYearChanged
        AddHandler centerPeriodCombo.SelectedIndexChanged, AddressOf PeriodChanged

        Dim refreshButton As New Button() With {.Text = FinancialCloseText.T("Refresh", "تحديث"), .Dock = DockStyle.Fill}
        Dim reportButton As New Button() With {.Text = FinancialCloseText.T("Report", "تقرير"), .Dock = DockStyle.Fill}
        Dim closeButton As New Button() With {.Text = FinancialCloseText.T("Close", "إغلاق"), .Dock = DockStyle.Fill}
        ' RefreshCenter, OpenReport and Close take no parameters; Visual Basic's relaxed delegate
        ' conversion lets AddressOf bind them to the Click event anyway.
        AddHandler refreshButton.Click, AddressOf RefreshCenter
        AddHandler reportButton.Click, AddressOf OpenReport
        AddHandler closeButton.Click, AddressOf Close

        layout.Controls.Add(CreateScopeLabel(FinancialCloseText.T("Fiscal Year", "السنة المالية")), 0, 0)
        layout.Controls.Add(centerFiscalYearCombo, 1, 0)
        layout.Controls.Add(CreateScopeLabel(FinancialCloseText.T("Period", "الفترة")), 2, 0)
        layout.Controls.Add(centerPeriodCombo, 3, 0)
        layout.Controls.Add(New Label() With {.Dock = DockStyle.Fill}, 4, 0)
        layout.Controls.Add(refreshButton, 5, 0)
        layout.Controls.Add(reportButton, 6, 0)
        layout.Controls.Add(closeButton, 7, 0)
        Return layout
    End Function

    Private Function BuildSummaryPanel() As Control
        Dim layout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 6, .RowCount = 1, .Margin = New Padding(0, 12, 0, 12)}
        ' Six columns of 16.6667 percent each split the width evenly among the six summary cards.
        For i As Integer = 0 To 5
            layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 16.6667!))
        Next

        ' Most values use the default 16-point bold font; Last Close at 9 points and Store Status
        ' at 10 points are set smaller.
        _lblStatus = CreateSummaryValue()
        _lblJournalCount = CreateSummaryValue()
        _lblLastClose = CreateSummaryValue(9.0!)
        _lblBlocking = CreateSummaryValue()
        _lblWarnings = CreateSummaryValue()
        _lblStoreStatus = CreateSummaryValue(10.0!)

        layout.Controls.Add(CreateSummaryCard(FinancialCloseText.T("Current Status", "الحالة الحالية"), _lblStatus, Color.White), 0, 0)
        layout.Controls.Add(CreateSummaryCard(FinancialCloseText.T("Journal Count", "عدد القيود"), _lblJournalCount, Color.White), 1, 0)
        layout.Controls.Add(CreateSummaryCard(FinancialCloseText.T("Last Close", "آخر إقفال"), _lblLastClose, Color.White), 2, 0)
        layout.Controls.Add(CreateSummaryCard(FinancialCloseText.T("Blocking Issues", "مشاكل مانعة"), _lblBlocking, Color.FromArgb(255, 247, 237)), 3, 0)
        layout.Controls.Add(CreateSummaryCard(FinancialCloseText.T("Warnings", "تنبيهات"), _lblWarnings, Color.FromArgb(255, 251, 235)), 4, 0)
        layout.Controls.Add(CreateSummaryCard(FinancialCloseText.T("Store Status", "حالة المخزون"), _lblStoreStatus, Color.FromArgb(236, 253, 245)), 5, 0)
        Return layout
    End Function

    Private Function BuildOperationPanel() As Control
        Dim layout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 2}
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 32))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))

        layout.Controls.Add(New Label() With {
            .Text = FinancialCloseText.T("Operations", "العمليات"),
            .Dock = DockStyle.Fill,
            .Font = New Font("Segoe UI", 12.0!, FontStyle.Bold),
            .ForeColor = Color.FromArgb(31, 41, 55),
            .TextAlign = FinancialCloseText.TextAlignment()
        }, 0, 0)

        ' Twelve columns divide evenly both by four cards spanning 3 columns in the top row and by
        ' three cards spanning 4 in the bottom row.
        Dim grid As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 12, .RowCount = 2}
        ' The loop adds eleven columns of 100/12, about 8.3333 percent each; the twelfth is added
        ' separately below, bringing the total to about 100.
        For i As Integer = 0 To 10
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0! / 12.0!))
        Next
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333337!))
        grid.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        grid.RowStyles.Add(New RowStyle(SizeType.Percent, 50))

        ' Each call also stores the new Start button into the named field through ByRef, which is
        ' how SetOperationState later finds it.
        Dim pCard1 = CreateOperationCard(FinancialCloseOperation.SoftClose, AddressOf OpenSoftClose, centerSoftCloseButton)
        grid.Controls.Add(pCard1, 0, 0)
        grid.SetColumnSpan(pCard1, 3)

        Dim pCard2 = CreateOperationCard(FinancialCloseOperation.HardClose, AddressOf OpenHardClose, centerHardCloseButton)
        grid.Controls.Add(pCard2, 3, 0)
        grid.SetColumnSpan(pCard2, 3)

        Dim pCard3 = CreateOperationCard(FinancialCloseOperation.YearEndClose, AddressOf OpenYearEndClose, centerYearEndButton)
        grid.Controls.Add(pCard3, 6, 0)
        grid.SetColumnSpan(pCard3, 3)

        Dim pCard4 = CreateOperationCard(FinancialCloseOperation.GenerateOpening, AddressOf OpenOpeningBalance, centerOpeningButton)
        grid.Controls.Add(pCard4, 9, 0)
        grid.SetColumnSpan(pCard4, 3)

        Dim pCard5 = CreateOperationCard(FinancialCloseOperation.ReopenPeriod, AddressOf OpenReopenPeriod, centerReopenButton)
        grid.Controls.Add(pCard5, 0, 1)
        grid.SetColumnSpan(pCard5, 4)

        Dim pCard6 = CreateOperationCard(FinancialCloseOperation.BatchClose, AddressOf OpenBatchClose, centerBatchButton)
        grid.Controls.Add(pCard6, 4, 1)
        grid.SetColumnSpan(pCard6, 4)

        Dim pCard7 = CreateOperationCard(FinancialCloseOperation.CatchUpClose, AddressOf OpenCatchUpClose, centerCatchUpButton)
        grid.Controls.Add(pCard7, 8, 1)
        grid.SetColumnSpan(pCard7, 4)

        layout.Controls.Add(grid, 0, 1)

        Return layout
    End Function

    Private Function BuildBottomPanel() As Control
        Dim layout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1, .Margin = New Padding(0, 12, 0, 0)}
        ' The validation grid gets 55 percent of the width and the close history gets 45 percent.
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 55))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 45))

        centerValidationGrid = CreateGrid()
        centerHistoryGrid = CreateGrid()

        layout.Controls.Add(WrapGrid(FinancialCloseText.T("Validation", "التحقق"), centerValidationGrid), 0, 0)
        layout.Controls.Add(WrapGrid(FinancialCloseText.T("Close History", "سجل الإقفال"), centerHistoryGrid), 1, 0)
        Return layout
    End Function

    Private Sub LoadFiscalYears()
        Dim years = _repository.LoadFiscalYears()
        ' DisplayMember and ValueMember are set after DataSource, which is one reason this runs
        ' under _isLoading.
        centerFiscalYearCombo.DataSource = years
        centerFiscalYearCombo.DisplayMember = "YearCode"
        centerFiscalYearCombo.ValueMember = "FiscalYearId"
        ' The last entry in the returned list is selected by default; with no years the selection
        ' is left alone and LoadPeriods then finds no year and returns.
        If years.Count > 0 Then
            centerFiscalYearCombo.SelectedIndex = years.Count - 1
        End If
        LoadPeriods()
    End Sub

    Private Sub LoadPeriods()
        _selectedYear = TryCast(centerFiscalYearCombo.SelectedItem, FiscalYearInfo)
        ' With no year selected, this returns early and leaves the period combo and
        ' _selectedPeriod as they were.
        If _selectedYear Is Nothing Then Return

        Dim periods = _repository.LoadPeriods(_selectedYear.FiscalYearId)
        centerPeriodCombo.DataSource = periods
        centerPeriodCombo.DisplayMember = "PeriodCode"
        centerPeriodCombo.ValueMember = "FiscalPeriodId"
        If periods.Count > 0 Then
            ' The first period whose status equals OPEN, ignoring case, is preferred. For example,
            ' with P01 HARD_CLOSED, P02 OPEN and P03 OPEN, P02 is selected; if none is open, the
            ' last period is chosen. An empty list leaves nothing selected, so _selectedPeriod
            ' becomes Nothing.
            Dim openPeriod = periods.FirstOrDefault(Function(p) String.Equals(p.StatusCode, "OPEN", StringComparison.OrdinalIgnoreCase))
            If openPeriod IsNot Nothing Then
                centerPeriodCombo.SelectedItem = openPeriod
            Else
                centerPeriodCombo.SelectedIndex = periods.Count - 1
            End If
        End If
        _selectedPeriod = TryCast(centerPeriodCombo.SelectedItem, FiscalPeriodInfo)
    End Sub

    Private Sub RefreshCenter()
        _selectedYear = TryCast(centerFiscalYearCombo.SelectedItem, FiscalYearInfo)
        _selectedPeriod = TryCast(centerPeriodCombo.SelectedItem, FiscalPeriodInfo)
        ' The combo holds the period as it was bound; its status is read again so the buttons
        ' follow a close or reopen done since.
        If _selectedPeriod IsNot Nothing Then _selectedPeriod = If(_repository.LoadPeriod(_selectedPeriod.FiscalPeriodId), _selectedPeriod)

        ' With no period, every panel is reset instead of validated: issues are cleared, the
        ' summary shows placeholders, history is loaded for id 0, and SetOperationState disables
        ' the period-bound buttons.
        If _selectedPeriod Is Nothing Then
            _validationIssues = New List(Of ValidationIssue)
            BindSummary(Nothing)
            BindValidation()
            BindHistory()
            SetOperationState()
            Return
        End If

        ' Validation runs first because the summary load receives the issue list just produced;
        ' swapping these two calls would pass the previous period's issues.
        _validationIssues = _validation.ValidatePeriod(_selectedPeriod.FiscalPeriodId)
        Dim summary = _repository.LoadPeriodSummary(_selectedPeriod.FiscalPeriodId, _validationIssues)
        BindSummary(summary)
        BindValidation()
        BindHistory()
        SetOperationState()
    End Sub

    Private Sub BindSummary(summary As PeriodSummaryInfo)
        ' Nothing shows "-" for the text values and "0" for the counts, so the cards never show
        ' stale numbers from an earlier period.
        If summary Is Nothing Then
            _lblStatus.Text = "-"
            _lblJournalCount.Text = "0"
            _lblLastClose.Text = "-"
            _lblBlocking.Text = "0"
            _lblWarnings.Text = "0"
            _lblStoreStatus.Text = "-"
            Return
        End If

        _lblStatus.Text = summary.StatusCode
        _lblJournalCount.Text = summary.JournalCount.ToString()
        _lblLastClose.Text = summary.LastCloseText
        _lblBlocking.Text = summary.BlockingCount.ToString()
        _lblWarnings.Text = summary.WarningCount.ToString()
        _lblStoreStatus.Text = summary.StoreStatusText
    End Sub

    Private Sub BindValidation()
        ' The conversion is a shared method of the validation service, so the grid's columns are
        ' whatever that method builds from the issue list.
        centerValidationGrid.DataSource = FinancialCloseValidationService.ToDataTable(_validationIssues)
    End Sub

    Private Sub BindHistory()
        ' A new table is built on every call, so old rows never carry over between periods.
        Dim historyTable As New DataTable()
        historyTable.Columns.Add("Run No")
        historyTable.Columns.Add("Type")
        historyTable.Columns.Add("Status")
        historyTable.Columns.Add("Started By")
        historyTable.Columns.Add("Started At")
        historyTable.Columns.Add("Duration")
        historyTable.Columns.Add("Tran Ref")

        ' When no period is selected, id 0 is passed, and the grid shows whatever history the
        ' repository returns for that id.
        For Each item In _repository.LoadCloseHistory(If(_selectedPeriod Is Nothing, 0, _selectedPeriod.FiscalPeriodId))
            ' StartedAt is formatted to minutes on a 24-hour clock, so 2:05 in the afternoon shows
            ' as 14:05.
            historyTable.Rows.Add(item.RunNo, item.CloseType, item.RunStatus, item.StartedBy, item.StartedAt.ToString("yyyy-MM-dd HH:mm"), item.DurationText, item.GeneratedTranRef.ToString())
        Next

        centerHistoryGrid.DataSource = historyTable
    End Sub

    Private Sub SetOperationState()
        Dim hasYear = _selectedYear IsNot Nothing
        Dim hasPeriod = _selectedPeriod IsNot Nothing
        ' The status is trimmed and upper-cased, with Nothing treated as an empty string, so a
        ' stored " open " still counts as OPEN.
        Dim statusCode = If(hasPeriod, If(_selectedPeriod.StatusCode, "").Trim().ToUpperInvariant(), "")
        Dim isHardClosed = String.Equals(statusCode, "HARD_CLOSED", StringComparison.OrdinalIgnoreCase)
        Dim isOpen = String.Equals(statusCode, "OPEN", StringComparison.OrdinalIgnoreCase)
        ' A year-end period is recognised only by an end date of 31 December; a fiscal year ending
        ' on any other date never enables the year-end button.
        Dim isYearEnd = hasPeriod AndAlso _selectedPeriod.EndDate.Month = 12 AndAlso _selectedPeriod.EndDate.Day = 31
        ' Soft and hard close need a period that is not HARD_CLOSED, and reopen needs any status
        ' other than OPEN. For example, an OPEN period ending 30 June enables soft and hard close
        ' but not year-end or reopen.
        centerSoftCloseButton.Enabled = hasPeriod AndAlso Not isHardClosed
        centerHardCloseButton.Enabled = hasPeriod AndAlso Not isHardClosed
        centerYearEndButton.Enabled = hasPeriod AndAlso isYearEnd AndAlso Not isHardClosed
        ' Opening balance and catch-up need only a year, matching their handlers, which pass
        ' period id 0 when none is selected.
        centerOpeningButton.Enabled = hasYear
        centerReopenButton.Enabled = hasPeriod AndAlso Not isOpen
        centerBatchButton.Enabled = hasYear AndAlso hasPeriod
        centerCatchUpButton.Enabled = hasYear
    End Sub

    Private Function CreateScopeLabel(text As String) As Label
        Return New Label() With {.Text = text, .Dock = DockStyle.Fill, .TextAlign = FinancialCloseText.TextAlignment(), .ForeColor = Color.FromArgb(51, 65, 85), .AutoEllipsis = True}
    End Function

    ''' <summary>
    ''' When no size is given, the value label uses a 16-point bold font.
    ''' </summary>
    Private Function CreateSummaryValue(Optional size As Single = 16) As Label
        Return New Label() With {.Dock = DockStyle.Fill, .Font = New Font("Segoe UI", size, FontStyle.Bold), .ForeColor = Color.FromArgb(15, 23, 42), .AutoEllipsis = True, .TextAlign = FinancialCloseText.TextAlignment()}
    End Function

    Private Function CreateSummaryCard(title As String, valueLabel As Label, backColor As Color) As Control
        ' The title row is fixed at 28 pixels, and the value label fills the rest of the card.
        Dim layout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .RowCount = 2, .ColumnCount = 1, .Margin = New Padding(0, 0, 10, 0), .Padding = New Padding(14), .BackColor = backColor}
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 28))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        layout.Controls.Add(New Label() With {.Text = title, .Dock = DockStyle.Fill, .ForeColor = Color.FromArgb(100, 116, 139), .TextAlign = FinancialCloseText.TextAlignment()}, 0, 0)
        layout.Controls.Add(valueLabel, 0, 1)
        layout.BorderStyle = BorderStyle.FixedSingle
        Return layout
    End Function

    ''' <summary>
    ''' The card has a 30-pixel title row, a flexible description row, a 24-pixel risk row and a
    ''' 36-pixel button row. startButton is ByRef so the new button is written back into the
    ''' caller's field.
    ''' </summary>
    Private Function CreateOperationCard(op As FinancialCloseOperation, clickHandler As EventHandler, ByRef startButton As Button) As Control
        Dim card As New System.Windows.Forms.TableLayoutPanel() With {.Dock = System.Windows.Forms.DockStyle.Fill, .ColumnCount = 1, .RowCount = 4, .Margin = New System.Windows.Forms.Padding(0, 0, 12, 12), .Padding = New System.Windows.Forms.Padding(14), .BackColor = System.Drawing.Color.White, .MinimumSize = New System.Drawing.Size(0, 116)}
        card.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30))
        card.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100))
        card.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24))
        card.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36))
        card.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle

        Dim titleLabel As New System.Windows.Forms.Label() With {.Text = FinancialCloseText.OperationTitle(op), .Dock = System.Windows.Forms.DockStyle.Fill, .Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold), .ForeColor = System.Drawing.Color.FromArgb(15, 23, 42), .AutoEllipsis = True, .TextAlign = FinancialCloseText.TextAlignment()}
        Dim descriptionLabel As New System.Windows.Forms.Label() With {.Text = FinancialCloseText.OperationDescription(op), .Dock = System.Windows.Forms.DockStyle.Fill, .Font = New System.Drawing.Font("Segoe UI", 8.75!), .ForeColor = System.Drawing.Color.FromArgb(71, 85, 105), .AutoEllipsis = True, .TextAlign = FinancialCloseText.TextAlignment()}
        ' Soft close is coloured green, hard close and generate opening amber, and every other
        ' operation red.
        Dim riskLabelColor = If(op = FinancialCloseOperation.SoftClose, Color.FromArgb(22, 163, 74), If(op = FinancialCloseOperation.HardClose OrElse op = FinancialCloseOperation.GenerateOpening, Color.FromArgb(180, 83, 9), Color.FromArgb(220, 38, 38)))
        Dim riskLabel As New System.Windows.Forms.Label() With {.Text = FinancialCloseText.T("Risk: ", "المخاطر: ") & FinancialCloseText.RiskText(op), .Dock = System.Windows.Forms.DockStyle.Fill, .Font = New System.Drawing.Font("Segoe UI", 8.75!, System.Drawing.FontStyle.Bold), .ForeColor = riskLabelColor, .AutoEllipsis = True, .TextAlign = FinancialCloseText.TextAlignment()}

        ' The right-to-left flow keeps the single Start button against the card's right edge.
        Dim buttonPanel As New System.Windows.Forms.FlowLayoutPanel() With {.Dock = System.Windows.Forms.DockStyle.Fill, .FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft, .WrapContents = False, .Padding = New System.Windows.Forms.Padding(0, 3, 0, 0), .Margin = New System.Windows.Forms.Padding(0)}
        startButton = New System.Windows.Forms.Button() With {.Text = FinancialCloseText.T("Start", "بدء"), .Width = 104, .Height = 30, .Margin = New System.Windows.Forms.Padding(0)}
        AddHandler startButton.Click, clickHandler

        card.Controls.Add(titleLabel, 0, 0)
        card.Controls.Add(descriptionLabel, 0, 1)
        card.Controls.Add(riskLabel, 0, 2)
        buttonPanel.Controls.Add(startButton)
        card.Controls.Add(buttonPanel, 0, 3)
        Return card
    End Function

    Private Function CreateGrid() As DataGridView
        ' The grids are display only: read-only, with no user row add or delete, and single
        ' full-row selection.
        Return New DataGridView() With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .BackgroundColor = Color.White, .BorderStyle = BorderStyle.FixedSingle}
    End Function

    Private Function WrapGrid(titleText As String, grid As DataGridView) As Control
        ' Each grid sits under a 30-pixel bold title inside a bordered white wrapper.
        Dim wrapper As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 2, .Margin = New Padding(0, 0, 12, 0), .BackColor = Color.White, .Padding = New Padding(10)}
        wrapper.RowStyles.Add(New RowStyle(SizeType.Absolute, 30))
        wrapper.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        wrapper.BorderStyle = BorderStyle.FixedSingle
        wrapper.Controls.Add(New Label() With {.Text = titleText, .Dock = DockStyle.Fill, .Font = New Font("Segoe UI", 10.0!, FontStyle.Bold), .TextAlign = FinancialCloseText.TextAlignment()}, 0, 0)
        wrapper.Controls.Add(grid, 0, 1)
        Return wrapper
    End Function

    Private Sub FiscalYearChanged(sender As Object, e As EventArgs)
        ' The flag stays set while LoadPeriods rebinds the period combo, so PeriodChanged ignores
        ' those intermediate selections and only the single RefreshCenter below runs.
        If _isLoading Then Return
        _isLoading = True
        Try
            LoadPeriods()
        Finally
            _isLoading = False
        End Try
        RefreshCenter()
    End Sub

    Private Sub PeriodChanged(sender As Object, e As EventArgs)
        ' Period changes are ignored during loading; otherwise each change re-reads, re-validates
        ' and rebinds everything.
        If _isLoading Then Return
        RefreshCenter()
    End Sub

    Private Sub OpenSoftClose(sender As Object, e As EventArgs)
        ' This is reached only through its Start button, which SetOperationState enables only when
        ' a period is selected.
        ShowOperationDialog(New frm_soft_close_wizard(_selectedYear.FiscalYearId, _selectedPeriod.FiscalPeriodId))
    End Sub

    Private Sub OpenHardClose(sender As Object, e As EventArgs)
        ShowOperationDialog(New frm_hard_close_wizard(_selectedYear.FiscalYearId, _selectedPeriod.FiscalPeriodId))
    End Sub

    Private Sub OpenYearEndClose(sender As Object, e As EventArgs)
        ShowOperationDialog(New frm_year_end_close_wizard(_selectedYear.FiscalYearId, _selectedPeriod.FiscalPeriodId))
    End Sub

    Private Sub OpenOpeningBalance(sender As Object, e As EventArgs)
        ' Period id 0 is passed when no period is selected, since this button depends only on the
        ' year.
        ShowOperationDialog(New frm_opening_balance_wizard(_selectedYear.FiscalYearId, If(_selectedPeriod Is Nothing, 0, _selectedPeriod.FiscalPeriodId)))
    End Sub

    Private Sub OpenReopenPeriod(sender As Object, e As EventArgs)
        ShowOperationDialog(New frm_reopen_period(_selectedYear.FiscalYearId, _selectedPeriod.FiscalPeriodId))
    End Sub

    Private Sub OpenBatchClose(sender As Object, e As EventArgs)
        ShowOperationDialog(New frm_batch_close_periods(_selectedYear.FiscalYearId, _selectedPeriod.FiscalPeriodId))
    End Sub

    Private Sub OpenCatchUpClose(sender As Object, e As EventArgs)
        ShowOperationDialog(New frm_catch_up_close_wizard(_selectedYear.FiscalYearId, If(_selectedPeriod Is Nothing, 0, _selectedPeriod.FiscalPeriodId)))
    End Sub

    Private Sub ShowOperationDialog(dialog As Form)
        ' Dialogs are discarded without showing when no year is selected.
        If dialog Is Nothing OrElse _selectedYear Is Nothing Then Return
        ' Using disposes the modal dialog whatever its result; only OK triggers a refresh, so a
        ' cancelled wizard leaves the screen as it was.
        Using dialog
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                RefreshCenter()
            End If
        End Using
    End Sub

    Private Sub OpenReport()
        ' The report needs both a year and a period and silently does nothing otherwise.
        If _selectedPeriod Is Nothing OrElse _selectedYear Is Nothing Then Return
        ' T is given an English and an Arabic text. The title joins the chosen prefix with the
        ' year and period codes, so year FY1 and period P03 give "… - FY1 / P03".
        Dim reportTitle = FinancialCloseText.T("Financial Close Report - ", "تقرير الإقفال المالي - ") & _selectedYear.YearCode & " / " & _selectedPeriod.PeriodCode
        _reportService.OpenCloseReport(Me, _selectedPeriod.FiscalPeriodId, reportTitle)
    End Sub

End Class
