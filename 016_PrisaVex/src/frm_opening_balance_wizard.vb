''' <summary>
''' Walks the user through generating or updating the OPEN journal for one fiscal year as a six-step
''' wizard on FinancialCloseWizardFormBase. OnLoad reads the fiscal year and builds the steps.
''' OnStepShown fills the summary, diagnostics and preview grids as their steps appear, and
''' CanLeaveStep holds the user on the repair and approval steps until their inputs are complete.
''' ExecuteOperation then picks one of two services. It runs an approved-adjustment job through
''' BalanceSheetRepairService when the prior-year balance sheet is out of balance or the
''' derived-amount repair box is ticked; otherwise it does a plain generation through
''' OpeningBalanceService. The cached _summary drives that choice and is shared by the step check
''' and the execute path.
''' </summary>
Public Class frm_opening_balance_wizard
    Inherits FinancialCloseWizardFormBase

    ''' <summary>
    ''' Loaded once in OnLoad. If it is Nothing, the target step shows no fields and the repair
    ''' step's confirmation check can never pass.
    ''' </summary>
    Private _year As FiscalYearInfo
    ''' <summary>
    ''' Cached balance-sheet totals. They are refreshed each time step 1 is shown, and
    ''' NeedsRepairApproval loads them on demand if that step was never shown.
    ''' </summary>
    Private _summary As BalanceSheetSummary
    ''' <summary>
    ''' Holds the lines from the last LoadPreview call; it is bound directly as the preview grid's
    ''' data source.
    ''' </summary>
    Private _preview As List(Of BalanceSheetPreviewLine)
    Private _dgvSummary As DataGridView
    Private _dgvDiagnostics As DataGridView
    Private _dgvPreview As DataGridView
    Private _chkApprove As CheckBox
    Private _chkRepairApprove As CheckBox
    Private _chkRepairDerived As CheckBox
    Private _txtAdjustmentAccount As TextBox
    Private _txtReason As TextBox
    Private _txtApprovedBy As TextBox
    Private _txtConfirmation As TextBox
    Private _txtResult As TextBox

    Public Sub New()
    End Sub

    ''' <summary>
    ''' FiscalYearId is read by OnLoad and by every service call in this form, so it must be set
    ''' before the form loads.
    ''' </summary>
    Public Sub New(fiscalYearId As Integer, fiscalPeriodId As Integer)
        MyBase.New()
        Me.FiscalYearId = fiscalYearId
        Me.FiscalPeriodId = fiscalPeriodId
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' The year must be loaded before BuildSteps, because the target step's fields and the
        ' repair confirmation check both read it.
        _year = Me.Repository.LoadFiscalYear(FiscalYearId)
        InitializeWizard(FinancialCloseText.OperationTitle(FinancialCloseOperation.GenerateOpening),
                         FinancialCloseText.OperationDescription(FinancialCloseOperation.GenerateOpening),
                         FinancialCloseText.RiskText(FinancialCloseOperation.GenerateOpening),
                         FinancialCloseText.T("Execute", "تنفيذ"))
        ' Steps are added in a fixed order, so their indices are 0 target, 1 check, 2 repair, 3
        ' preview, 4 approval and 5 execute. OnStepShown and CanLeaveStep test against these
        ' numbers, and reordering the AddStep calls would misroute both.
        BuildSteps()
        FinalizeWizard()
    End Sub

    Private Sub BuildSteps()
        Dim targetPanel = CreateStepPanel(FinancialCloseText.T("This creates or updates the OPEN journal for the selected fiscal year from prior-year balance sheet balances.", "تنشئ هذه العملية أو تحدث قيد الافتتاح للسنة المحددة من أرصدة ميزانية السنة السابقة."))
        Dim fields = CreateFieldsTable()
        ' With no year loaded, the fields table is still added, just empty.
        If _year IsNot Nothing Then
            AddField(fields, FinancialCloseText.T("Fiscal Year", "السنة المالية"), _year.YearCode)
            AddField(fields, FinancialCloseText.T("Start", "البداية"), _year.StartDate.ToString("yyyy-MM-dd"))
            AddField(fields, FinancialCloseText.T("End", "النهاية"), _year.EndDate.ToString("yyyy-MM-dd"))
        End If
        StepContent(targetPanel).Controls.Add(fields)
        AddStep(FinancialCloseText.T("Target Year", "السنة المستهدفة"), targetPanel)

        Dim checkPanel = CreateStepPanel(FinancialCloseText.T("Balance sheet is checked before generating OPEN. If it is not balanced, continue to the repair approval step.", "يتم فحص الميزانية قبل توليد قيد الافتتاح. إذا لم تكن متوازنة، تابع إلى خطوة اعتماد التسوية."))
        _dgvSummary = CreateGrid()
        StepContent(checkPanel).Controls.Add(_dgvSummary)
        AddStep(FinancialCloseText.T("Balance Sheet Check", "فحص الميزانية"), checkPanel)

        Dim repairPanel = CreateStepPanel(FinancialCloseText.T("Unbalanced OPEN requires a visible adjustment account, reason, approver, and confirmation code.", "قيد الافتتاح غير المتوازن يتطلب حساب تسوية ظاهر وسبب واعتماد ورمز تأكيد."))
        Dim repairLayout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 2}
        repairLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 55))
        repairLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 45))
        _dgvDiagnostics = CreateGrid()
        repairLayout.Controls.Add(_dgvDiagnostics, 0, 0)
        Dim editor As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 6, .Padding = New Padding(4)}
        editor.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 240))
        editor.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ' Prefilled with the suspense account. LoadDiagnostics puts that default back if the field
        ' is blank when the step is shown again.
        _txtAdjustmentAccount = AddEditableField(editor, 0, FinancialCloseText.T("Adjustment Account", "حساب التسوية"), Me.Repository.LoadSuspenseAccount())
        _txtReason = AddEditableField(editor, 1, FinancialCloseText.T("Reason", "السبب"), "")
        ' Defaults to Code.usr_id as text and can be overwritten; only non-blank is checked later.
        _txtApprovedBy = AddEditableField(editor, 2, FinancialCloseText.T("Approved By", "اعتمد بواسطة"), Convert.ToString(Code.usr_id))
        _txtConfirmation = AddEditableField(editor, 3, FinancialCloseText.T("Confirmation Code", "رمز التأكيد"), "")
        _chkRepairDerived = New CheckBox() With {.Text = FinancialCloseText.T("Repair safe derived amount values before posting.", "إصلاح القيم المشتقة الآمنة قبل الترحيل."), .Dock = DockStyle.Fill}
        _chkRepairApprove = New CheckBox() With {.Text = FinancialCloseText.T("I approve the OPEN adjustment shown above.", "أعتمد تسوية قيد الافتتاح الموضحة أعلاه."), .Dock = DockStyle.Fill}
        editor.Controls.Add(_chkRepairDerived, 1, 4)
        editor.Controls.Add(_chkRepairApprove, 1, 5)
        repairLayout.Controls.Add(editor, 0, 1)
        StepContent(repairPanel).Controls.Add(repairLayout)
        AddStep(FinancialCloseText.T("Repair Approval", "اعتماد التسوية"), repairPanel)

        Dim previewPanel = CreateStepPanel(FinancialCloseText.T("Review balance-sheet lines that will be posted to OPEN.", "راجع أسطر الميزانية التي سيتم ترحيلها إلى قيد الافتتاح."))
        Dim previewStack = New TableLayoutPanel() With {.Dock = DockStyle.Fill, .RowCount = 2, .ColumnCount = 1}
        previewStack.RowStyles.Add(New RowStyle(SizeType.Absolute, 40))
        previewStack.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Dim exportButton As New Button() With {.Text = FinancialCloseText.T("Export CSV", "تصدير CSV"), .Width = 120, .Height = 30}
        AddHandler exportButton.Click, AddressOf ExportPreviewCsv
        Dim actions = New FlowLayoutPanel() With {.Dock = DockStyle.Fill}
        actions.Controls.Add(exportButton)
        _dgvPreview = CreateGrid()
        previewStack.Controls.Add(actions, 0, 0)
        previewStack.Controls.Add(_dgvPreview, 0, 1)
        StepContent(previewPanel).Controls.Add(previewStack)
        AddStep(FinancialCloseText.T("Opening Journal Preview", "معاينة قيد الافتتاح"), previewPanel)

        Dim approvalPanel = CreateStepPanel(FinancialCloseText.T("OPEN can be generated without close review confirmation.", "يمكن توليد قيد الافتتاح دون اعتماد مراجعة الإقفال."))
        _chkApprove = CreateApprovalCheck(FinancialCloseText.T("I reviewed the opening balance preview and approve generating OPEN.", "راجعت معاينة قيد الافتتاح وأعتمد توليد OPEN."))
        StepContent(approvalPanel).Controls.Add(_chkApprove)
        AddStep(FinancialCloseText.T("Approval", "الاعتماد"), approvalPanel)

        Dim executePanel = CreateStepPanel(FinancialCloseText.T("Click Execute to generate or update OPEN.", "اضغط تنفيذ لتوليد أو تحديث قيد الافتتاح."))
        _txtResult = CreateResultBox()
        StepContent(executePanel).Controls.Add(_txtResult)
        AddStep(FinancialCloseText.T("Execute / Result", "التنفيذ / النتيجة"), executePanel)
    End Sub

    ''' <summary>
    ''' Each grid is reloaded every time its step is shown, so moving back and forward re-queries
    ''' the services.
    ''' </summary>
    Protected Overrides Sub OnStepShown(stepIndex As Integer)
        If stepIndex = 1 Then LoadSummary()
        If stepIndex = 2 Then LoadDiagnostics()
        If stepIndex = 3 Then LoadPreview()
    End Sub

    Protected Overrides Function CanLeaveStep(stepIndex As Integer) As Boolean
        ' The repair inputs are enforced whenever the repair path would run at execute time: an
        ' unbalanced summary or a ticked derived-amount box. A balanced year with the box clear
        ' passes this step with every field empty.
        If stepIndex = 2 AndAlso (NeedsRepairApproval() OrElse If(_chkRepairDerived Is Nothing, False, _chkRepairDerived.Checked)) Then
            If String.IsNullOrWhiteSpace(_txtAdjustmentAccount.Text) Then
                MessageBox.Show(FinancialCloseText.T("Adjustment account is required.", "حساب التسوية مطلوب."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            If String.IsNullOrWhiteSpace(_txtReason.Text) OrElse String.IsNullOrWhiteSpace(_txtApprovedBy.Text) Then
                MessageBox.Show(FinancialCloseText.T("Reason and approval are required.", "السبب والاعتماد مطلوبان."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            ' The confirmation must equal the fiscal year code after trimming, ignoring case; for
            ' a year code Y1, typing " y1 " passes.
            If _year Is Nothing OrElse Not String.Equals(_txtConfirmation.Text.Trim(), _year.YearCode, StringComparison.OrdinalIgnoreCase) Then
                MessageBox.Show(FinancialCloseText.T("Confirmation code must match the fiscal year.", "يجب أن يطابق رمز التأكيد السنة المالية."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            If Not _chkRepairApprove.Checked Then
                MessageBox.Show(FinancialCloseText.T("Adjustment approval checkbox is required.", "يجب تحديد اعتماد التسوية."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End If
        ' Step 4 is the final approval gate before the execute step.
        If stepIndex = 4 AndAlso Not _chkApprove.Checked Then
            MessageBox.Show(FinancialCloseText.T("Approval checkbox is required.", "يجب تحديد مربع الاعتماد."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        Return True
    End Function

    Protected Overrides Sub ExecuteOperation()
        ' This uses the same condition as the step 2 check in CanLeaveStep, so both agree on when
        ' the adjustment fields matter. If the summary was never loaded, NeedsRepairApproval loads
        ' it here.
        If NeedsRepairApproval() OrElse If(_chkRepairDerived Is Nothing, False, _chkRepairDerived.Checked) Then
            Dim repairService As New BalanceSheetRepairService()
            Dim request As New BalanceSheetRepairRequest()
            request.FiscalYearId = FiscalYearId
            ' Null guards send empty strings for any control that was never built; no field is
            ' re-validated here.
            request.AdjustmentAccountRef = If(_txtAdjustmentAccount Is Nothing, "", _txtAdjustmentAccount.Text)
            request.ReasonText = If(_txtReason Is Nothing, "", _txtReason.Text)
            request.ApprovedBy = If(_txtApprovedBy Is Nothing, "", _txtApprovedBy.Text)
            request.ConfirmationCode = If(_txtConfirmation Is Nothing, "", _txtConfirmation.Text)
            request.ApplyDerivedAmountRepair = _chkRepairDerived IsNot Nothing AndAlso _chkRepairDerived.Checked
            ' Both branches assign Result before ShowResultText writes it into the execute step's
            ' box.
            Result = repairService.ExecuteApprovedOpenWithAdjustment(request)
        Else
            Result = New OpeningBalanceService().GenerateOpenFromPreviousYear(FiscalYearId)
        End If
        ShowResultText(_txtResult, Result)
    End Sub

    Private Sub LoadSummary()
        Dim service As New OpeningBalanceService()
        _summary = service.GetBalanceSheetSummaryForOpen(FiscalYearId)
        Dim table As New DataTable()
        table.Columns.Add("Metric")
        table.Columns.Add("Value")
        ' A Nothing summary leaves the grid with its two column headers and no rows.
        If _summary IsNot Nothing Then
            table.Rows.Add(FinancialCloseText.T("Source End", "نهاية المصدر"), _summary.SourceEnd.ToString("yyyy-MM-dd"))
            table.Rows.Add(FinancialCloseText.T("Assets Net", "صافي الأصول"), _summary.AssetsNet.ToString("0.000"))
            table.Rows.Add(FinancialCloseText.T("Liabilities Net", "صافي الالتزامات"), _summary.LiabilitiesNet.ToString("0.000"))
            table.Rows.Add(FinancialCloseText.T("Equity Net", "صافي حقوق الملكية"), _summary.EquityNet.ToString("0.000"))
            ' The difference is shown to three decimals, the same scale as the 0.005 tolerance
            ' NeedsRepairApproval applies to it.
            table.Rows.Add(FinancialCloseText.T("Difference", "الفرق"), _summary.Difference.ToString("0.000"))
        End If
        _dgvSummary.DataSource = table
    End Sub

    Private Sub LoadPreview()
        Dim service As New OpeningBalanceService()
        _preview = service.GetBalanceSheetPreviewForOpen(FiscalYearId)
        _dgvPreview.DataSource = _preview
    End Sub

    Private Sub LoadDiagnostics()
        Dim repairService As New BalanceSheetRepairService()
        Dim issues As List(Of BalanceSheetDiagnosticIssue) = repairService.DiagnoseForOpen(FiscalYearId)
        _dgvDiagnostics.DataSource = BalanceSheetRepairService.ToDataTable(issues)
        ' The suspense-account default comes back only when the field is blank, so an account the
        ' user typed survives revisits.
        If _txtAdjustmentAccount IsNot Nothing AndAlso String.IsNullOrWhiteSpace(_txtAdjustmentAccount.Text) Then _txtAdjustmentAccount.Text = Me.Repository.LoadSuspenseAccount()
    End Sub

    Private Function NeedsRepairApproval() As Boolean
        ' Lazy load lets ExecuteOperation decide even if step 1 was never shown. If the load
        ' yields Nothing, the year is treated as balanced.
        If _summary Is Nothing Then LoadSummary()
        ' Anything within half a thousandth counts as balanced: a difference of 0.004 or -0.005
        ' needs no repair, while 0.006 does.
        Return _summary IsNot Nothing AndAlso Math.Abs(_summary.Difference) > 0.005D
    End Function

    ''' <summary>
    ''' Each call appends one 34-pixel row style. Because the rows are added in call order 0 to 3,
    ''' each style lines up with the row index passed in.
    ''' </summary>
    Private Function AddEditableField(table As TableLayoutPanel, row As Integer, labelText As String, valueText As String) As TextBox
        table.RowStyles.Add(New RowStyle(SizeType.Absolute, 34))
        table.Controls.Add(New Label() With {.Text = labelText, .Dock = DockStyle.Fill, .TextAlign = Drawing.ContentAlignment.MiddleLeft, .ForeColor = Drawing.Color.FromArgb(71, 85, 105)}, 0, row)
        Dim txt As New TextBox() With {.Text = valueText, .Dock = DockStyle.Fill, .BorderStyle = BorderStyle.FixedSingle}
        table.Controls.Add(txt, 1, row)
        Return txt
    End Function

    ''' <summary>
    ''' Writes whatever the preview grid currently holds, which is the result of the last
    ''' LoadPreview.
    ''' </summary>
    Private Sub ExportPreviewCsv(sender As Object, e As EventArgs)
        Using dialog As New SaveFileDialog()
            dialog.Filter = "CSV (*.csv)|*.csv"
            dialog.FileName = "opening_balance_preview.csv"
            If dialog.ShowDialog(Me) = DialogResult.OK Then ExportDataGridViewCsv(_dgvPreview, dialog.FileName)
        End Using
    End Sub

End Class
