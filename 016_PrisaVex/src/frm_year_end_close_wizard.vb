''' <summary>
''' Runs the year-end close as a seven-step wizard: Scope, Preconditions, P&amp;L Review, Retained
''' Earnings, Journal Preview, Approval and Execute/Result, added in that order so their indexes run
''' from 0 to 6. OnLoad reads the period and the default retained earnings account before
''' BuildSteps, because the step panels show both. OnStepShown reloads the grids for steps 1, 2 and
''' 4 each time they appear, and CanLeaveStep blocks leaving steps 0, 1, 3 and 5 until their checks
''' pass. The P&amp;L lines loaded at step 2 are kept and reused by the journal preview at step 4.
''' ExecuteOperation builds a FinancialCloseRequest from the same state and hands it to
''' YearEndCloseService.
''' </summary>
Public Class frm_year_end_close_wizard
    Inherits FinancialCloseWizardFormBase

    Private _period As FiscalPeriodInfo
    Private _retainedDefault As String
    ''' <summary>
    ''' Set only by LoadPreconditions and read by CanLeaveStep for step 1, so it stays False until
    ''' the Preconditions step has been shown at least once.
    ''' </summary>
    Private _preconditionsOk As Boolean
    ''' <summary>
    ''' Stays Nothing until the P&amp;L step loads it; the journal preview sums these same lines
    ''' rather than querying again.
    ''' </summary>
    Private _plLines As List(Of ProfitLossPreviewLine)
    Private _dgvPreconditions As DataGridView
    Private _dgvProfitLoss As DataGridView
    Private _dgvJournal As DataGridView
    Private _txtRetained As TextBox
    Private _chkApprove As CheckBox
    Private _txtConfirm As TextBox
    Private _txtResult As TextBox

    ''' <summary>
    ''' Leaves FiscalYearId and FiscalPeriodId as the base class sets them, so OnLoad loads whatever
    ''' period that default id names.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(fiscalYearId As Integer, fiscalPeriodId As Integer)
        Me.FiscalYearId = fiscalYearId
        Me.FiscalPeriodId = fiscalPeriodId
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' Both lookups must finish before BuildSteps, which reads _period for the scope fields and
        ' the confirmation label, and _retainedDefault for the text box.
        _period = Repository.LoadPeriod(FiscalPeriodId)
        _retainedDefault = Repository.LoadRetainedEarningsAccount()
        InitializeWizard(FinancialCloseText.OperationTitle(FinancialCloseOperation.YearEndClose), FinancialCloseText.OperationDescription(FinancialCloseOperation.YearEndClose), FinancialCloseText.RiskText(FinancialCloseOperation.YearEndClose), FinancialCloseText.T("Execute", "تنفيذ"))
        BuildSteps()
        FinalizeWizard()
    End Sub

    Private Sub BuildSteps()
        Dim scope = CreateStepPanel(FinancialCloseText.T("Year-end close creates YE_CLOSE journal and transfers income/expense balances to retained earnings.", "إقفال نهاية السنة ينشئ قيد YE_CLOSE ويرحل أرصدة الإيرادات والمصروفات إلى الأرباح المحتجزة."))
        Dim fields = CreateFieldsTable()
        If _period IsNot Nothing Then
            AddField(fields, FinancialCloseText.T("Period", "الفترة"), _period.PeriodCode)
            AddField(fields, FinancialCloseText.T("Closing Date", "تاريخ الإقفال"), _period.EndDate.ToString("yyyy-MM-dd"))
            AddField(fields, FinancialCloseText.T("Current Status", "الحالة الحالية"), _period.StatusCode)
            ' Only a period ending on Dec 31 qualifies. This row is informational; CanLeaveStep
            ' enforces the same test and also rejects a missing period.
            If Not (_period.EndDate.Month = 12 AndAlso _period.EndDate.Day = 31) Then
                AddField(fields, FinancialCloseText.T("Blocking", "مانع"), FinancialCloseText.T("Year-end close is only allowed for Dec 31 periods.", "إقفال نهاية السنة مسموح فقط لفترات 31 ديسمبر."))
            End If
        End If
        StepContent(scope).Controls.Add(fields)
        AddStep(FinancialCloseText.T("Scope", "النطاق"), scope)

        Dim precondition = CreateStepPanel(FinancialCloseText.T("Preconditions must pass before the journal preview.", "يجب اجتياز المتطلبات قبل معاينة القيد."))
        _dgvPreconditions = CreateGrid()
        StepContent(precondition).Controls.Add(_dgvPreconditions)
        AddStep(FinancialCloseText.T("Preconditions", "المتطلبات"), precondition)

        Dim review = CreateStepPanel(FinancialCloseText.T("Review P&L accounts that will be closed into retained earnings.", "راجع حسابات الأرباح والخسائر التي سيتم إقفالها إلى الأرباح المحتجزة."))
        Dim grid = New TableLayoutPanel() With {.Dock = DockStyle.Fill, .RowCount = 2, .ColumnCount = 1}
        grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 40))
        grid.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Dim exportButton = New Button() With {.Text = FinancialCloseText.T("Export CSV", "تصدير CSV"), .Width = 120, .Height = 30}
        AddHandler exportButton.Click, AddressOf ExportProfitLossCsv
        Dim buttonPanel = New FlowLayoutPanel() With {.Dock = DockStyle.Fill}
        buttonPanel.Controls.Add(exportButton)
        _dgvProfitLoss = CreateGrid()
        grid.Controls.Add(buttonPanel, 0, 0)
        grid.Controls.Add(_dgvProfitLoss, 0, 1)
        StepContent(review).Controls.Add(grid)
        AddStep(FinancialCloseText.T("P&L Review", "مراجعة الأرباح والخسائر"), review)

        Dim retained = CreateStepPanel(FinancialCloseText.T("Retained earnings account is required for the balancing line.", "حساب الأرباح المحتجزة مطلوب لسطر الموازنة."))
        Dim retainedFields = CreateFieldsTable()
        retainedFields.RowCount = 2
        retainedFields.RowStyles.Add(New RowStyle(SizeType.Absolute, 36))
        retainedFields.RowStyles.Add(New RowStyle(SizeType.Absolute, 36))
        retainedFields.Controls.Add(New Label() With {.Text = FinancialCloseText.T("Retained Earnings Account", "حساب الأرباح المحتجزة"), .Dock = DockStyle.Fill, .TextAlign = Drawing.ContentAlignment.MiddleLeft}, 0, 0)
        _txtRetained = New TextBox() With {.Text = _retainedDefault, .Dock = DockStyle.Fill}
        retainedFields.Controls.Add(_txtRetained, 1, 0)
        Dim reload = New Button() With {.Text = FinancialCloseText.T("Reload Default", "إعادة تحميل الافتراضي"), .Width = 150, .Height = 30}
        ' Discards any edit and reads the account from the repository again, rather than restoring
        ' the value cached at load.
        AddHandler reload.Click, Sub(sender, e) _txtRetained.Text = Repository.LoadRetainedEarningsAccount()
        retainedFields.Controls.Add(reload, 1, 1)
        StepContent(retained).Controls.Add(retainedFields)
        AddStep(FinancialCloseText.T("Retained Earnings", "الأرباح المحتجزة"), retained)

        Dim journal = CreateStepPanel(FinancialCloseText.T("This is a preview only. No journal is posted until Execute.", "هذه معاينة فقط. لن يتم ترحيل أي قيد قبل التنفيذ."))
        _dgvJournal = CreateGrid()
        StepContent(journal).Controls.Add(_dgvJournal)
        AddStep(FinancialCloseText.T("Journal Preview", "معاينة القيد"), journal)

        Dim approval = CreateStepPanel(FinancialCloseText.T("This will post YE_CLOSE and hard close the period.", "سيتم ترحيل قيد YE_CLOSE وإقفال الفترة نهائيًا."))
        Dim approvalFields = New TableLayoutPanel() With {.Dock = DockStyle.Top, .ColumnCount = 1, .AutoSize = True}
        _chkApprove = CreateApprovalCheck(FinancialCloseText.T("I reviewed the year-end journal and approve posting.", "راجعت قيد نهاية السنة وأعتمد الترحيل."))
        _txtConfirm = New TextBox() With {.Dock = DockStyle.Top}
        approvalFields.Controls.Add(_chkApprove)
        ' The label shows only PeriodCode, although ConfirmationMatches also accepts a compact
        ' year-and-period form.
        approvalFields.Controls.Add(New Label() With {.Text = FinancialCloseText.T("Type confirmation code: ", "اكتب رمز التأكيد: ") & If(_period Is Nothing, "", _period.PeriodCode), .Dock = DockStyle.Top, .Height = 28})
        approvalFields.Controls.Add(_txtConfirm)
        StepContent(approval).Controls.Add(approvalFields)
        AddStep(FinancialCloseText.T("Approval", "الاعتماد"), approval)

        Dim execute = CreateStepPanel(FinancialCloseText.T("Click Execute to post YE_CLOSE.", "اضغط تنفيذ لترحيل قيد نهاية السنة."))
        _txtResult = CreateResultBox()
        StepContent(execute).Controls.Add(_txtResult)
        AddStep(FinancialCloseText.T("Execute / Result", "التنفيذ / النتيجة"), execute)
    End Sub

    ''' <summary>
    ''' Step indexes follow the AddStep order in BuildSteps. Reordering the steps there means
    ''' renumbering these cases and the ones in CanLeaveStep.
    ''' </summary>
    Protected Overrides Sub OnStepShown(stepIndex As Integer)
        Select Case stepIndex
            Case 1
                LoadPreconditions()
            Case 2
                LoadProfitLoss()
            Case 4
                LoadJournalPreview()
        End Select
    End Sub

    Protected Overrides Function CanLeaveStep(stepIndex As Integer) As Boolean
        ' Checks for a missing period as well, so later steps and ExecuteOperation run only once
        ' _period is loaded and ends on Dec 31.
        If stepIndex = 0 AndAlso (_period Is Nothing OrElse Not (_period.EndDate.Month = 12 AndAlso _period.EndDate.Day = 31)) Then
            MessageBox.Show(FinancialCloseText.T("Year-end close is only allowed for a period ending on Dec 31.", "إقفال نهاية السنة مسموح فقط لفترة تنتهي في 31 ديسمبر."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        ' Depends on LoadPreconditions having run when step 1 was shown. Any failing check keeps
        ' the user on this step.
        If stepIndex = 1 AndAlso Not _preconditionsOk Then
            MessageBox.Show(FinancialCloseText.T("Preconditions are not complete.", "المتطلبات غير مكتملة."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        ' Only whitespace is rejected here. The account text is not otherwise validated before it
        ' is used in the preview and the request.
        If stepIndex = 3 AndAlso String.IsNullOrWhiteSpace(_txtRetained.Text) Then
            MessageBox.Show(FinancialCloseText.T("Retained earnings account is required.", "حساب الأرباح المحتجزة مطلوب."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        ' Both the approval box and the confirmation code are required before the Execute step can
        ' be reached.
        If stepIndex = 5 Then
            If Not _chkApprove.Checked Then
                MessageBox.Show(FinancialCloseText.T("Approval checkbox is required.", "يجب تحديد مربع الاعتماد."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            If Not ConfirmationMatches(_txtConfirm.Text) Then
                MessageBox.Show(FinancialCloseText.T("Confirmation code does not match the selected period.", "رمز التأكيد لا يطابق الفترة المحددة."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End If
        Return True
    End Function

    Protected Overrides Sub ExecuteOperation()
        Dim service = New YearEndCloseService()
        Dim request = New FinancialCloseRequest()
        request.FiscalYearId = FiscalYearId
        request.FiscalPeriodId = FiscalPeriodId
        ' The Today fallback applies only when no period is loaded, which the step 0 gate already
        ' prevents on the normal path.
        request.ClosingDate = If(_period Is Nothing, DateTime.Today, _period.EndDate)
        request.RetainedEarningsAccount = If(_txtRetained Is Nothing, _retainedDefault, _txtRetained.Text.Trim())
        request.ConfirmationCode = If(_txtConfirm Is Nothing, "", _txtConfirm.Text.Trim())
        ' The result is stored in the base class's Result property and then shown in the step 6
        ' text box.
        Result = service.ExecuteYearEndClose(request)
        ShowResultText(_txtResult, Result)
    End Sub

    Private Sub LoadPreconditions()
        Dim service = New YearEndCloseService()
        ' Blocking issues from the general period validation count as one of the five checks
        ' below.
        Dim validation = ValidationService.ValidatePeriod(FiscalPeriodId)
        Dim table = New DataTable()
        table.Columns.Add("Check")
        table.Columns.Add("Status")
        table.Columns.Add("Message")
        Dim decEnd = _period IsNot Nothing AndAlso _period.EndDate.Month = 12 AndAlso _period.EndDate.Day = 31
        ' Compares against HARD_CLOSED without regard to case. A period with no status text still
        ' passes.
        Dim notHardClosed = _period IsNot Nothing AndAlso Not String.Equals(_period.StatusCode, "HARD_CLOSED", StringComparison.OrdinalIgnoreCase)
        Dim noYe = Not service.HasYearEndEntry(FiscalPeriodId)
        ' Tests the account loaded at OnLoad, not the text-box value, which step 3 checks
        ' separately when the user leaves it.
        Dim retainedOk = Not String.IsNullOrWhiteSpace(_retainedDefault)
        Dim validationOk = Not FinancialCloseValidationService.HasBlocking(validation)
        AddCheck(table, FinancialCloseText.T("Period end is Dec 31", "نهاية الفترة 31 ديسمبر"), decEnd)
        AddCheck(table, FinancialCloseText.T("Period is not hard-closed", "الفترة ليست مقفلة نهائيًا"), notHardClosed)
        AddCheck(table, FinancialCloseText.T("No existing YE_CLOSE", "لا يوجد قيد YE_CLOSE سابق"), noYe)
        AddCheck(table, FinancialCloseText.T("Retained earnings account exists", "حساب الأرباح المحتجزة موجود"), retainedOk)
        AddCheck(table, FinancialCloseText.T("Validation has no blocking issues", "لا توجد مشاكل مانعة في التحقق"), validationOk)
        ' All five checks must pass. The grid still lists every check, so the user can see which
        ' ones are blocking.
        _preconditionsOk = decEnd AndAlso notHardClosed AndAlso noYe AndAlso retainedOk AndAlso validationOk
        _dgvPreconditions.DataSource = table
    End Sub

    Private Sub LoadProfitLoss()
        Dim service = New YearEndCloseService()
        ' Sends the current text-box account, which is trimmed, so the preview reflects any edit
        ' made before returning to this step.
        _plLines = service.GetProfitLossPreview(FiscalPeriodId, If(_txtRetained Is Nothing, _retainedDefault, _txtRetained.Text.Trim()))
        _dgvProfitLoss.DataSource = _plLines
    End Sub

    Private Sub LoadJournalPreview()
        ' Guards against reaching the preview with no lines loaded. On the normal path, step 2 has
        ' already filled them.
        If _plLines Is Nothing Then
            LoadProfitLoss()
        End If
        Dim table = New DataTable()
        table.Columns.Add("Account Ref")
        table.Columns.Add("Amount", GetType(Decimal))
        table.Columns.Add("Description")
        Dim net As Decimal = 0D
        ' Each P&L account gets a row with its CloseAmount, and NetAmount is summed separately.
        ' For example, lines with NetAmount 500 and -200 give a net of 300 on the retained
        ' earnings row.
        For Each line In _plLines
            table.Rows.Add(line.AccountRef, line.CloseAmount, "Year-end closing")
            net += line.NetAmount
        Next
        ' The balancing row uses the retained account as currently typed, trimmed to match the
        ' value sent in the request.
        table.Rows.Add(_txtRetained.Text.Trim(), net, "Year-end retained earnings")
        _dgvJournal.DataSource = table
    End Sub

    Private Sub AddCheck(dt As DataTable, checkName As String, passed As Boolean)
        ' Status stays as the literal OK or BLOCKING. Only the message column goes through the
        ' text helper.
        dt.Rows.Add(checkName, If(passed, "OK", "BLOCKING"), If(passed, FinancialCloseText.T("Passed", "ناجح"), FinancialCloseText.T("Required before execution", "مطلوب قبل التنفيذ")))
    End Sub

    Private Function ConfirmationMatches(value As String) As Boolean
        If _period Is Nothing Then
            Return False
        End If
        ' A Nothing input is treated as empty, and surrounding spaces are ignored before
        ' comparing.
        Dim typed = If(value, "").Trim()
        ' PeriodNo is padded to two digits. For a period starting in year Y with PeriodNo 3, the
        ' accepted compact code is Y-P03.
        Dim compactCode = _period.StartDate.Year.ToString() & "-P" & _period.PeriodNo.ToString("00")
        ' Either the full PeriodCode or the compact form is accepted, with case ignored in both
        ' comparisons.
        Return String.Equals(typed, _period.PeriodCode, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(typed, compactCode, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub ExportProfitLossCsv(sender As Object, e As EventArgs)
        Using dialog As New SaveFileDialog()
            dialog.Filter = "CSV (*.csv)|*.csv"
            dialog.FileName = "year_end_profit_loss.csv"
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                ' Exports the P&L grid as currently bound, so it reflects the most recent load
                ' from the P&L step.
                ExportDataGridViewCsv(_dgvProfitLoss, dialog.FileName)
            End If
        End Using
    End Sub
End Class
