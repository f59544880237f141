''' <summary>
''' Reopens one fiscal period once the user gives a reason, an approver, a confirmation code equal
''' to the period code, and a ticked approval box. OnLoad reads the period and builds the whole
''' layout in code. ExecuteClicked checks the inputs in order and stops at the first problem. If the
''' period has a YE_CLOSE entry, the user must agree to its removal, and the removal must succeed
''' before PeriodCloseService.ReopenPeriod is called. The outcome is kept in Result and shown in the
''' result box, and a successful reopen closes the form with DialogResult.OK.
''' </summary>
Public Class frm_reopen_period
    Inherits Form

    ''' <summary>
    ''' Both ids must be set before the form loads. FiscalPeriodId selects the period to show, and
    ''' both ids go into the reopen request.
    ''' </summary>
    Public Property FiscalYearId As Integer
    Public Property FiscalPeriodId As Integer
    ''' <summary>
    ''' Stays Nothing until ExecuteClicked reaches the reopen call; callers read it after the dialog
    ''' closes.
    ''' </summary>
    Public Property Result As FinancialCloseResult

    Private ReadOnly _repository As New FinancialCloseRepository()
    ''' <summary>
    ''' If this is Nothing, the code and status boxes show blank and Execute does nothing.
    ''' </summary>
    Private _period As FiscalPeriodInfo
    Private _txtPeriod As TextBox
    Private _txtStatus As TextBox
    Private _txtReason As TextBox
    Private _txtApprovedBy As TextBox
    Private _txtConfirmation As TextBox
    Private _chkApprove As CheckBox
    Private _txtResult As TextBox

    Public Sub New()
    End Sub

    Public Sub New(fiscalYearId As Integer, fiscalPeriodId As Integer)
        MyBase.New()
        Me.FiscalYearId = fiscalYearId
        Me.FiscalPeriodId = fiscalPeriodId
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' The period must be loaded before BuildLayout, which fills the read-only code and status
        ' boxes from it.
        _period = _repository.LoadPeriod(FiscalPeriodId)
        BuildLayout()
    End Sub

    Private Sub BuildLayout()
        Text = FinancialCloseText.OperationTitle(FinancialCloseOperation.ReopenPeriod)
        StartPosition = FormStartPosition.CenterParent
        Me.MinimumSize = New Size(900, 620)
        Me.Size = New Size(920, 660)
        Me.Font = New Font("Segoe UI", 9.0F)
        FinancialCloseText.ApplyLanguage(Me)
        ' Clearing first means a second BuildLayout call replaces the controls instead of stacking
        ' new ones over them.
        Me.Controls.Clear()

        Dim layout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 4, .Padding = New Padding(18), .BackColor = Color.FromArgb(245, 247, 251)}
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 86))
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 106))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 58))
        Me.Controls.Add(layout)

        Dim header As New Label() With {.Text = FinancialCloseText.OperationTitle(FinancialCloseOperation.ReopenPeriod), .Dock = DockStyle.Fill, .Font = New Font("Segoe UI", 16.0F, FontStyle.Bold), .ForeColor = Color.FromArgb(15, 23, 42), .TextAlign = FinancialCloseText.TextAlignment()}
        layout.Controls.Add(header, 0, 0)

        Dim warningLabel As New Label() With {.Text = FinancialCloseText.T("Reopening may allow posting again to this period." & Environment.NewLine & "If YE_CLOSE exists, it may be removed according to the current policy." & Environment.NewLine & "A reason and approval are required.", "إعادة الفتح قد تسمح بالترحيل مرة أخرى على هذه الفترة." & Environment.NewLine & "إذا كان هناك قيد YE_CLOSE فقد يتم إزالته حسب السياسة الحالية." & Environment.NewLine & "يجب إدخال سبب واعتماد."), .Dock = DockStyle.Fill, .Padding = New Padding(12), .BackColor = Color.FromArgb(254, 242, 242), .ForeColor = Color.FromArgb(153, 27, 27), .BorderStyle = BorderStyle.FixedSingle, .TextAlign = FinancialCloseText.TextAlignment()}
        layout.Controls.Add(warningLabel, 0, 1)

        Dim inputTable As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 7, .BackColor = Color.White, .Padding = New Padding(16)}
        inputTable.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 190))
        inputTable.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ' Rows 0 to 5 have fixed heights, with row 2 taller for the multiline reason box. Row 6
        ' takes the remaining space for the result box.
        For r As Integer = 0 To 5
            inputTable.RowStyles.Add(New RowStyle(SizeType.Absolute, If(r = 2, 96, 38)))
        Next
        inputTable.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        layout.Controls.Add(inputTable, 0, 2)

        _txtPeriod = AddInput(inputTable, 0, FinancialCloseText.T("Current Period", "الفترة الحالية"), If(_period Is Nothing, "", _period.PeriodCode), True)
        _txtStatus = AddInput(inputTable, 1, FinancialCloseText.T("Current Status", "الحالة الحالية"), If(_period Is Nothing, "", _period.StatusCode), True)
        _txtReason = AddInput(inputTable, 2, FinancialCloseText.T("Reason", "السبب"), "", False)
        _txtReason.Multiline = True
        _txtApprovedBy = AddInput(inputTable, 3, FinancialCloseText.T("Approved By", "اعتمد بواسطة"), "", False)
        _txtConfirmation = AddInput(inputTable, 4, FinancialCloseText.T("Confirmation Code", "رمز التأكيد"), "", False)

        _chkApprove = New CheckBox() With {.Text = FinancialCloseText.T("I understand the impact and approve reopening.", "أفهم أثر إعادة الفتح وأعتمد العملية."), .Dock = DockStyle.Fill}
        inputTable.Controls.Add(_chkApprove, 1, 5)

        _txtResult = New TextBox() With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Font = New Font("Consolas", 10.0F)}
        inputTable.Controls.Add(_txtResult, 0, 6)
        inputTable.SetColumnSpan(_txtResult, 2)

        ' With right-to-left flow, the first-added Cancel button sits at the right edge and
        ' Execute sits to its left.
        Dim actions As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(0, 10, 0, 0)}
        Dim closeButton As New Button() With {.Text = FinancialCloseText.T("Cancel", "إلغاء"), .Width = 110, .Height = 34}
        Dim executeButton As New Button() With {.Text = FinancialCloseText.T("Execute", "تنفيذ"), .Width = 110, .Height = 34}
        AddHandler closeButton.Click, Sub()
                                          Me.DialogResult = DialogResult.Cancel
                                          Me.Close()
                                      End Sub
        AddHandler executeButton.Click, AddressOf ExecuteClicked
        actions.Controls.Add(closeButton)
        actions.Controls.Add(executeButton)
        layout.Controls.Add(actions, 0, 3)
    End Sub

    ''' <summary>
    ''' readOnlyValue is True only for the period code and status boxes, which display data and are
    ''' not read back in ExecuteClicked.
    ''' </summary>
    Private Function AddInput(table As TableLayoutPanel, row As Integer, labelText As String, valueText As String, readOnlyValue As Boolean) As TextBox
        table.Controls.Add(New Label() With {.Text = labelText, .Dock = DockStyle.Fill, .TextAlign = FinancialCloseText.TextAlignment()}, 0, row)
        Dim txt As New TextBox() With {.Text = valueText, .Dock = DockStyle.Fill, .ReadOnly = readOnlyValue, .RightToLeft = FinancialCloseText.TextBoxDirection()}
        table.Controls.Add(txt, 1, row)
        Return txt
    End Function

    Private Sub ExecuteClicked(sender As Object, e As EventArgs)
        ' Without a loaded period there is no code to confirm against, so the click returns with
        ' no message.
        If _period Is Nothing Then Return
        If String.IsNullOrWhiteSpace(_txtReason.Text) Then
            MessageBox.Show(FinancialCloseText.T("Reopen reason is required.", "سبب إعادة الفتح مطلوب."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            _txtReason.Focus()
            Return
        End If
        If String.IsNullOrWhiteSpace(_txtApprovedBy.Text) Then
            MessageBox.Show(FinancialCloseText.T("Approved By is required.", "حقل الاعتماد مطلوب."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            _txtApprovedBy.Focus()
            Return
        End If
        ' The check trims and ignores case; for a period code P03, typing " p03 " passes.
        If Not String.Equals(_txtConfirmation.Text.Trim(), _period.PeriodCode, StringComparison.OrdinalIgnoreCase) Then
            MessageBox.Show(FinancialCloseText.T("Confirmation code does not match the selected period.", "رمز التأكيد لا يطابق الفترة المحددة."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            _txtConfirmation.Focus()
            Return
        End If
        If Not _chkApprove.Checked Then
            MessageBox.Show(FinancialCloseText.T("Approval checkbox is required.", "يجب تحديد مربع الاعتماد."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Dim yearEndService As New YearEndCloseService()
        ' YE_CLOSE is handled as its own step before the reopen. Declining the prompt or a failed
        ' removal returns without calling ReopenPeriod.
        If yearEndService.HasYearEndEntry(FiscalPeriodId) Then
            Dim removeAnswer = MessageBox.Show(FinancialCloseText.T("Reopen will remove existing YE_CLOSE entry for this period. Continue?", "إعادة الفتح ستزيل قيد YE_CLOSE الحالي لهذه الفترة. هل تريد المتابعة؟"), Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            If removeAnswer <> DialogResult.Yes Then Return
            ' The trimmed reason is passed to the removal, so it records the same text the reopen
            ' request will carry.
            If Not yearEndService.RemoveYearEndEntry(FiscalPeriodId, _txtReason.Text.Trim()) Then
                MessageBox.Show(FinancialCloseText.T("Failed to remove YE_CLOSE entry.", "فشل حذف قيد YE_CLOSE."), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
        End If

        Dim service As New PeriodCloseService()
        ' Values are trimmed before they are sent, so the request carries the same confirmation
        ' code the check above accepted.
        Result = service.ReopenPeriod(New FinancialCloseRequest() With {.FiscalYearId = FiscalYearId, .FiscalPeriodId = FiscalPeriodId, .ReasonText = _txtReason.Text.Trim(), .ApprovedBy = _txtApprovedBy.Text.Trim(), .ConfirmationCode = _txtConfirmation.Text.Trim()})
        _txtResult.Text = FinancialCloseText.ResultMessage(Result)
        ' On failure the form stays open with the message in the result box, so the user can
        ' change inputs and press Execute again.
        If Result.Success Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class
