' Collects final user-acceptance evidence for the modern POS posting path: a reviewer name,
' free-text notes and eight yes/no validation checks, shown under a summary of the comparison
' report and approval decision it belongs to. Pressing the export button checks the reviewer name
' and builds an evidence object from the controls. It passes that object, with the report and
' approval, to the evidence service, then hands the recorded evidence to the checklist service.
' The dialog closes with OK only when both services report success; otherwise the status line
' explains why and the dialog stays open. Callers read RecordedEvidence and FinalChecklistResult
' afterwards; both are set only once the evidence service has succeeded.
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls
Imports PrisaVex.NewPOSScreen.CashMainModern.Layouts
Imports PrisaVex.NewPOSScreen.CashMainModern.Models
Imports PrisaVex.NewPOSScreen.CashMainModern.Processing

Namespace NewPOSScreen.CashMainModern.Dialogs
Public Class ModernPosFinalUatEvidenceDialog

    ''' <summary>
    ''' May be Nothing, as may approval. The summary then shows "Missing" and the status line warns,
    ''' but export is not blocked: Nothing is passed straight to both services, which decide the
    ''' outcome.
    ''' </summary>
    Private ReadOnly report As ModernPosPostingComparisonReport
    Private ReadOnly approval As ModernPosPostingApprovalDecision
    ''' <summary>
    ''' Never Nothing after construction, because the constructor substitutes a default
    ''' implementation when the caller passes Nothing.
    ''' </summary>
    Private ReadOnly evidenceService As IModernPosPostingFinalUatEvidenceService
    Private ReadOnly finalChecklistService As IModernPosPostingFinalUatChecklistService
    ''' <summary>
    ''' These controls are created once in the constructor and placed into the layout by CreateBody.
    ''' A control can have only one parent, so each instance appears in exactly one place.
    ''' </summary>
    Private ReadOnly reviewerBox As TextBox
    Private ReadOnly notesBox As TextBox
    Private ReadOnly statusLabel As Label
    Private ReadOnly evidencePathBox As TextBox
    Private ReadOnly fiscalCheck As CheckBox
    Private ReadOnly permissionCheck As CheckBox
    Private ReadOnly receiptCheck As CheckBox
    Private ReadOnly zatcaCheck As CheckBox
    Private ReadOnly paymentCheck As CheckBox
    Private ReadOnly returnVoidHoldCheck As CheckBox
    Private ReadOnly parityCheck As CheckBox
    Private ReadOnly rollbackCheck As CheckBox
    ''' <summary>
    ''' Stays Nothing until an export succeeds. Each later successful export overwrites it, and it
    ''' keeps its value even if the checklist step then fails.
    ''' </summary>
    Private recordedEvidenceValue As ModernPosPostingFinalUatEvidence
    Private finalChecklistResultValue As ModernPosOperationResult

    ''' <summary>
    ''' Passes Nothing for everything, so the dialog opens with report and approval both missing and
    ''' uses the default services.
    ''' </summary>
    Public Sub New()
        Me.New(Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Sub New(comparisonReport As ModernPosPostingComparisonReport,
                   approvalDecision As ModernPosPostingApprovalDecision,
                   evidenceService As IModernPosPostingFinalUatEvidenceService,
                   finalChecklistService As IModernPosPostingFinalUatChecklistService)
        MyBase.New("Final Posting UAT Evidence")
        report = comparisonReport
        approval = approvalDecision
        ' If(x, y) returns x unless it is Nothing. Callers can inject only one service and still
        ' get a working default for the other.
        Me.evidenceService = If(evidenceService, New ModernPosPostingFinalUatEvidenceService())
        Me.finalChecklistService = If(finalChecklistService, New ModernPosPostingFinalUatChecklistService())
        MinimumSize = New Size(820, 620)
        Size = New Size(980, 720)
        BtnOk.Text = "Export Evidence"
        ' With DialogResult None, clicking does not close the form by itself. ExportEvidenceClick
        ' sets OK and closes only after both services succeed.
        BtnOk.DialogResult = DialogResult.None
        BtnOk.BackColor = PosLayoutStyler.Primary
        BtnOk.ForeColor = Color.White
        ' The CObj hop lets the cast compile whatever BtnOk's declared type is. At run time it
        ' throws InvalidCastException if the button is not a ModernTouchButton.
        DirectCast(CObj(BtnOk), ModernTouchButton).BorderColor = PosLayoutStyler.Primary
        BtnCancel.Text = "Close"

        ' The input controls must exist before CreateBody runs, because the panel builders add
        ' these exact field instances to the layout.
        reviewerBox = CreateTextBox(SafeDefaultReviewer(), False)
        notesBox = CreateTextBox("", True)
        evidencePathBox = CreatePathBox()
        ' The same label serves as the initial guidance line and then as the outcome line for
        ' every export attempt.
        statusLabel = PosLayoutStyler.CreateLabel("", 9.0F, FontStyle.Bold, PosLayoutStyler.Muted)
        statusLabel.TextAlign = ContentAlignment.MiddleLeft
        fiscalCheck = CreateCheck("Fiscal period/open-date validation")
        permissionCheck = CreateCheck("Cashier permission and least privilege")
        receiptCheck = CreateCheck("Receipt printing validation")
        zatcaCheck = CreateCheck("ZATCA success/warning/error readiness")
        paymentCheck = CreateCheck("Payment variants: exact, over, under, supported modes")
        returnVoidHoldCheck = CreateCheck("Return, void, hold/unhold, and reprint flows")
        parityCheck = CreateCheck("Posted-output parity versus approved legacy output")
        rollbackCheck = CreateCheck("Rollback / disable plan validated")

        ' Every field above is assigned before the body is built. Moving this line earlier would
        ' add Nothing controls to the layout.
        BodyPanel.Controls.Add(CreateBody())

        AddHandler BtnOk.Click, AddressOf ExportEvidenceClick
        ' Set after the handler is wired so the first thing the user sees already reflects whether
        ' the report and approval are present.
        statusLabel.Text = BuildInitialStatus()
    End Sub

    Public ReadOnly Property RecordedEvidence As ModernPosPostingFinalUatEvidence
        Get
            Return recordedEvidenceValue
        End Get
    End Property

    Public ReadOnly Property FinalChecklistResult As ModernPosOperationResult
        Get
            Return finalChecklistResultValue
        End Get
    End Property

    ''' <summary>
    ''' Focus only takes effect once the form is visible, which is why it happens here and not in
    ''' the constructor. SelectAll lets a prefilled default reviewer be overtyped at once.
    ''' </summary>
    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        reviewerBox.Focus()
        reviewerBox.SelectAll()
    End Sub

    Private Function CreateBody() As Control
        Dim shell = New TableLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 1,
            .RowCount = 5,
            .Margin = Padding.Empty,
            .Padding = Padding.Empty,
            .BackColor = Color.Transparent
        }
        ' Rows from top to bottom are summary 86px, reviewer/path 82px, checks taking all
        ' remaining height, notes 110px and status 34px. Resizing the dialog therefore only grows
        ' or shrinks the checks area.
        shell.RowStyles.Add(New RowStyle(SizeType.Absolute, 86))
        shell.RowStyles.Add(New RowStyle(SizeType.Absolute, 82))
        shell.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        shell.RowStyles.Add(New RowStyle(SizeType.Absolute, 110))
        shell.RowStyles.Add(New RowStyle(SizeType.Absolute, 34))

        shell.Controls.Add(CreateSummaryPanel(), 0, 0)
        shell.Controls.Add(CreateReviewerPanel(), 0, 1)
        shell.Controls.Add(CreateChecksPanel(), 0, 2)
        shell.Controls.Add(CreateNotesPanel(), 0, 3)
        shell.Controls.Add(statusLabel, 0, 4)
        Return shell
    End Function

    Private Function CreateSummaryPanel() As Control
        Dim panel = New TableLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 3,
            .RowCount = 1,
            .Margin = New Padding(0, 0, 0, 10),
            .Padding = Padding.Empty,
            .BackColor = Color.Transparent
        }
        panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 32))
        panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 34))
        panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 34))
        ' A present report with a Nothing ReportId shows an empty value rather than "Missing", so
        ' the two cases look different. The approval card below follows the same rule.
        panel.Controls.Add(CreateSummaryCard("Report", If(report Is Nothing, "Missing", If(report.ReportId, "")), PosLayoutStyler.PrimarySoft, PosLayoutStyler.PrimaryDark), 0, 0)
        panel.Controls.Add(CreateSummaryCard("Approval", If(approval Is Nothing, "Missing", If(approval.Decision, "")), PosLayoutStyler.SuccessSoft, PosLayoutStyler.SuccessDark), 1, 0)
        ' Fixed text and colours. This card does not read any state and always reads the same.
        panel.Controls.Add(CreateSummaryCard("Posting", "Disabled / no write", Color.FromArgb(254, 226, 226), Color.FromArgb(153, 27, 27)), 2, 0)
        Return panel
    End Function

    ''' <summary>
    ''' Shared, with colours passed in, so the same card shape serves all three summary tiles.
    ''' </summary>
    Private Shared Function CreateSummaryCard(title As String, value As String, fill As Color, fore As Color) As Control
        Dim card As New ModernRoundedPanel() With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0, 0, 10, 0),
            .Padding = New Padding(12, 7, 12, 7),
            .FillColor = fill,
            .BorderColor = PosLayoutStyler.BorderColor,
            .CornerRadius = 8
        }
        Dim layout As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 1,
            .RowCount = 2,
            .BackColor = Color.Transparent
        }
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 42))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 58))
        Dim titleLabel = PosLayoutStyler.CreateLabel(title, 8.5F, FontStyle.Bold, fore)
        Dim valueLabel = PosLayoutStyler.CreateLabel(value, 13.0F, FontStyle.Bold, fore)
        titleLabel.TextAlign = ContentAlignment.BottomLeft
        valueLabel.TextAlign = ContentAlignment.TopLeft
        layout.Controls.Add(titleLabel, 0, 0)
        layout.Controls.Add(valueLabel, 0, 1)
        card.Controls.Add(layout)
        Return card
    End Function

    Private Function CreateReviewerPanel() As Control
        Dim panel = New TableLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 2,
            .RowCount = 1,
            .Margin = New Padding(0, 0, 0, 10),
            .BackColor = Color.Transparent
        }
        panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 36))
        panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 64))
        panel.Controls.Add(CreateField("Reviewer", reviewerBox), 0, 0)
        panel.Controls.Add(CreateField("Evidence Export", evidencePathBox), 1, 0)
        Return panel
    End Function

    Private Function CreateChecksPanel() As Control
        Dim card As New ModernRoundedPanel() With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0, 0, 0, 10),
            .Padding = New Padding(14),
            .FillColor = Color.White,
            .BorderColor = PosLayoutStyler.BorderColor,
            .CornerRadius = 10
        }
        ' The inner table docks to the top and auto-sizes to its rows, so it can grow taller than
        ' the card; AutoScroll then adds a scrollbar. Four rows of shells at 58px minimum plus a
        ' 10px bottom margin need about 272px before scrolling starts.
        Dim scroller As New Panel() With {
            .Dock = DockStyle.Fill,
            .AutoScroll = True,
            .BackColor = Color.Transparent
        }
        ' Holds a fixed 2 by 4 grid for the eight checks, filled row by row from left to right in
        ' the order below.
        Dim layout As New TableLayoutPanel() With {
            .Dock = DockStyle.Top,
            .AutoSize = True,
            .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .ColumnCount = 2,
            .RowCount = 4,
            .BackColor = Color.Transparent
        }
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        layout.Controls.Add(CreateCheckShell(fiscalCheck), 0, 0)
        layout.Controls.Add(CreateCheckShell(permissionCheck), 1, 0)
        layout.Controls.Add(CreateCheckShell(receiptCheck), 0, 1)
        layout.Controls.Add(CreateCheckShell(zatcaCheck), 1, 1)
        layout.Controls.Add(CreateCheckShell(paymentCheck), 0, 2)
        layout.Controls.Add(CreateCheckShell(returnVoidHoldCheck), 1, 2)
        layout.Controls.Add(CreateCheckShell(parityCheck), 0, 3)
        layout.Controls.Add(CreateCheckShell(rollbackCheck), 1, 3)
        scroller.Controls.Add(layout)
        card.Controls.Add(scroller)
        Return card
    End Function

    Private Function CreateNotesPanel() As Control
        Dim panel As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 1,
            .RowCount = 1,
            .Margin = Padding.Empty,
            .BackColor = Color.Transparent
        }
        panel.Controls.Add(CreateField("Reviewer Notes", notesBox), 0, 0)
        Return panel
    End Function

    ''' <summary>
    ''' Adding input here moves the given TextBox into the new card. Calling this twice with the
    ''' same box would leave it only in the second card.
    ''' </summary>
    Private Shared Function CreateField(labelText As String, input As TextBox) As Control
        Dim card As New ModernRoundedPanel() With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0, 0, 10, 0),
            .Padding = New Padding(12, 8, 12, 8),
            .FillColor = PosLayoutStyler.SoftBack,
            .BorderColor = PosLayoutStyler.BorderColor,
            .CornerRadius = 8
        }
        Dim layout As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 1,
            .RowCount = 2,
            .BackColor = Color.Transparent
        }
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 24))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Dim label = PosLayoutStyler.CreateLabel(labelText, 8.5F, FontStyle.Bold, PosLayoutStyler.Muted)
        label.TextAlign = ContentAlignment.MiddleLeft
        layout.Controls.Add(label, 0, 0)
        layout.Controls.Add(input, 0, 1)
        card.Controls.Add(layout)
        Return card
    End Function

    ''' <summary>
    ''' A Nothing text becomes empty. Multiline boxes get a smaller font, vertical scrollbars and a
    ''' 2px top margin; single-line boxes get an 8px top margin so they sit nearer the middle of
    ''' their field card.
    ''' </summary>
    Private Shared Function CreateTextBox(text As String, multiline As Boolean) As TextBox
        Dim box = New TextBox() With {
            .Dock = DockStyle.Fill,
            .BorderStyle = BorderStyle.None,
            .BackColor = PosLayoutStyler.SoftBack,
            .ForeColor = PosLayoutStyler.Ink,
            .Font = New Font("Segoe UI", If(multiline, 9.5F, 10.5F), FontStyle.Bold),
            .Text = If(text, ""),
            .Multiline = multiline,
            .ScrollBars = If(multiline, ScrollBars.Vertical, ScrollBars.None),
            .Margin = New Padding(0, If(multiline, 2, 8), 0, 0)
        }
        Return box
    End Function

    ''' <summary>
    ''' Read-only because its text is written only by a successful export, as a display of where the
    ''' evidence went.
    ''' </summary>
    Private Shared Function CreatePathBox() As TextBox
        Dim box = CreateTextBox("", False)
        box.ReadOnly = True
        box.AccessibleName = "Final UAT evidence export path"
        Return box
    End Function

    ''' <summary>
    ''' AccessibleName repeats the visible caption so screen readers announce the same wording. The
    ''' 48px minimum height keeps each box a comfortable touch target.
    ''' </summary>
    Private Shared Function CreateCheck(text As String) As CheckBox
        Return New CheckBox() With {
            .Dock = DockStyle.Fill,
            .Text = text,
            .Font = New Font("Segoe UI", 9.5F, FontStyle.Bold),
            .ForeColor = PosLayoutStyler.Ink,
            .BackColor = Color.Transparent,
            .FlatStyle = FlatStyle.Flat,
            .MinimumSize = New Size(0, 48),
            .Padding = New Padding(8, 0, 8, 0),
            .AccessibleName = text
        }
    End Function

    Private Shared Function CreateCheckShell(check As CheckBox) As Control
        Dim shell As New ModernRoundedPanel() With {
            .Dock = DockStyle.Fill,
            .MinimumSize = New Size(260, 58),
            .Margin = New Padding(0, 0, 10, 10),
            .Padding = New Padding(10, 6, 10, 6),
            .FillColor = PosLayoutStyler.SoftBack,
            .BorderColor = PosLayoutStyler.BorderColor,
            .CornerRadius = 8
        }
        shell.Controls.Add(check)
        Return shell
    End Function

    Private Sub ExportEvidenceClick(sender As Object, e As EventArgs)
        ' Whitespace-only names count as empty. Nothing reaches the services until a reviewer is
        ' given.
        If String.IsNullOrWhiteSpace(reviewerBox.Text) Then
            statusLabel.Text = "Reviewer name is required. Posting remains disabled."
            reviewerBox.Focus()
            Return
        End If

        Dim evidence = BuildEvidenceFromControls()
        Dim result = evidenceService.RecordEvidence(report, approval, evidence)
        If result Is Nothing OrElse Not result.Success Then
            ' With a Nothing result or blank message the line reads "Evidence export failed.
            ' Posting remains disabled."; otherwise the service's own message comes first. The
            ' stored evidence and checklist values are left as they were.
            statusLabel.Text = If(result Is Nothing OrElse String.IsNullOrWhiteSpace(result.Message), "Evidence export failed.", result.Message) & " Posting remains disabled."
            Return
        End If

        ' If the service returns no evidence object in Data, the locally built one stands in. The
        ' path box then shows empty when its EvidencePath is Nothing.
        recordedEvidenceValue = TryCast(result.Data, ModernPosPostingFinalUatEvidence)
        If recordedEvidenceValue Is Nothing Then
            recordedEvidenceValue = evidence
        End If
        evidencePathBox.Text = If(recordedEvidenceValue.EvidencePath, "")

        ' Runs only after evidence succeeded, and it is given the recorded evidence rather than
        ' the raw form values, so any path or fields set by the service reach the checklist.
        finalChecklistResultValue = finalChecklistService.BuildChecklist(report, approval, recordedEvidenceValue)
        If finalChecklistResultValue IsNot Nothing AndAlso finalChecklistResultValue.Success Then
            ' Joins both messages, for example the export confirmation followed by the checklist
            ' summary, just before closing.
            statusLabel.Text = $"{result.Message} {finalChecklistResultValue.Message}"
            DialogResult = DialogResult.OK
            Close()
        Else
            ' On a blocked checklist the dialog stays open with RecordedEvidence already set.
            ' Pressing export again records the evidence a second time and rebuilds the checklist.
            Dim blockMessage = If(finalChecklistResultValue Is Nothing OrElse String.IsNullOrWhiteSpace(finalChecklistResultValue.Message), "Final checklist is blocked.", finalChecklistResultValue.Message)
            statusLabel.Text = $"{result.Message} {blockMessage}"
        End If
    End Sub

    ''' <summary>
    ''' Reads the current control state each time; names and notes are trimmed, and every check box
    ''' maps to one flag.
    ''' </summary>
    Private Function BuildEvidenceFromControls() As ModernPosPostingFinalUatEvidence
        Return New ModernPosPostingFinalUatEvidence() With {
            .ReviewerName = reviewerBox.Text.Trim(),
            .Notes = notesBox.Text.Trim(),
            .FiscalPeriodValidated = fiscalCheck.Checked,
            .CashierPermissionValidated = permissionCheck.Checked,
            .ReceiptPrintingValidated = receiptCheck.Checked,
            .ZatcaValidated = zatcaCheck.Checked,
            .PaymentVariantsValidated = paymentCheck.Checked,
            .ReturnVoidHoldValidated = returnVoidHoldCheck.Checked,
            .PostedOutputParityValidated = parityCheck.Checked,
            .RollbackPlanValidated = rollbackCheck.Checked
        }
    End Function

    ''' <summary>
    ''' The report is checked before the approval, so when both are missing only the report message
    ''' is shown.
    ''' </summary>
    Private Function BuildInitialStatus() As String
        If report Is Nothing Then
            Return "No comparison report is available. Posting remains disabled."
        End If
        If approval Is Nothing Then
            Return "No PASS approval audit is available. Posting remains disabled."
        End If
        Return "Capture final UAT evidence. Export writes a local no-write evidence file only."
    End Function

    ''' <summary>
    ''' Prefers Code.user_name when it has text and falls back to Environment.UserName. Any
    ''' exception from either source is swallowed, so the constructor cannot fail here, and the last
    ''' resort is an empty reviewer name.
    ''' </summary>
    Private Shared Function SafeDefaultReviewer() As String
        Try
            If Not String.IsNullOrWhiteSpace(Code.user_name) Then
                Return Code.user_name.Trim()
            End If
        Catch
        End Try
        Try
            Return Environment.UserName
        Catch
            Return ""
        End Try
    End Function

End Class
End Namespace
