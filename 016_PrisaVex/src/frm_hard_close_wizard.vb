' Runs a five-step wizard that hard closes one fiscal period: scope, store readiness, validation,
' review, then execution. OnLoad loads the period and a default store checklist, then BuildSteps
' lays out the pages that read them. The step overrides are keyed by step index, and
' ExecuteOperation sends the request at the end. Validation is reloaded each time its step is
' shown. When unbalanced journals exist, a repair panel lets the user post an approved adjustment,
' and validation is then rerun. _storeItems, _validationIssues and _unbalancedJournals are shared
' between the step checks, the repair handler and execution.
Option Strict On
Option Explicit On
Imports System.ComponentModel

Public Class frm_hard_close_wizard
    Inherits FinancialCloseWizardFormBase

#Region "Fields"

    ''' <summary>
    ''' Loaded in OnLoad and may be Nothing; every reader here checks for that, falling back to
    ''' today's date, skipped fields or an empty confirmation hint.
    ''' </summary>
    Private _period As FiscalPeriodInfo
    ''' <summary>
    ''' Bound directly to the store grid, so grid edits and the status buttons change these same
    ''' items, which step 1 checks and HardClose receives as a list.
    ''' </summary>
    Private _storeItems As BindingList(Of StoreChecklistItem)
    ''' <summary>
    ''' Filled by RefreshValidation and read by CanLeaveStep at step 2 to stop the user while
    ''' blocking issues remain.
    ''' </summary>
    Private _validationIssues As List(Of ValidationIssue)
    ''' <summary>
    ''' Filled by RefreshValidation; a non-empty list shows the repair panel and enables its post
    ''' button.
    ''' </summary>
    Private _unbalancedJournals As List(Of UnbalancedJournalInfo)

    ''' <summary>
    ''' Kept so the repair row's height can be switched between 0 and 112 after the table is built,
    ''' showing or hiding the repair panel without rebuilding the layout.
    ''' </summary>
    Private _validationRepairRowStyle As RowStyle

#End Region

#Region "Constructor"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Both ids must be set before OnLoad, which loads the period by FiscalPeriodId.
    ''' </summary>
    Public Sub New(yearId As Integer, periodId As Integer)
        Me.FiscalYearId = yearId
        Me.FiscalPeriodId = periodId
    End Sub

#End Region

#Region "Overrides"

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        ' Period and checklist must exist before BuildSteps, which shows the period fields and
        ' binds the store grid to _storeItems.
        _period = Repository.LoadPeriod(FiscalPeriodId)
        _storeItems = New BindingList(Of StoreChecklistItem)(DefaultStoreItems())

        InitializeWizard(
            FinancialCloseText.OperationTitle(FinancialCloseOperation.HardClose),
            FinancialCloseText.OperationDescription(FinancialCloseOperation.HardClose),
            FinancialCloseText.RiskText(FinancialCloseOperation.HardClose),
            FinancialCloseText.T("Execute", "تنفيذ"))

        BuildSteps()
        ' Called only after BuildSteps has added all five steps.
        FinalizeWizard()
    End Sub

#End Region

#Region "UI Build"

    Private Sub BuildSteps()
        ' Step 0 shows period code and status only when the period was loaded.
        Dim scopePanel As Panel = CreateStepPanel(FinancialCloseText.T("Hard close blocks posting for the selected period.", "الإقفال النهائي يمنع الترحيل على الفترة المحددة."))
        Dim fields As TableLayoutPanel = CreateFieldsTable()
        If _period IsNot Nothing Then
            AddField(fields, FinancialCloseText.T("Period", "الفترة"), _period.PeriodCode)
            AddField(fields, FinancialCloseText.T("Current Status", "الحالة الحالية"), _period.StatusCode)
        End If
        StepContent(scopePanel).Controls.Add(fields)
        AddStep(FinancialCloseText.T("Scope", "النطاق"), scopePanel)

        Dim storePanel As Panel = CreateStepPanel(FinancialCloseText.T("Confirm inventory/store readiness before hard close.", "أكد جاهزية المخزون والمخازن قبل الإقفال النهائي."))
        ' Three rows: a fixed 42 for the status buttons, the grid filling the remaining height,
        ' and a fixed 42 for the readiness check.
        Dim storeLayout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .RowCount = 3, .ColumnCount = 1}
        storeLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 42))
        storeLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        storeLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 42))

        Dim buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.LeftToRight}
        Dim btnCompleted As New Button() With {.Text = FinancialCloseText.T("Mark Completed", "تمييز كمكتمل"), .Width = 140, .Height = 30}
        Dim btnPending As New Button() With {.Text = FinancialCloseText.T("Mark Pending", "تمييز كمعلق"), .Width = 140, .Height = 30}
        ' Each button writes its literal status text into the item of the currently selected row.
        AddHandler btnCompleted.Click, Sub() UpdateSelectedStore("Completed")
        AddHandler btnPending.Click, Sub() UpdateSelectedStore("Pending")
        buttons.Controls.Add(btnCompleted)
        buttons.Controls.Add(btnPending)

        _dgvStore = CreateGrid()
        ' Made editable here so checklist values can also be changed directly in the grid; the
        ' validation grid keeps whatever CreateGrid sets.
        _dgvStore.ReadOnly = False
        _dgvStore.DataSource = _storeItems

        _chkStoresReady = CreateApprovalCheck(FinancialCloseText.T("I confirm all target stores are ready for hard close.", "أؤكد أن كل المخازن المستهدفة جاهزة للإقفال النهائي."))
        storeLayout.Controls.Add(buttons, 0, 0)
        storeLayout.Controls.Add(_dgvStore, 0, 1)
        storeLayout.Controls.Add(_chkStoresReady, 0, 2)
        StepContent(storePanel).Controls.Add(storeLayout)
        AddStep(FinancialCloseText.T("Store Readiness", "جاهزية المخزون"), storePanel)

        Dim validationPanel As Panel = CreateStepPanel(FinancialCloseText.T("Validation must not contain blocking issues before hard close.", "يجب ألا تحتوي نتيجة التحقق على مشاكل مانعة قبل الإقفال النهائي."))
        ' Validation step: the issues grid fills row 0, and row 1 holds the repair panel at height
        ' 0 so it takes no space until unbalanced journals are found.
        _validationRoot = New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 2, .Margin = New Padding(0), .Padding = New Padding(0)}
        _validationRoot.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        _validationRepairRowStyle = New RowStyle(SizeType.Absolute, 0)
        _validationRoot.RowStyles.Add(_validationRepairRowStyle)

        _dgvValidation = CreateGrid()
        _validationRepairPanel = CreateUnbalancedRepairPanel()

        _validationRoot.Controls.Add(_dgvValidation, 0, 0)
        _validationRoot.Controls.Add(_validationRepairPanel, 0, 1)
        StepContent(validationPanel).Controls.Add(_validationRoot)
        AddStep(FinancialCloseText.T("Validation", "التحقق"), validationPanel)

        Dim reviewPanel As Panel = CreateStepPanel(FinancialCloseText.T("New status: HARD_CLOSED. Posting will be blocked. No YE_CLOSE journal will be created.", "الحالة الجديدة: إقفال نهائي. سيتم منع الترحيل. لن يتم إنشاء قيد نهاية سنة."))
        _chkApprove = CreateApprovalCheck(FinancialCloseText.T("I reviewed and approve hard close.", "راجعت وأعتمد الإقفال النهائي."))
        StepContent(reviewPanel).Controls.Add(_chkApprove)
        AddStep(FinancialCloseText.T("Review", "المراجعة"), reviewPanel)

        Dim executePanel As Panel = CreateStepPanel(FinancialCloseText.T("Click Execute to hard close the period.", "اضغط تنفيذ لإقفال الفترة نهائيًا."))
        _txtResult = CreateResultBox()
        StepContent(executePanel).Controls.Add(_txtResult)
        AddStep(FinancialCloseText.T("Execute / Result", "التنفيذ / النتيجة"), executePanel)
    End Sub

#End Region

#Region "Step Behavior"

    Protected Overrides Sub OnStepShown(stepIndex As Integer)
        ' Index 2 is the Validation step; reloading on every visit means repairs posted since the
        ' last visit are reflected when the user returns.
        If stepIndex = 2 Then
            RefreshValidation()
        End If
    End Sub

    Protected Overrides Function CanLeaveStep(stepIndex As Integer) As Boolean
        ' Step 1 needs both the manual readiness check and a checklist that PeriodCloseService
        ' judges complete; failing either keeps the user on the page.
        If stepIndex = 1 Then
            If Not _chkStoresReady.Checked OrElse Not New PeriodCloseService().IsStoreChecklistCompleted(_storeItems.ToList()) Then
                MessageBox.Show(FinancialCloseText.T("Store checklist must be completed before hard close.", "يجب إكمال قائمة المخزون قبل الإقفال النهائي."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End If

        ' Relies on OnStepShown(2) having filled _validationIssues before the user can leave that
        ' step.
        If stepIndex = 2 AndAlso FinancialCloseValidationService.HasBlocking(_validationIssues) Then
            MessageBox.Show(FinancialCloseText.T("Blocking validation issues exist. Resolve them before execution.", "توجد مشاكل مانعة. يجب حلها قبل التنفيذ."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        ' Step 3 is Review; leaving it requires the approval box.
        If stepIndex = 3 AndAlso Not _chkApprove.Checked Then
            MessageBox.Show(FinancialCloseText.T("Approval checkbox is required.", "يجب تحديد مربع الاعتماد."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        Return True
    End Function

#End Region

#Region "Execute"

    Protected Overrides Sub ExecuteOperation()
        Dim service As New PeriodCloseService()
        ' The closing date is the period's end date, or today when the period could not be loaded.
        Dim req As New FinancialCloseRequest() With {.FiscalYearId = FiscalYearId, .FiscalPeriodId = FiscalPeriodId, .ClosingDate = If(_period Is Nothing, Date.Today, _period.EndDate)}
        ' The checklist is passed as a new list holding the same bound items; the outcome is kept
        ' in Result and written to the result box.
        Result = service.HardClose(req, _storeItems.ToList())
        ShowResultText(_txtResult, Result)
    End Sub

#End Region

#Region "Helpers"

    Private Sub UpdateSelectedStore(newStatus As String)
        ' Does nothing when no row is current or the row is not bound to a StoreChecklistItem.
        If _dgvStore Is Nothing OrElse _dgvStore.CurrentRow Is Nothing Then Return
        Dim item As StoreChecklistItem = TryCast(_dgvStore.CurrentRow.DataBoundItem, StoreChecklistItem)
        If item Is Nothing Then Return
        item.StatusText = newStatus
        ' Repaints the grid so the changed status text appears in the row.
        _dgvStore.Refresh()
    End Sub

    ''' <summary>
    ''' Builds the hidden repair panel: a summary line across the top, then account/approver and
    ''' reason/confirmation as label-field pairs, with the post button spanning both field rows in
    ''' the last column.
    ''' </summary>
    Private Function CreateUnbalancedRepairPanel() As Panel
        Dim panel As New Panel() With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0, 6, 0, 0),
            .Padding = New Padding(6),
            .BackColor = Color.FromArgb(248, 250, 252),
            .BorderStyle = BorderStyle.FixedSingle,
            .Visible = False
        }

        Dim repairLayout As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 5,
            .RowCount = 3,
            .Margin = New Padding(0),
            .Padding = New Padding(0)
        }
        ' Columns: fixed label, 36% field, fixed label, 34% field, fixed 158 button column; rows:
        ' 24 for the summary, 30 for the first fields, and the rest for reason and confirmation.
        repairLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 126))
        repairLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 36))
        repairLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 118))
        repairLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 34))
        repairLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 158))
        repairLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 24))
        repairLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 30))
        repairLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))

        _lblUnbalancedSummary = New Label() With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0, 0, 0, 2),
            .ForeColor = Color.FromArgb(185, 28, 28),
            .Font = New Font(Font, FontStyle.Bold),
            .AutoEllipsis = True,
            .TextAlign = FinancialCloseText.TextAlignment()
        }
        repairLayout.Controls.Add(_lblUnbalancedSummary, 0, 0)
        repairLayout.SetColumnSpan(_lblUnbalancedSummary, 5)

        repairLayout.Controls.Add(CreateRepairLabel(FinancialCloseText.T("Adjustment Account", "حساب التسوية")), 0, 1)
        _txtAdjustmentAccount = CreateRepairTextBox(False)
        repairLayout.Controls.Add(_txtAdjustmentAccount, 1, 1)

        repairLayout.Controls.Add(CreateRepairLabel(FinancialCloseText.T("Approved By", "معتمد بواسطة")), 2, 1)
        _txtAdjustmentApprovedBy = CreateRepairTextBox(False)
        repairLayout.Controls.Add(_txtAdjustmentApprovedBy, 3, 1)

        repairLayout.Controls.Add(CreateRepairLabel(FinancialCloseText.T("Reason", "السبب")), 0, 2)
        _txtAdjustmentReason = CreateRepairTextBox(True)
        repairLayout.Controls.Add(_txtAdjustmentReason, 1, 2)

        repairLayout.Controls.Add(CreateRepairLabel(FinancialCloseText.T("Confirmation", "رمز التأكيد")), 2, 2)
        _txtAdjustmentConfirmation = CreateRepairTextBox(False)
        repairLayout.Controls.Add(_txtAdjustmentConfirmation, 3, 2)

        _btnRepairUnbalanced = New Button() With {
            .Text = FinancialCloseText.T("Post Adjustment", "ترحيل التسوية"),
            .Dock = DockStyle.Fill,
            .Margin = New Padding(6, 0, 0, 0),
            .FlatStyle = FlatStyle.Flat,
            .BackColor = Color.FromArgb(185, 28, 28),
            .ForeColor = Color.White,
            .UseVisualStyleBackColor = False,
            .AutoEllipsis = True
        }
        _btnRepairUnbalanced.FlatAppearance.BorderColor = Color.FromArgb(153, 27, 27)
        AddHandler _btnRepairUnbalanced.Click, AddressOf RepairUnbalancedClicked
        repairLayout.Controls.Add(_btnRepairUnbalanced, 4, 1)
        repairLayout.SetRowSpan(_btnRepairUnbalanced, 2)

        panel.Controls.Add(repairLayout)
        Return panel
    End Function

    Private Function CreateRepairLabel(labelText As String) As Label
        Return New Label() With {
            .Text = labelText,
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0, 3, 6, 3),
            .ForeColor = Color.FromArgb(71, 85, 105),
            .AutoEllipsis = True,
            .TextAlign = FinancialCloseText.TextAlignment()
        }
    End Function

    ''' <summary>
    ''' Only the reason box passes True and follows FinancialCloseText's text direction; account,
    ''' approver and confirmation are forced left-to-right.
    ''' </summary>
    Private Function CreateRepairTextBox(allowNativeTextDirection As Boolean) As TextBox
        Return New TextBox() With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0, 2, 6, 2),
            .BorderStyle = BorderStyle.FixedSingle,
            .RightToLeft = CType(If(allowNativeTextDirection, FinancialCloseText.TextBoxDirection(), RightToLeft.No), RightToLeft)
        }
    End Function

    ''' <summary>
    ''' Reloads issues and unbalanced journals for the period and rebinds the grid, then lets
    ''' UpdateUnbalancedRepairPanel show or hide the repair area for the new journal list.
    ''' </summary>
    Private Sub RefreshValidation()
        _validationIssues = ValidationService.ValidatePeriod(FiscalPeriodId)
        _unbalancedJournals = ValidationService.LoadUnbalancedJournals(FiscalPeriodId)

        If _dgvValidation IsNot Nothing Then
            _dgvValidation.DataSource = FinancialCloseValidationService.ToDataTable(_validationIssues)
        End If

        UpdateUnbalancedRepairPanel()
    End Sub

    Private Sub UpdateUnbalancedRepairPanel()
        ' Returns early if called before BuildSteps has created the panel and its row style.
        If _validationRepairPanel Is Nothing OrElse _validationRepairRowStyle Is Nothing Then Return

        Dim hasRows As Boolean = _unbalancedJournals IsNot Nothing AndAlso _unbalancedJournals.Count > 0
        _validationRepairPanel.Visible = hasRows
        ' Height and visibility change together: a visible panel in a 0-height row would not be
        ' seen, and a hidden one in a 112 row would leave an empty band.
        _validationRepairRowStyle.Height = If(hasRows, 112, 0)

        If _btnRepairUnbalanced IsNot Nothing Then
            _btnRepairUnbalanced.Enabled = hasRows
        End If

        If hasRows Then
            ' Sums absolute differences so opposite signs don't cancel: differences of -5.5 and
            ' 2.25 give 7.750 after the 0.000 format.
            Dim totalDifference As Decimal = 0D
            For Each item As UnbalancedJournalInfo In _unbalancedJournals
                totalDifference += Math.Abs(item.DifferenceAmount)
            Next

            ' The period code is shown in the summary as the confirmation text; it is an empty
            ' string when the period is missing or has no code.
            Dim periodCode As String = If(_period IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_period.PeriodCode), _period.PeriodCode, "")
            If _lblUnbalancedSummary IsNot Nothing Then
                _lblUnbalancedSummary.Text = FinancialCloseText.T("Unbalanced journals: ", "قيود غير متوازنة: ") &
                    _unbalancedJournals.Count.ToString() &
                    FinancialCloseText.T(" | Total absolute difference: ", " | إجمالي الفرق المطلق: ") &
                    totalDifference.ToString("0.000") &
                    FinancialCloseText.T(" | Confirmation: ", " | رمز التأكيد: ") & periodCode
            End If

            ' Account and approver are filled only when blank, so values the user typed survive a
            ' refresh.
            If _txtAdjustmentAccount IsNot Nothing AndAlso String.IsNullOrWhiteSpace(_txtAdjustmentAccount.Text) Then
                _txtAdjustmentAccount.Text = Repository.LoadRetainedEarningsAccount()
            End If

            If _txtAdjustmentApprovedBy IsNot Nothing AndAlso String.IsNullOrWhiteSpace(_txtAdjustmentApprovedBy.Text) Then
                _txtAdjustmentApprovedBy.Text = CurrentUserText()
            End If
        ElseIf _lblUnbalancedSummary IsNot Nothing Then
            _lblUnbalancedSummary.Text = String.Empty
        End If

        If _validationRoot IsNot Nothing Then
            ' Forces the table to lay out again so the changed row height takes effect at once.
            _validationRoot.PerformLayout()
        End If
    End Sub

    ''' <summary>
    ''' Posts an adjustment for the unbalanced journals only after all four fields are filled and
    ''' the user confirms; the confirmation dialog defaults to No.
    ''' </summary>
    Private Sub RepairUnbalancedClicked(sender As Object, e As EventArgs)
        If _unbalancedJournals Is Nothing OrElse _unbalancedJournals.Count = 0 Then Return

        Dim accountRef As String = If(_txtAdjustmentAccount Is Nothing, "", _txtAdjustmentAccount.Text)
        Dim reason As String = If(_txtAdjustmentReason Is Nothing, "", _txtAdjustmentReason.Text)
        Dim approvedBy As String = If(_txtAdjustmentApprovedBy Is Nothing, "", _txtAdjustmentApprovedBy.Text)
        Dim confirmation As String = If(_txtAdjustmentConfirmation Is Nothing, "", _txtAdjustmentConfirmation.Text)

        If String.IsNullOrWhiteSpace(accountRef) OrElse String.IsNullOrWhiteSpace(reason) OrElse
           String.IsNullOrWhiteSpace(approvedBy) OrElse String.IsNullOrWhiteSpace(confirmation) Then
            MessageBox.Show(FinancialCloseText.T("Adjustment account, reason, approver, and confirmation code are required.", "حساب التسوية والسبب والمعتمد ورمز التأكيد مطلوبة."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim answer As DialogResult = MessageBox.Show(FinancialCloseText.T("Post approved adjustment lines for the unbalanced journals?", "هل تريد ترحيل سطور التسوية المعتمدة للقيود غير المتوازنة؟"), Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If answer <> DialogResult.Yes Then Return

        ' Disabled while the service runs so a second click cannot post twice; the Finally block
        ' re-enables it through UpdateUnbalancedRepairPanel only if unbalanced journals remain.
        If _btnRepairUnbalanced IsNot Nothing Then
            _btnRepairUnbalanced.Enabled = False
        End If

        Try
            Dim repairService As New FinancialCloseUnbalancedAdjustmentService()
            Dim request As New UnbalancedJournalAdjustmentRequest() With {
                .FiscalPeriodId = FiscalPeriodId,
                .AdjustmentAccountRef = accountRef,
                .ReasonText = reason,
                .ApprovedBy = approvedBy,
                .ConfirmationCode = confirmation
            }

            Dim repairResult As FinancialCloseResult = repairService.ExecuteApprovedUnbalancedAdjustment(request)
            ' Any result that is not a success, including Nothing, is shown with a warning icon.
            MessageBox.Show(BuildRepairResultMessage(repairResult), Text, MessageBoxButtons.OK, If(repairResult IsNot Nothing AndAlso repairResult.Success, MessageBoxIcon.Information, MessageBoxIcon.Warning))

            ' On success, reason and confirmation are cleared so the next adjustment needs them
            ' typed again, while account and approver are kept; RefreshValidation then reloads
            ' issues and journals.
            If repairResult IsNot Nothing AndAlso repairResult.Success Then
                If _txtAdjustmentReason IsNot Nothing Then
                    _txtAdjustmentReason.Clear()
                End If
                If _txtAdjustmentConfirmation IsNot Nothing Then
                    _txtAdjustmentConfirmation.Clear()
                End If
                RefreshValidation()
            End If
        Finally
            ' Runs on success, failure and exception alike; an exception still propagates after
            ' the panel and button state are restored.
            UpdateUnbalancedRepairPanel()
        End Try
    End Sub

    ''' <summary>
    ''' Appends the result's Details after a blank line when they are present.
    ''' </summary>
    Private Function BuildRepairResultMessage(closeResult As FinancialCloseResult) As String
        Dim message As String = FinancialCloseText.ResultMessage(closeResult)
        If closeResult IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(closeResult.Details) Then
            message &= Environment.NewLine & Environment.NewLine & closeResult.Details
        End If
        Return message
    End Function

    ''' <summary>
    ''' Returns usr_id as text, or "system" when it converts to blank text or the conversion throws.
    ''' </summary>
    Private Function CurrentUserText() As String
        Try
            Dim value As String = Convert.ToString(usr_id)
            If Not String.IsNullOrWhiteSpace(value) Then Return value
        Catch
        End Try
        Return "system"
    End Function

#End Region

End Class
