''' <summary>
''' Drives a four-step wizard that closes earlier, still-open fiscal years before a target year, and
''' may post YE_CLOSE and OPEN journals. OnLoad loads the target year, the selected period and the
''' default store checklist, then builds the Target, Dry Run, Approval and Execute/Result steps.
''' MultiYearCloseService builds the plan, which is kept in _plan and shown in the grid through a
''' DataTable with localized headers. The navigation checks read the rows' ValidationStatus text to
''' decide which approval inputs are required. ExecuteOperation packs the approval inputs into a
''' CatchUpCloseRequest and shows the service's result.
''' </summary>
Public Class frm_catch_up_close_wizard
    Inherits FinancialCloseWizardFormBase

    Private _targetYear As FiscalYearInfo
    Private _targetPeriod As FiscalPeriodInfo
    ''' <summary>
    ''' Nothing until the first dry run. Each row's ValidationStatus (BLOCKING, REPAIRABLE,
    ''' ADJUSTMENT) drives the approval checks.
    ''' </summary>
    Private _plan As List(Of CatchUpClosePlanRow)
    ''' <summary>
    ''' Unlike the batch form, this is a plain list that goes to the service as is.
    ''' </summary>
    Private _storeItems As List(Of StoreChecklistItem)

    Private _dgvPlan As DataGridView
    Private _chkApprove As CheckBox
    ''' <summary>
    ''' Must be checked whenever any plan row is REPAIRABLE. Its state is also sent as
    ''' ApplyDerivedAmountRepair.
    ''' </summary>
    Private _chkRepairDerived As CheckBox
    ''' <summary>
    ''' Required only when the plan has an ADJUSTMENT row. It is prefilled from the repository's
    ''' suspense account.
    ''' </summary>
    Private _txtAdjustmentAccount As TextBox
    Private _txtReason As TextBox
    Private _txtApprovedBy As TextBox
    Private _txtConfirmation As TextBox
    Private _txtResult As TextBox

    Public Sub New()
    End Sub

    Public Sub New(yearId As Integer, periodId As Integer)
        Me.FiscalYearId = yearId
        Me.FiscalPeriodId = periodId
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' Both records must load before BuildSteps, which reads them for the target fields.
        _targetYear = Repository.LoadFiscalYear(FiscalYearId)
        _targetPeriod = Repository.LoadPeriod(FiscalPeriodId)
        _storeItems = DefaultStoreItems()

        InitializeWizard(
            FinancialCloseText.OperationTitle(FinancialCloseOperation.CatchUpClose),
            FinancialCloseText.OperationDescription(FinancialCloseOperation.CatchUpClose),
            FinancialCloseText.RiskText(FinancialCloseOperation.CatchUpClose),
            FinancialCloseText.T("Execute", "تنفيذ"))

        BuildSteps()
        FinalizeWizard()
    End Sub

    Private Sub BuildSteps()
        Dim targetPanel = CreateStepPanel(FinancialCloseText.T("Catch-up close detects prior unclosed fiscal years before the selected target year.", "إقفال السنوات السابقة يحدد السنوات المالية غير المقفلة قبل السنة المستهدفة المحددة."))
        Dim targetFields = CreateFieldsTable()
        If _targetYear IsNot Nothing Then
            AddField(targetFields, FinancialCloseText.T("Target Fiscal Year", "السنة المالية المستهدفة"), _targetYear.YearCode)
            AddField(targetFields, FinancialCloseText.T("Target Start", "بداية السنة المستهدفة"), _targetYear.StartDate.ToString("yyyy-MM-dd"))
            AddField(targetFields, FinancialCloseText.T("Target End", "نهاية السنة المستهدفة"), _targetYear.EndDate.ToString("yyyy-MM-dd"))
        End If
        If _targetPeriod IsNot Nothing Then
            AddField(targetFields, FinancialCloseText.T("Selected Period", "الفترة المحددة"), _targetPeriod.PeriodCode)
        End If
        StepContent(targetPanel).Controls.Add(targetFields)
        AddStep(FinancialCloseText.T("Target", "الهدف"), targetPanel)

        Dim dryPanel = CreateStepPanel(FinancialCloseText.T("Run dry run before execution. Blocking rows stop the catch-up process.", "شغل الفحص المبدئي قبل التنفيذ. الصفوف المانعة توقف عملية الإقفال."))
        Dim dryLayout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 2}
        dryLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 42))
        dryLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Dim dryButton As New Button() With {.Text = FinancialCloseText.T("Run Dry Run", "تشغيل فحص مبدئي"), .Width = 140, .Height = 30}
        ' Each press rebuilds the plan from FiscalYearId and replaces the grid's data.
        AddHandler dryButton.Click, AddressOf RunDryRun
        Dim dryButtonPanel As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .WrapContents = False}
        dryButtonPanel.Controls.Add(dryButton)
        _dgvPlan = CreateGrid()
        dryLayout.Controls.Add(dryButtonPanel, 0, 0)
        dryLayout.Controls.Add(_dgvPlan, 0, 1)
        StepContent(dryPanel).Controls.Add(dryLayout)
        AddStep(FinancialCloseText.T("Dry Run", "فحص مبدئي"), dryPanel)

        Dim approvalPanel = CreateStepPanel(FinancialCloseText.T("This operation can post YE_CLOSE and OPEN journals. Review the dry run and type the target fiscal year as confirmation.", "قد تقوم هذه العملية بترحيل قيود YE_CLOSE و OPEN. راجع الفحص المبدئي واكتب السنة المالية المستهدفة للتأكيد."))
        ' Column 0 holds the 240-pixel labels and column 1 the inputs. Rows 0 to 3 are the
        ' editable fields and rows 4 to 6 the checkboxes and the warning label.
        Dim approvalLayout As New TableLayoutPanel() With {.Dock = DockStyle.Top, .ColumnCount = 2, .RowCount = 7, .AutoSize = True, .Padding = New Padding(4)}
        approvalLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 240))
        approvalLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        _txtAdjustmentAccount = AddEditableField(approvalLayout, 0, FinancialCloseText.T("Adjustment Account", "حساب التسوية"), Repository.LoadSuspenseAccount())
        _txtReason = AddEditableField(approvalLayout, 1, FinancialCloseText.T("Reason", "السبب"), "")
        ' Prefilled from Code.usr_id but still editable. The navigation check only requires it to
        ' be non-blank.
        _txtApprovedBy = AddEditableField(approvalLayout, 2, FinancialCloseText.T("Approved By", "اعتمد بواسطة"), Convert.ToString(Code.usr_id))
        _txtConfirmation = AddEditableField(approvalLayout, 3, FinancialCloseText.T("Confirmation Code", "رمز التأكيد"), "")
        _chkRepairDerived = New CheckBox() With {.Text = FinancialCloseText.T("Repair safe derived amount values during execution.", "إصلاح القيم المشتقة الآمنة أثناء التنفيذ."), .Dock = DockStyle.Fill}
        _chkApprove = New CheckBox() With {.Text = FinancialCloseText.T("I reviewed the dry run and approve catch-up close.", "راجعت الفحص المبدئي وأعتمد إقفال السنوات السابقة."), .Dock = DockStyle.Fill}
        ' The checkboxes and the warning sit in column 1 with nothing in column 0, so they line up
        ' with the text boxes.
        approvalLayout.Controls.Add(_chkRepairDerived, 1, 4)
        approvalLayout.Controls.Add(_chkApprove, 1, 5)
        approvalLayout.Controls.Add(New Label() With {.Text = FinancialCloseText.T("Process stops on first blocking issue.", "ستتوقف العملية عند أول مشكلة مانعة."), .Dock = DockStyle.Fill, .ForeColor = Color.FromArgb(185, 28, 28)}, 1, 6)
        StepContent(approvalPanel).Controls.Add(approvalLayout)
        AddStep(FinancialCloseText.T("Approval", "الاعتماد"), approvalPanel)

        Dim resultPanel = CreateStepPanel(FinancialCloseText.T("Click Execute to run the approved catch-up close.", "اضغط تنفيذ لتشغيل إقفال السنوات السابقة المعتمد."))
        _txtResult = CreateResultBox()
        StepContent(resultPanel).Controls.Add(_txtResult)
        AddStep(FinancialCloseText.T("Execute / Result", "التنفيذ / النتيجة"), resultPanel)
    End Sub

    Protected Overrides Sub OnStepShown(stepIndex As Integer)
        If stepIndex = 1 AndAlso _plan Is Nothing Then
            ' Called directly with a Nothing sender. Only the first visit runs it automatically.
            RunDryRun(Nothing, EventArgs.Empty)
        End If
    End Sub

    Protected Overrides Function CanLeaveStep(stepIndex As Integer) As Boolean
        If stepIndex = 1 Then
            ' An empty plan is refused here, unlike the batch form. There is nothing to catch up,
            ' so the user cannot proceed.
            If _plan Is Nothing OrElse _plan.Count = 0 Then
                MessageBox.Show(FinancialCloseText.T("No prior unclosed fiscal years were found.", "لم يتم العثور على سنوات مالية سابقة غير مقفلة."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            ' Status values are compared as case-insensitive text, so "blocking" also blocks.
            If _plan.Any(Function(r) String.Equals(r.ValidationStatus, "BLOCKING", StringComparison.OrdinalIgnoreCase)) Then
                MessageBox.Show(FinancialCloseText.T("Dry run has blocking rows. Execution is blocked.", "الفحص المبدئي يحتوي على صفوف مانعة. التنفيذ ممنوع."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End If

        If stepIndex = 2 Then
            ' Rechecks the plan because the user may return to the dry-run step and rerun it.
            If _plan Is Nothing OrElse _plan.Count = 0 Then Return False
            ' The checks run in a fixed order (repair, adjustment account, reason and approver,
            ' confirmation, checkbox), and only the first failure is reported.
            If _plan.Any(Function(r) String.Equals(r.ValidationStatus, "REPAIRABLE", StringComparison.OrdinalIgnoreCase)) AndAlso Not _chkRepairDerived.Checked Then
                MessageBox.Show(FinancialCloseText.T("Repairable derived amount issues exist. Approve safe repair before execution.", "توجد مشاكل قيم مشتقة قابلة للإصلاح. اعتمد الإصلاح الآمن قبل التنفيذ."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            If _plan.Any(Function(r) String.Equals(r.ValidationStatus, "ADJUSTMENT", StringComparison.OrdinalIgnoreCase)) AndAlso String.IsNullOrWhiteSpace(_txtAdjustmentAccount.Text) Then
                MessageBox.Show(FinancialCloseText.T("Adjustment account is required for unbalanced OPEN.", "حساب التسوية مطلوب لقيد افتتاح غير متوازن."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            If String.IsNullOrWhiteSpace(_txtReason.Text) OrElse String.IsNullOrWhiteSpace(_txtApprovedBy.Text) Then
                MessageBox.Show(FinancialCloseText.T("Reason and approval are required.", "السبب والاعتماد مطلوبان."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            ' Matches the trimmed input to the year code, not the period code. For example, "
            ' fy2022 " matches "FY2022" case-insensitively.
            If _targetYear Is Nothing OrElse Not String.Equals(_txtConfirmation.Text.Trim(), _targetYear.YearCode, StringComparison.OrdinalIgnoreCase) Then
                MessageBox.Show(FinancialCloseText.T("Confirmation code must match the target fiscal year.", "يجب أن يطابق رمز التأكيد السنة المالية المستهدفة."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            If Not _chkApprove.Checked Then
                MessageBox.Show(FinancialCloseText.T("Approval checkbox is required.", "يجب تحديد مربع الاعتماد."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End If

        Return True
    End Function

    Protected Overrides Sub ExecuteOperation()
        Dim service As New MultiYearCloseService()
        ' The Nothing guards cover execution before BuildSteps created the controls. The fields
        ' are sent untrimmed, while the navigation check compared the trimmed confirmation.
        Dim request As New CatchUpCloseRequest() With {
            .TargetFiscalYearId = FiscalYearId,
            .AdjustmentAccountRef = If(_txtAdjustmentAccount Is Nothing, "", _txtAdjustmentAccount.Text),
            .ReasonText = If(_txtReason Is Nothing, "", _txtReason.Text),
            .ApprovedBy = If(_txtApprovedBy Is Nothing, "", _txtApprovedBy.Text),
            .ConfirmationCode = If(_txtConfirmation Is Nothing, "", _txtConfirmation.Text),
            .ApplyDerivedAmountRepair = _chkRepairDerived IsNot Nothing AndAlso _chkRepairDerived.Checked
        }
        ' The result is kept in Result so that ShowResultText can display it.
        Result = service.ExecuteCatchUpClose(request, _storeItems)
        ShowResultText(_txtResult, Result)
    End Sub

    Private Sub RunDryRun(sender As Object, e As EventArgs)
        ' Does not check _targetYear. The service receives only FiscalYearId and decides which
        ' earlier years appear.
        _plan = New MultiYearCloseService().BuildCatchUpDryRun(FiscalYearId)
        _dgvPlan.DataSource = PlanToDataTable(_plan)
    End Sub

    Private Function PlanToDataTable(plan As List(Of CatchUpClosePlanRow)) As DataTable
        Dim table As New DataTable()
        table.Columns.Add(FinancialCloseText.T("Year", "السنة"))
        table.Columns.Add(FinancialCloseText.T("Period", "الفترة"))
        table.Columns.Add(FinancialCloseText.T("Status", "الحالة"))
        table.Columns.Add(FinancialCloseText.T("Validation", "التحقق"))
        table.Columns.Add(FinancialCloseText.T("Action", "الإجراء"))
        table.Columns.Add(FinancialCloseText.T("Blocking", "مانعة"))
        table.Columns.Add(FinancialCloseText.T("Warnings", "تنبيهات"))
        table.Columns.Add(FinancialCloseText.T("Repairable", "قابلة للإصلاح"))
        table.Columns.Add(FinancialCloseText.T("Difference", "الفرق"))
        table.Columns.Add(FinancialCloseText.T("Message", "الرسالة"))
        ' A Nothing plan still yields the full header set with no rows, so the grid keeps its
        ' columns.
        If plan Is Nothing Then Return table
        For Each row As CatchUpClosePlanRow In plan
            ' Every value is stored as text. The difference uses three decimals, so 12.5 becomes
            ' "12.500" and -0.4 becomes "-0.400".
            table.Rows.Add(row.YearCode, row.PeriodCode, row.CurrentStatus, row.ValidationStatus, row.PlannedAction, row.BlockingCount.ToString(), row.WarningCount.ToString(), row.RepairableAmountCount.ToString(), row.BalanceDifference.ToString("0.000"), row.MessageText)
        Next
        Return table
    End Function

    Private Function AddEditableField(table As TableLayoutPanel, row As Integer, labelText As String, valueText As String) As TextBox
        ' Each call appends a 34-pixel row style. The checkbox and label rows get no style from
        ' here and fall back to the layout's default sizing.
        table.RowStyles.Add(New RowStyle(SizeType.Absolute, 34))
        table.Controls.Add(New Label() With {.Text = labelText, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft, .ForeColor = Color.FromArgb(71, 85, 105)}, 0, row)
        Dim txt As New TextBox() With {.Text = valueText, .Dock = DockStyle.Fill, .BorderStyle = BorderStyle.FixedSingle}
        table.Controls.Add(txt, 1, row)
        Return txt
    End Function
End Class
