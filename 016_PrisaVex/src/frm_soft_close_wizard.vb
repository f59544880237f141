' Runs a four-step wizard that soft closes one fiscal period: scope, validation, review and
' execution. OnLoad loads the period, builds the step pages and then finalizes the wizard.
' Validation results are loaded when step 1 is shown and kept in _validationIssues for that step's
' exit check, and the approval box gates leaving the review step. ExecuteOperation sends a close
' request for the period to PeriodCloseService.SoftClose and shows the returned result.
Option Strict On
Option Explicit On
Public Class frm_soft_close_wizard
    Inherits FinancialCloseWizardFormBase

#Region "Fields"

    ''' <summary>
    ''' May be Nothing; BuildSteps then skips the scope fields, and ExecuteOperation falls back to
    ''' today's date.
    ''' </summary>
    Private _period As FiscalPeriodInfo
    ''' <summary>
    ''' Filled each time step 1 is shown and read only by CanLeaveStep for that step.
    ''' </summary>
    Private _validationIssues As List(Of ValidationIssue)

#End Region

#Region "Constructor"

    Public Sub New()
    End Sub

    Public Sub New(yearId As Integer, periodId As Integer)
        Me.FiscalYearId = yearId
        Me.FiscalPeriodId = periodId
    End Sub

#End Region

#Region "Overrides"

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        ' Loaded before BuildSteps, which reads it for the scope fields.
        _period = Repository.LoadPeriod(FiscalPeriodId)

        InitializeWizard(
            FinancialCloseText.OperationTitle(FinancialCloseOperation.SoftClose),
            FinancialCloseText.OperationDescription(FinancialCloseOperation.SoftClose),
            FinancialCloseText.RiskText(FinancialCloseOperation.SoftClose),
            FinancialCloseText.T("Execute", "تنفيذ"))

        BuildSteps()
        FinalizeWizard()
    End Sub

#End Region

#Region "UI Build"

    Private Sub BuildSteps()
        Dim scopePanel As Panel = CreateStepPanel(FinancialCloseText.T("Soft close changes the period status only. No year-end journal is created.", "الإقفال المبدئي يغير حالة الفترة فقط. لا يتم إنشاء قيد نهاية سنة."))
        Dim fields As TableLayoutPanel = CreateFieldsTable()
        If _period IsNot Nothing Then
            AddField(fields, FinancialCloseText.T("Period", "الفترة"), _period.PeriodCode)
            ' Start and end dates are shown with a fixed yyyy-MM-dd pattern.
            AddField(fields, FinancialCloseText.T("Start", "البداية"), _period.StartDate.ToString("yyyy-MM-dd"))
            AddField(fields, FinancialCloseText.T("End", "النهاية"), _period.EndDate.ToString("yyyy-MM-dd"))
            AddField(fields, FinancialCloseText.T("Current Status", "الحالة الحالية"), _period.StatusCode)
        End If
        StepContent(scopePanel).Controls.Add(fields)
        AddStep(FinancialCloseText.T("Scope", "النطاق"), scopePanel)

        Dim validationPanel As Panel = CreateStepPanel(FinancialCloseText.T("Validation must not contain blocking issues before soft close.", "يجب ألا تحتوي نتيجة التحقق على مشاكل مانعة قبل الإقفال المبدئي."))
        _dgvValidation = CreateGrid()
        StepContent(validationPanel).Controls.Add(_dgvValidation)
        AddStep(FinancialCloseText.T("Validation", "التحقق"), validationPanel)

        Dim reviewPanel As Panel = CreateStepPanel(FinancialCloseText.T("Review the selected period and approve changing status to SOFT_CLOSED.", "راجع الفترة المحددة واعتمد تغيير الحالة إلى إقفال مبدئي."))
        _chkApprove = CreateApprovalCheck(FinancialCloseText.T("I reviewed the validation result and approve soft close.", "راجعت نتيجة التحقق وأعتمد الإقفال المبدئي."))
        StepContent(reviewPanel).Controls.Add(_chkApprove)
        AddStep(FinancialCloseText.T("Review", "المراجعة"), reviewPanel)

        Dim executePanel As Panel = CreateStepPanel(FinancialCloseText.T("Click Execute to soft close the period.", "اضغط تنفيذ لإقفال الفترة مبدئيًا."))
        _txtResult = CreateResultBox()
        StepContent(executePanel).Controls.Add(_txtResult)
        AddStep(FinancialCloseText.T("Execute / Result", "التنفيذ / النتيجة"), executePanel)
    End Sub

#End Region

#Region "Step Behavior"

    Protected Overrides Sub OnStepShown(stepIndex As Integer)
        ' Step 1 is Validation; rerunning on every visit keeps the grid and the exit check in step
        ' with the current period state.
        If stepIndex = 1 Then
            _validationIssues = ValidationService.ValidatePeriod(FiscalPeriodId)
            _dgvValidation.DataSource = FinancialCloseValidationService.ToDataTable(_validationIssues)
        End If
    End Sub

    Protected Overrides Function CanLeaveStep(stepIndex As Integer) As Boolean
        ' Uses the issues loaded when the step was last shown.
        If stepIndex = 1 AndAlso FinancialCloseValidationService.HasBlocking(_validationIssues) Then
            MessageBox.Show(FinancialCloseText.T("Blocking validation issues exist. Resolve them before execution.", "توجد مشاكل مانعة. يجب حلها قبل التنفيذ."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        ' Step 2 is Review; the approval box must be ticked before moving on.
        If stepIndex = 2 AndAlso Not _chkApprove.Checked Then
            MessageBox.Show(FinancialCloseText.T("Approval checkbox is required.", "يجب تحديد مربع الاعتماد."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        Return True
    End Function

#End Region

#Region "Execute"

    Protected Overrides Sub ExecuteOperation()
        Dim service As New PeriodCloseService()
        ' The closing date is the period end date, or today when the period did not load; unlike
        ' hard close, no store checklist is sent.
        Dim req As New FinancialCloseRequest() With {.FiscalYearId = FiscalYearId, .FiscalPeriodId = FiscalPeriodId, .ClosingDate = If(_period Is Nothing, Date.Today, _period.EndDate)}
        Result = service.SoftClose(req)
        ShowResultText(_txtResult, Result)
    End Sub

#End Region

End Class
