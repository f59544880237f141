' Drives a four-step wizard that batch-closes fiscal periods from the start of the fiscal year up
' to one target period. OnLoad loads the target period and the default store checklist, then
' builds the Target, Dry Run, Approval and Execute/Result steps. The base class's step hooks gate
' navigation: leaving the dry-run step needs a plan with no blocking rows, and leaving approval
' needs the checkbox plus the period code typed back. ExecuteOperation hands the period number and
' the checklist to PeriodCloseService and shows what it returns. _plan is shared by the dry-run
' loader and the navigation checks.
Imports System.ComponentModel

Public Class frm_batch_close_periods
    Inherits FinancialCloseWizardFormBase

    ''' <summary>
    ''' Loaded once in OnLoad. When it is Nothing, the dry run, the confirmation match and execution
    ''' all exit early or fail, so the wizard cannot get past the dry-run step.
    ''' </summary>
    Private _targetPeriod As FiscalPeriodInfo
    ''' <summary>
    ''' Built from DefaultStoreItems in OnLoad and copied to a plain list only when execution runs.
    ''' </summary>
    Private _storeItems As BindingList(Of StoreChecklistItem)
    ''' <summary>
    ''' Stays Nothing until the first dry run, and the navigation checks treat that as "not yet
    ''' run". Each dry run replaces it.
    ''' </summary>
    Private _plan As List(Of BatchClosePlanRow)

    Private _dgvPlan As DataGridView
    Private _chkApprove As CheckBox
    Private _txtConfirm As TextBox
    Private _txtResult As TextBox

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets the ids before OnLoad reads FiscalPeriodId. The parameterless constructor leaves them
    ''' at whatever the base class holds.
    ''' </summary>
    Public Sub New(yearId As Integer, periodId As Integer)
        Me.FiscalYearId = yearId
        Me.FiscalPeriodId = periodId
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' The target must be loaded before BuildSteps, because the field rows and the confirmation
        ' label read it.
        _targetPeriod = Repository.LoadPeriod(FiscalPeriodId)
        _storeItems = New BindingList(Of StoreChecklistItem)(DefaultStoreItems())

        InitializeWizard(
            FinancialCloseText.OperationTitle(FinancialCloseOperation.BatchClose),
            FinancialCloseText.OperationDescription(FinancialCloseOperation.BatchClose),
            FinancialCloseText.RiskText(FinancialCloseOperation.BatchClose),
            FinancialCloseText.T("Execute", "تنفيذ"))

        BuildSteps()
        FinalizeWizard()
    End Sub

    Private Sub BuildSteps()
        Dim targetPanel = CreateStepPanel(FinancialCloseText.T("Batch close will process periods from fiscal year start up to the target period.", "الإقفال الجماعي سيعالج الفترات من بداية السنة المالية حتى الفترة المستهدفة."))
        Dim fields = CreateFieldsTable()
        If _targetPeriod IsNot Nothing Then
            AddField(fields, FinancialCloseText.T("Target Period", "الفترة المستهدفة"), _targetPeriod.PeriodCode)
            ' The two-digit format pads single digits, so period 3 shows as "03".
            AddField(fields, FinancialCloseText.T("Target Period No", "رقم الفترة المستهدفة"), _targetPeriod.PeriodNo.ToString("00"))
            AddField(fields, FinancialCloseText.T("Current Status", "الحالة الحالية"), _targetPeriod.StatusCode)
        End If
        StepContent(targetPanel).Controls.Add(fields)
        AddStep(FinancialCloseText.T("Target", "الهدف"), targetPanel)

        Dim dryPanel = CreateStepPanel(FinancialCloseText.T("Run dry run before execution. Any blocking row prevents execution.", "شغل الفحص المبدئي قبل التنفيذ. أي صف مانع يمنع التنفيذ."))
        Dim dryLayout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .RowCount = 2, .ColumnCount = 1}
        dryLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 42))
        dryLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Dim dryButton As New Button() With {.Text = FinancialCloseText.T("Run Dry Run", "تشغيل فحص مبدئي"), .Width = 140, .Height = 30}
        ' LoadDryRun takes no parameters, and Visual Basic's relaxed delegate conversion lets it
        ' handle Click. Each press rebuilds the plan and rebinds the grid.
        AddHandler dryButton.Click, AddressOf LoadDryRun
        Dim dryButtonPanel As New FlowLayoutPanel() With {.Dock = DockStyle.Fill}
        dryButtonPanel.Controls.Add(dryButton)
        _dgvPlan = CreateGrid()
        dryLayout.Controls.Add(dryButtonPanel, 0, 0)
        dryLayout.Controls.Add(_dgvPlan, 0, 1)
        StepContent(dryPanel).Controls.Add(dryLayout)
        AddStep(FinancialCloseText.T("Dry Run", "فحص مبدئي"), dryPanel)

        Dim approvalPanel = CreateStepPanel(FinancialCloseText.T("Process stops on first blocking issue.", "ستتوقف العملية عند أول مشكلة مانعة."))
        Dim approvalLayout As New TableLayoutPanel() With {.Dock = DockStyle.Top, .ColumnCount = 1, .AutoSize = True}
        _chkApprove = CreateApprovalCheck(FinancialCloseText.T("I reviewed the dry run and approve batch close.", "راجعت الفحص المبدئي وأعتمد الإقفال الجماعي."))
        _txtConfirm = New TextBox() With {.Dock = DockStyle.Top}
        approvalLayout.Controls.Add(_chkApprove)
        ' Shows the code the user must type. It is blank when no target period loaded, and then no
        ' input can match.
        approvalLayout.Controls.Add(New Label() With {.Text = FinancialCloseText.T("Type confirmation code: ", "اكتب رمز التأكيد: ") & If(_targetPeriod Is Nothing, "", _targetPeriod.PeriodCode), .Dock = DockStyle.Top, .Height = 28})
        approvalLayout.Controls.Add(_txtConfirm)
        StepContent(approvalPanel).Controls.Add(approvalLayout)
        AddStep(FinancialCloseText.T("Approval", "الاعتماد"), approvalPanel)

        Dim resultPanel = CreateStepPanel(FinancialCloseText.T("Click Execute to batch close periods.", "اضغط تنفيذ للإقفال الجماعي للفترات."))
        _txtResult = CreateResultBox()
        StepContent(resultPanel).Controls.Add(_txtResult)
        AddStep(FinancialCloseText.T("Execute / Result", "التنفيذ / النتيجة"), resultPanel)
    End Sub

    Protected Overrides Sub OnStepShown(stepIndex As Integer)
        ' Runs the dry run automatically only on the first visit. Later visits keep the existing
        ' plan until the button is pressed.
        If stepIndex = 1 AndAlso _plan Is Nothing Then LoadDryRun()
    End Sub

    Protected Overrides Function CanLeaveStep(stepIndex As Integer) As Boolean
        If stepIndex = 1 Then
            ' Retries when the plan is missing or empty. If it is still Nothing (no target
            ' period), leaving is refused. A plan that stays empty passes, because Any finds no
            ' blocking row.
            If _plan Is Nothing OrElse _plan.Count = 0 Then LoadDryRun()
            If _plan Is Nothing Then Return False
            If _plan.Any(Function(r) r.BlockingCount > 0) Then
                MessageBox.Show(FinancialCloseText.T("Dry run has blocking rows. Execution is blocked.", "الفحص المبدئي يحتوي على صفوف مانعة. التنفيذ ممنوع."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End If
        If stepIndex = 2 Then
            If Not _chkApprove.Checked Then
                MessageBox.Show(FinancialCloseText.T("Approval checkbox is required.", "يجب تحديد مربع الاعتماد."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            ' Trimmed and case-insensitive, so typing " p03 " matches a period code "P03".
            If _targetPeriod Is Nothing OrElse Not String.Equals(_txtConfirm.Text.Trim(), _targetPeriod.PeriodCode, StringComparison.OrdinalIgnoreCase) Then
                MessageBox.Show(FinancialCloseText.T("Confirmation code does not match the target period.", "رمز التأكيد لا يطابق الفترة المستهدفة."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End If
        Return True
    End Function

    Protected Overrides Sub ExecuteOperation()
        If _targetPeriod Is Nothing Then Exit Sub
        ' Passes the period number rather than FiscalPeriodId, with a list copy of the checklist,
        ' and keeps the returned result for display.
        Result = New PeriodCloseService().ExecuteBatchClose(FiscalYearId, _targetPeriod.PeriodNo, _storeItems.ToList())
        ShowResultText(_txtResult, Result)
    End Sub

    Private Sub LoadDryRun()
        If _targetPeriod Is Nothing Then Exit Sub
        _plan = New PeriodCloseService().BuildBatchDryRun(FiscalYearId, _targetPeriod.PeriodNo)
        ' The grid binds straight to the row objects, so its columns come from BatchClosePlanRow's
        ' properties.
        _dgvPlan.DataSource = _plan
    End Sub
End Class
