' Shows a posting comparison report for review and records a reviewer's PASS or BLOCK decision on
' it; none of the code here posts documents. The constructor wires the approval,
' enablement-checklist, final-UAT-checklist and final-evidence services, builds the layout, then
' calls LoadReport to fill the grid, summary and status line. Recording a decision goes to the
' approval service, then the enablement checklist, and only on checklist success to the final UAT
' checklist. A successful decision is kept in lastApproval, and a PASS with a passing checklist
' unlocks the final-evidence dialog. Evidence captured there is kept in lastFinalEvidence.
Imports System.IO
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls
Imports PrisaVex.NewPOSScreen.CashMainModern.Layouts
Imports PrisaVex.NewPOSScreen.CashMainModern.Models
Imports PrisaVex.NewPOSScreen.CashMainModern.Processing

Namespace NewPOSScreen.CashMainModern.Dialogs
''' <summary>
''' Review dialog for proposed Modern POS posting UAT comparison reports.
''' This dialog intentionally does not post documents.
''' </summary>
Partial Public Class ModernPosPostingReviewDialog
    Inherits ModernPosDialogBase

    ''' <summary>
    ''' Nothing is allowed here; every member reads it through null checks, and the dialog then
    ''' shows BLOCKED, a placeholder row and disabled decision buttons.
    ''' </summary>
    Private ReadOnly report As ModernPosPostingComparisonReport
    Private ReadOnly approvalService As IModernPosPostingApprovalService
    Private ReadOnly checklistService As IModernPosPostingEnablementChecklistService
    Private ReadOnly finalUatChecklistService As IModernPosPostingFinalUatChecklistService
    Private ReadOnly finalUatEvidenceService As IModernPosPostingFinalUatEvidenceService
    Private ReadOnly grid As DataGridView
    Private ReadOnly statusLabel As Label
    Private ReadOnly pathBox As TextBox
    Private ReadOnly reviewerBox As TextBox
    Private ReadOnly notesBox As TextBox
    Private ReadOnly openReportButton As Button
    Private ReadOnly lockedButton As Button
    Private ReadOnly finalEvidenceButton As Button
    Private ReadOnly passButton As Button
    Private ReadOnly blockButton As Button
    ''' <summary>
    ''' Set only after the approval service reports success; FinalEvidenceButtonClick refuses to
    ''' open the evidence dialog while it is Nothing.
    ''' </summary>
    Private lastApproval As ModernPosPostingApprovalDecision
    ''' <summary>
    ''' Stays Nothing until the final-evidence dialog returns evidence, and is passed to the final
    ''' UAT checklist service.
    ''' </summary>
    Private lastFinalEvidence As ModernPosPostingFinalUatEvidence

    ''' <summary>
    ''' Each shorter constructor passes Nothing for the services it omits, and the full constructor
    ''' swaps every Nothing for a default service.
    ''' </summary>
    Public Sub New()
        Me.New(Nothing, Nothing)
    End Sub

    Public Sub New(comparisonReport As ModernPosPostingComparisonReport)
        Me.New(comparisonReport, Nothing)
    End Sub

    Public Sub New(comparisonReport As ModernPosPostingComparisonReport, approvalService As IModernPosPostingApprovalService)
        Me.New(comparisonReport, approvalService, Nothing)
    End Sub

    Public Sub New(comparisonReport As ModernPosPostingComparisonReport, approvalService As IModernPosPostingApprovalService, checklistService As IModernPosPostingEnablementChecklistService)
        Me.New(comparisonReport, approvalService, checklistService, Nothing)
    End Sub

    Public Sub New(comparisonReport As ModernPosPostingComparisonReport, approvalService As IModernPosPostingApprovalService, checklistService As IModernPosPostingEnablementChecklistService, finalUatChecklistService As IModernPosPostingFinalUatChecklistService)
        Me.New(comparisonReport, approvalService, checklistService, finalUatChecklistService, Nothing)
    End Sub

    Public Sub New(comparisonReport As ModernPosPostingComparisonReport, approvalService As IModernPosPostingApprovalService, checklistService As IModernPosPostingEnablementChecklistService, finalUatChecklistService As IModernPosPostingFinalUatChecklistService, finalUatEvidenceService As IModernPosPostingFinalUatEvidenceService)
        ' The base dialog supplies BtnOk, BtnCancel, ActionPanel and BodyPanel, which are restyled
        ' and filled below.
        MyBase.New("Posting UAT Review")

        Me.report = comparisonReport
        Me.approvalService = If(approvalService, New ModernPosPostingApprovalService())
        Me.checklistService = If(checklistService, New ModernPosPostingEnablementChecklistService())
        ' Must follow the checklistService assignment, because the default final checklist service
        ' is built from the resolved enablement checklist service.
        Me.finalUatChecklistService = If(finalUatChecklistService, New ModernPosPostingFinalUatChecklistService(Me.checklistService))
        Me.finalUatEvidenceService = If(finalUatEvidenceService, New ModernPosPostingFinalUatEvidenceService())

        MinimumSize = New Size(900, 640)
        Size = New Size(1100, 760)

        BtnOk.Text = "Close"
        BtnOk.BackColor = PosLayoutStyler.Primary
        BtnOk.ForeColor = Color.White
        ' The cast assumes the base dialog creates its buttons as ModernTouchButton; otherwise it
        ' throws InvalidCastException.
        CType(BtnOk, ModernTouchButton).BorderColor = PosLayoutStyler.Primary

        ' The base Cancel button becomes the Open Report button, and DialogResult.None stops a
        ' click on it from closing the dialog.
        BtnCancel.Text = "Open Report"
        BtnCancel.DialogResult = DialogResult.None
        BtnCancel.BackColor = Color.White
        BtnCancel.ForeColor = PosLayoutStyler.Ink
        CType(BtnCancel, ModernTouchButton).BorderColor = PosLayoutStyler.BorderColor
        openReportButton = BtnCancel
        ' Both extra buttons are created disabled. The locked button stays disabled, and the
        ' evidence button is enabled only by AppendChecklistStatus.
        lockedButton = CreateLockedButton()
        finalEvidenceButton = CreateFinalEvidenceButton()
        ActionPanel.Controls.Add(lockedButton)
        ActionPanel.Controls.Add(finalEvidenceButton)

        Dim content As New TableLayoutPanel()
        content.Dock = DockStyle.Fill
        content.ColumnCount = 1
        ' The five rows are summary cards (96 px), export path (52 px), comparison grid (all
        ' remaining height), approval strip (118 px) and status line (34 px).
        content.RowCount = 5
        content.RowStyles.Add(New RowStyle(SizeType.Absolute, 96.0F))
        content.RowStyles.Add(New RowStyle(SizeType.Absolute, 52.0F))
        content.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        content.RowStyles.Add(New RowStyle(SizeType.Absolute, 118.0F))
        content.RowStyles.Add(New RowStyle(SizeType.Absolute, 34.0F))
        content.Margin = Padding.Empty
        content.Padding = Padding.Empty
        content.BackColor = Color.Transparent

        ' These read-only controls must exist before the Create*Panel calls below, which place
        ' pathBox, reviewerBox, notesBox and both approval buttons into their layouts.
        grid = CreateGrid()
        pathBox = CreatePathBox()
        ' The reviewer box is pre-filled from SafeDefaultReviewer, so the reviewer-name check in
        ' RecordApproval passes unless the user clears the box.
        reviewerBox = CreateApprovalTextBox(SafeDefaultReviewer(), False)
        notesBox = CreateApprovalTextBox("", True)
        passButton = CreateApprovalButton("Record PASS", True)
        blockButton = CreateApprovalButton("Record BLOCK", False)
        statusLabel = PosLayoutStyler.CreateLabel("", 9.0F, FontStyle.Bold, PosLayoutStyler.Muted)
        statusLabel.TextAlign = ContentAlignment.MiddleLeft

        content.Controls.Add(CreateSummaryPanel(), 0, 0)
        content.Controls.Add(CreatePathPanel(), 0, 1)
        content.Controls.Add(grid, 0, 2)
        content.Controls.Add(CreateApprovalPanel(), 0, 3)
        content.Controls.Add(statusLabel, 0, 4)
        BodyPanel.Controls.Add(content)

        AddHandler openReportButton.Click, AddressOf OpenReportButtonClick
        AddHandler finalEvidenceButton.Click, AddressOf FinalEvidenceButtonClick
        ' Both decision buttons share RecordApproval and differ only in the decision string passed
        ' to the approval service.
        AddHandler passButton.Click, Sub() RecordApproval("PASS")
        AddHandler blockButton.Click, Sub() RecordApproval("BLOCK")
        AddHandler grid.CellFormatting, AddressOf GridCellFormatting
        ' Runs last because it sets the grid rows, path text, button states and status label, and
        ' so needs every control above.
        LoadReport()
    End Sub

    ''' <summary>
    ''' Focus goes to the first grid row once the form is visible, so arrow keys move through the
    ''' comparison rows right away.
    ''' </summary>
    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        If grid.Rows.Count > 0 Then
            grid.Focus()
            grid.Rows(0).Selected = True
            ' Making the Field cell current gives keyboard focus a visible cell in the first row.
            grid.CurrentCell = grid.Rows(0).Cells("Field")
        Else
            BtnOk.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The summary is built once from the report given at construction, so these cards are not
    ''' refreshed later.
    ''' </summary>
    Private Function CreateSummaryPanel() As Control
        Dim table As New TableLayoutPanel()
        table.Dock = DockStyle.Fill
        table.ColumnCount = 4
        table.RowCount = 1
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25.0F))
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25.0F))
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25.0F))
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25.0F))
        table.Margin = New Padding(0, 0, 0, 10)
        table.Padding = Padding.Empty
        table.BackColor = Color.Transparent

        ' A missing report shows as BLOCKED in the red card colours; only a non-null report with
        ' Passed = True shows PASS in the success colours.
        table.Controls.Add(CreateSummaryCard("Result", If(report IsNot Nothing AndAlso report.Passed, "PASS", "BLOCKED"), If(report IsNot Nothing AndAlso report.Passed, PosLayoutStyler.SuccessSoft, Color.FromArgb(254, 226, 226)), If(report IsNot Nothing AndAlso report.Passed, PosLayoutStyler.SuccessDark, Color.FromArgb(153, 27, 27))), 0, 0)
        table.Controls.Add(CreateSummaryCard("Blockers", CountText(If(report Is Nothing, Nothing, report.Blockers)), Color.FromArgb(254, 226, 226), Color.FromArgb(153, 27, 27)), 1, 0)
        table.Controls.Add(CreateSummaryCard("Warnings", CountText(If(report Is Nothing, Nothing, report.Warnings)), PosLayoutStyler.WarningSoft, PosLayoutStyler.WarningStrong), 2, 0)
        ' Row totals use N0 formatting; for example 1234 rows show as "1,234" under an en-US
        ' culture.
        table.Controls.Add(CreateSummaryCard("Rows", If(report Is Nothing OrElse report.Rows Is Nothing, "0", report.Rows.Count.ToString("N0")), PosLayoutStyler.PrimarySoft, PosLayoutStyler.PrimaryDark), 3, 0)
        Return table
    End Function

    ''' <summary>
    ''' The card splits its height 42/58 between a small bold title aligned to the bottom and a
    ''' large value aligned to the top, so the two texts sit close together.
    ''' </summary>
    Private Shared Function CreateSummaryCard(title As String, value As String, fill As Color, fore As Color) As Control
        Dim card As New ModernRoundedPanel()
        card.Dock = DockStyle.Fill
        card.Margin = New Padding(0, 0, 10, 0)
        card.Padding = New Padding(14, 8, 14, 8)
        card.FillColor = fill
        card.BorderColor = PosLayoutStyler.BorderColor
        card.CornerRadius = 10

        Dim layout As New TableLayoutPanel()
        layout.Dock = DockStyle.Fill
        layout.ColumnCount = 1
        layout.RowCount = 2
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 42.0F))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 58.0F))
        layout.Margin = Padding.Empty
        layout.Padding = Padding.Empty
        layout.BackColor = Color.Transparent

        Dim titleLabel = PosLayoutStyler.CreateLabel(title, 8.5F, FontStyle.Bold, fore)
        titleLabel.TextAlign = ContentAlignment.BottomLeft
        Dim valueLabel = PosLayoutStyler.CreateLabel(value, 17.0F, FontStyle.Bold, fore)
        valueLabel.TextAlign = ContentAlignment.TopLeft

        layout.Controls.Add(titleLabel, 0, 0)
        layout.Controls.Add(valueLabel, 0, 1)
        card.Controls.Add(layout)
        Return card
    End Function

    ''' <summary>
    ''' The 84 px first column holds the "Export" caption, and the read-only path box fills the rest
    ''' of the width.
    ''' </summary>
    Private Function CreatePathPanel() As Control
        Dim panel As New ModernRoundedPanel()
        panel.Dock = DockStyle.Fill
        panel.Margin = New Padding(0, 0, 0, 10)
        panel.Padding = New Padding(12, 8, 12, 8)
        panel.FillColor = PosLayoutStyler.SoftBack
        panel.BorderColor = PosLayoutStyler.BorderColor
        panel.CornerRadius = 8

        Dim layout As New TableLayoutPanel()
        layout.Dock = DockStyle.Fill
        layout.ColumnCount = 2
        layout.RowCount = 1
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 84.0F))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        layout.Margin = Padding.Empty
        layout.Padding = Padding.Empty
        layout.BackColor = Color.Transparent

        layout.Controls.Add(PosLayoutStyler.CreateLabel("Export", 9.0F, FontStyle.Bold, PosLayoutStyler.Muted), 0, 0)
        layout.Controls.Add(pathBox, 1, 0)
        panel.Controls.Add(layout)
        Return panel
    End Function

    ''' <summary>
    ''' Reviewer gets a fixed 220 px, notes take the leftover width, and the PASS and BLOCK buttons
    ''' get 156 px each.
    ''' </summary>
    Private Function CreateApprovalPanel() As Control
        Dim panel As New ModernRoundedPanel()
        panel.Dock = DockStyle.Fill
        panel.Margin = New Padding(0, 10, 0, 10)
        panel.Padding = New Padding(12)
        panel.FillColor = Color.White
        panel.BorderColor = PosLayoutStyler.BorderColor
        panel.CornerRadius = 10

        Dim layout As New TableLayoutPanel()
        layout.Dock = DockStyle.Fill
        layout.ColumnCount = 4
        layout.RowCount = 1
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 220.0F))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 156.0F))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 156.0F))
        layout.Margin = Padding.Empty
        layout.Padding = Padding.Empty
        layout.BackColor = Color.Transparent

        layout.Controls.Add(CreateApprovalField("Reviewer", reviewerBox), 0, 0)
        layout.Controls.Add(CreateApprovalField("Notes", notesBox), 1, 0)
        layout.Controls.Add(passButton, 2, 0)
        layout.Controls.Add(blockButton, 3, 0)
        panel.Controls.Add(layout)
        Return panel
    End Function

    ''' <summary>
    ''' Wraps a text box in a rounded panel with a 24 px caption row above it; the input fills the
    ''' rest of the height.
    ''' </summary>
    Private Shared Function CreateApprovalField(labelText As String, input As TextBox) As Control
        Dim panel As New ModernRoundedPanel()
        panel.Dock = DockStyle.Fill
        panel.Margin = New Padding(0, 0, 10, 0)
        panel.Padding = New Padding(12, 8, 12, 8)
        panel.FillColor = PosLayoutStyler.SoftBack
        panel.BorderColor = PosLayoutStyler.BorderColor
        panel.CornerRadius = 8

        Dim layout As New TableLayoutPanel()
        layout.Dock = DockStyle.Fill
        layout.ColumnCount = 1
        layout.RowCount = 2
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 24.0F))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        layout.Margin = Padding.Empty
        layout.Padding = Padding.Empty
        layout.BackColor = Color.Transparent

        Dim label = PosLayoutStyler.CreateLabel(labelText, 8.5F, FontStyle.Bold, PosLayoutStyler.Muted)
        label.TextAlign = ContentAlignment.MiddleLeft
        layout.Controls.Add(label, 0, 0)
        layout.Controls.Add(input, 0, 1)
        panel.Controls.Add(layout)
        Return panel
    End Function

    ''' <summary>
    ''' Multiline (notes) boxes use a smaller font, vertical scroll bars and a 2 px top margin.
    ''' Single-line (reviewer) boxes sit 8 px lower, and accessible names differ by mode.
    ''' </summary>
    Private Shared Function CreateApprovalTextBox(text As String, multiline As Boolean) As TextBox
        Dim box As New TextBox()
        box.Dock = DockStyle.Fill
        box.BorderStyle = BorderStyle.None
        box.BackColor = PosLayoutStyler.SoftBack
        box.ForeColor = PosLayoutStyler.Ink
        box.Font = New Font("Segoe UI", If(multiline, 9.5F, 10.5F), FontStyle.Bold)
        ' A Nothing argument becomes an empty string so the box never holds a null Text.
        box.Text = If(text, "")
        box.Multiline = multiline
        box.ScrollBars = If(multiline, ScrollBars.Vertical, ScrollBars.None)
        box.Margin = New Padding(0, If(multiline, 2, 8), 0, 0)
        box.AccessibleName = If(multiline, "UAT approval notes", "UAT reviewer name")
        Return box
    End Function

    Private Shared Function CreateApprovalButton(text As String, passStyle As Boolean) As Button
        Dim button As New ModernTouchButton()
        button.Dock = DockStyle.Fill
        button.Margin = New Padding(0, 0, 10, 0)
        button.Text = text
        button.MinimumSize = New Size(136, 56)
        button.Font = New Font("Segoe UI", 9.5F, FontStyle.Bold)
        ' passStyle picks the success palette for PASS; BLOCK gets a red fill, text and border.
        button.BackColor = If(passStyle, PosLayoutStyler.SuccessSoft, Color.FromArgb(254, 226, 226))
        button.ForeColor = If(passStyle, PosLayoutStyler.SuccessDark, Color.FromArgb(153, 27, 27))
        button.AccessibleName = text
        button.BorderColor = If(passStyle, PosLayoutStyler.SuccessBorder, Color.FromArgb(252, 165, 165))
        Return button
    End Function

    ''' <summary>
    ''' The path box is read-only, so the export path can be selected and copied but not edited.
    ''' </summary>
    Private Shared Function CreatePathBox() As TextBox
        Dim box As New TextBox()
        box.Dock = DockStyle.Fill
        box.BorderStyle = BorderStyle.None
        box.BackColor = PosLayoutStyler.SoftBack
        box.ForeColor = PosLayoutStyler.Ink
        box.Font = New Font("Segoe UI", 9.5F, FontStyle.Bold)
        box.ReadOnly = True
        box.Margin = New Padding(0, 8, 0, 0)
        box.AccessibleName = "Posting comparison export path"
        Return box
    End Function

    ''' <summary>
    ''' Rows are read-only and single-select, and columns fill the width in proportion to their
    ''' FillWeight values (90, 110, 120, 120, 60, 70 and 210).
    ''' </summary>
    Private Shared Function CreateGrid() As DataGridView
        Dim grid As New DataGridView()
        grid.Dock = DockStyle.Fill
        grid.ReadOnly = True
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.AllowUserToResizeRows = False
        grid.RowHeadersVisible = False
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grid.MultiSelect = False
        grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        grid.BackgroundColor = Color.White
        grid.BorderStyle = BorderStyle.None
        grid.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        grid.GridColor = PosLayoutStyler.BorderColor
        grid.RowTemplate.Height = 44
        grid.RowTemplate.MinimumHeight = 44
        grid.ColumnHeadersHeight = 42
        grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        grid.EnableHeadersVisualStyles = False
        grid.ColumnHeadersDefaultCellStyle.BackColor = PosLayoutStyler.PrimarySoft
        grid.ColumnHeadersDefaultCellStyle.ForeColor = PosLayoutStyler.PrimaryDark
        grid.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 9.5F, FontStyle.Bold)
        grid.ColumnHeadersDefaultCellStyle.Padding = New Padding(10, 0, 10, 0)
        grid.DefaultCellStyle.Font = New Font("Segoe UI", 9.5F, FontStyle.Regular)
        grid.DefaultCellStyle.ForeColor = PosLayoutStyler.Ink
        grid.DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
        grid.DefaultCellStyle.SelectionForeColor = PosLayoutStyler.Ink
        grid.DefaultCellStyle.Padding = New Padding(10, 0, 10, 0)
        grid.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
        grid.Margin = Padding.Empty
        grid.StandardTab = True
        grid.ShowCellToolTips = True
        grid.Columns.Add(CreateGridColumn("Section", "Section", 90.0F, DataGridViewContentAlignment.MiddleLeft))
        grid.Columns.Add(CreateGridColumn("Field", "Field", 110.0F, DataGridViewContentAlignment.MiddleLeft))
        grid.Columns.Add(CreateGridColumn("Modern", "Modern", 120.0F, DataGridViewContentAlignment.MiddleLeft))
        grid.Columns.Add(CreateGridColumn("Expected", "Expected", 120.0F, DataGridViewContentAlignment.MiddleLeft))
        grid.Columns.Add(CreateGridColumn("Result", "Result", 60.0F, DataGridViewContentAlignment.MiddleCenter))
        grid.Columns.Add(CreateGridColumn("Severity", "Severity", 70.0F, DataGridViewContentAlignment.MiddleCenter))
        grid.Columns.Add(CreateGridColumn("Notes", "Notes", 210.0F, DataGridViewContentAlignment.MiddleLeft))
        Return grid
    End Function

    ''' <summary>
    ''' Sorting is turned off so the grid keeps the order of report.Rows.
    ''' </summary>
    Private Shared Function CreateGridColumn(name As String, header As String, fillWeight As Single, alignment As DataGridViewContentAlignment) As DataGridViewTextBoxColumn
        Dim column As New DataGridViewTextBoxColumn()
        column.Name = name
        column.HeaderText = header
        column.FillWeight = fillWeight
        ' Column names must match the strings used elsewhere: OnShown looks up "Field" and
        ' GridCellFormatting matches "Result".
        column.SortMode = DataGridViewColumnSortMode.NotSortable
        column.DefaultCellStyle.Alignment = alignment
        Return column
    End Function

    ''' <summary>
    ''' The button has no click handler and is disabled with TabStop off, so it only tells the user
    ''' that posting is locked.
    ''' </summary>
    Private Shared Function CreateLockedButton() As Button
        Dim button As New ModernTouchButton()
        button.Text = "Posting Locked"
        button.Width = 156
        button.Height = 54
        button.MinimumSize = New Size(140, 54)
        button.Margin = New Padding(8, 0, 0, 0)
        button.BackColor = Color.FromArgb(254, 226, 226)
        button.ForeColor = Color.FromArgb(153, 27, 27)
        button.Enabled = False
        button.TabStop = False
        button.AccessibleName = "Posting locked"
        button.AccessibleDescription = "Posting is disabled in this Modern POS UAT review."
        button.BorderColor = Color.FromArgb(252, 165, 165)
        Return button
    End Function

    ''' <summary>
    ''' Disabled at creation and again in LoadReport; only AppendChecklistStatus enables it, after a
    ''' successful PASS decision.
    ''' </summary>
    Private Shared Function CreateFinalEvidenceButton() As Button
        Dim button As New ModernTouchButton()
        button.Text = "Final UAT Evidence"
        button.Width = 178
        button.Height = 54
        button.MinimumSize = New Size(168, 54)
        button.Margin = New Padding(8, 0, 0, 0)
        button.BackColor = PosLayoutStyler.WarningSoft
        button.ForeColor = PosLayoutStyler.WarningStrong
        button.Enabled = False
        button.AccessibleName = "Final UAT evidence"
        button.AccessibleDescription = "Capture final no-write UAT evidence for posting approval review."
        button.BorderColor = PosLayoutStyler.WarningBorder
        Return button
    End Function

    ''' <summary>
    ''' Fills the grid from the report and sets the export path, button states and status text from
    ''' the same report.
    ''' </summary>
    Private Sub LoadReport()
        ' SuspendLayout wraps the bulk add so the grid lays out once instead of once per row.
        grid.SuspendLayout()
        grid.Rows.Clear()

        If report IsNot Nothing AndAlso report.Rows IsNot Nothing Then
            ' Null entries in report.Rows are skipped, so they produce no grid row.
            For Each row In report.Rows.Where(Function(item) item IsNot Nothing)
                Dim index = grid.Rows.Add(
                    row.Section,
                    row.FieldName,
                    row.ModernValue,
                    row.ExpectedContextValue,
                    If(row.Passed, "PASS", "FAIL"),
                    row.Severity,
                    row.Notes)
                ' The source row goes into Tag so GridCellFormatting can read its Severity when
                ' colouring the Result cell.
                grid.Rows(index).Tag = row
                If Not row.Passed Then
                    ' Only failed rows are tinted. Severity "Warning" (any case) gives a soft
                    ' warning fill; any other severity gives pale red. Passing rows keep the
                    ' default and alternating backgrounds.
                    grid.Rows(index).DefaultCellStyle.BackColor = If(IsWarning(row), PosLayoutStyler.WarningSoft, Color.FromArgb(254, 242, 242))
                End If
            Next
        End If

        ' When no row was added (no report, no rows, or only null rows), one placeholder FAIL row
        ' is shown. It has no Tag, so it is coloured as a non-warning failure.
        If grid.Rows.Count = 0 Then
            grid.Rows.Add("Review", "No rows", "", "", "FAIL", "Required", "No comparison rows are available.")
        End If

        grid.ResumeLayout()
        pathBox.Text = If(report Is Nothing, "", report.ExportPath)
        ' Open Report is enabled only when the export path is non-blank and the file exists when
        ' the dialog loads.
        openReportButton.Enabled = report IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(report.ExportPath) AndAlso File.Exists(report.ExportPath)
        finalEvidenceButton.Enabled = False
        ' PASS can be recorded only for a passing report, while BLOCK is allowed for any non-null
        ' report.
        passButton.Enabled = report IsNot Nothing AndAlso report.Passed
        blockButton.Enabled = report IsNot Nothing
        statusLabel.Text = BuildStatusText()
    End Sub

    ''' <summary>
    ''' For example, Passed = True with ExportSucceeded = False gives "Passed / not exported /
    ''' posting disabled. Review rows before any future UAT approval."
    ''' </summary>
    Private Function BuildStatusText() As String
        If report Is Nothing Then
            Return "No comparison report is available. Posting remains locked."
        End If

        Dim state = If(report.Passed, "Passed", "Blocked")
        Dim exportState = If(report.ExportSucceeded, "exported", "not exported")
        Return state & " / " & exportState & " / posting disabled. Review rows before any future UAT approval."
    End Function

    ''' <summary>
    ''' The report file is checked again at click time because it may have been moved or deleted
    ''' since LoadReport enabled the button.
    ''' </summary>
    Private Sub OpenReportButtonClick(sender As Object, e As EventArgs)
        If report Is Nothing OrElse String.IsNullOrWhiteSpace(report.ExportPath) OrElse Not File.Exists(report.ExportPath) Then
            statusLabel.Text = "Report file is not available. Posting remains locked."
            Return
        End If

        Try
            Dim startInfo As New ProcessStartInfo(report.ExportPath)
            ' UseShellExecute = True opens the path in the application registered for its file
            ' type rather than trying to run the file as a program.
            startInfo.UseShellExecute = True
            Process.Start(startInfo)
            statusLabel.Text = "Opened comparison report. Posting remains locked."
        Catch ex As Exception
            ' Any failure to launch is shown in the status label instead of escaping the click
            ' handler.
            statusLabel.Text = "Could not open report: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' A blank or whitespace reviewer name stops the call before the approval service runs, and
    ''' focus returns to the reviewer box.
    ''' </summary>
    Private Sub RecordApproval(decision As String)
        If String.IsNullOrWhiteSpace(reviewerBox.Text) Then
            statusLabel.Text = "Reviewer name is required. Posting remains locked."
            reviewerBox.Focus()
            Return
        End If

        ' The raw reviewer and notes text go to the service; the report may be Nothing here only
        ' through BLOCK, since PASS is disabled without a passing report.
        Dim result = approvalService.RecordDecision(report, reviewerBox.Text, decision, notesBox.Text)
        If result IsNot Nothing AndAlso result.Success Then
            ' Data is read with TryCast, so a successful result whose Data is some other type
            ' leaves lastApproval as Nothing.
            Dim approval = TryCast(result.Data, ModernPosPostingApprovalDecision)
            lastApproval = approval
            statusLabel.Text = result.Message & " / posting remains disabled."
            If approval IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(approval.AuditPath) Then
                ' Only the file name of the audit path is appended, which keeps the status line
                ' short.
                statusLabel.Text = statusLabel.Text & " Audit: " & Path.GetFileName(approval.AuditPath)
            End If
            ' The final UAT checklist message is appended only when the enablement checklist
            ' reports success.
            If AppendChecklistStatus(approval) Then
                AppendFinalUatChecklistStatus(approval)
            End If
            ' After a successful decision both decision buttons are disabled, so each dialog
            ' instance records at most one successful decision.
            passButton.Enabled = False
            blockButton.Enabled = False
            Return
        End If

        ' On failure the service message is shown when present, otherwise a generic one, with the
        ' locked notice always added.
        statusLabel.Text = If(result IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(result.Message), result.Message, "Approval could not be recorded.") & " Posting remains locked."
    End Sub

    ''' <summary>
    ''' Returns False when the service is missing, the checklist is Nothing or its message is blank,
    ''' whatever its Success value; otherwise it appends the message and returns checklist.Success.
    ''' </summary>
    Private Function AppendChecklistStatus(approval As ModernPosPostingApprovalDecision) As Boolean
        If checklistService Is Nothing Then Return False

        Dim checklist = checklistService.BuildChecklist(report, approval)
        If checklist Is Nothing OrElse String.IsNullOrWhiteSpace(checklist.Message) Then Return False

        statusLabel.Text = statusLabel.Text & " " & checklist.Message
        ' The evidence button is enabled only for a successful checklist on a PASS decision,
        ' compared case-insensitively with a null Decision treated as empty; a BLOCK decision
        ' never enables it.
        finalEvidenceButton.Enabled = checklist.Success AndAlso approval IsNot Nothing AndAlso String.Equals(If(approval.Decision, ""), "PASS", StringComparison.OrdinalIgnoreCase)
        Return checklist.Success
    End Function

    ''' <summary>
    ''' It is called only from RecordApproval, before any evidence dialog can run, so
    ''' lastFinalEvidence is still Nothing at that point.
    ''' </summary>
    Private Sub AppendFinalUatChecklistStatus(approval As ModernPosPostingApprovalDecision)
        If finalUatChecklistService Is Nothing Then Return

        Dim checklist = finalUatChecklistService.BuildChecklist(report, approval, lastFinalEvidence)
        If checklist Is Nothing OrElse String.IsNullOrWhiteSpace(checklist.Message) Then Return

        statusLabel.Text = statusLabel.Text & " " & checklist.Message
    End Sub

    ''' <summary>
    ''' The evidence dialog gets the same report, the recorded approval and both final UAT services;
    ''' Using disposes it after ShowDialog returns.
    ''' </summary>
    Private Sub FinalEvidenceButtonClick(sender As Object, e As EventArgs)
        If lastApproval Is Nothing Then
            statusLabel.Text = "Record PASS approval before final UAT evidence. Posting remains disabled."
            Return
        End If

        Using dialog As New ModernPosFinalUatEvidenceDialog(report, lastApproval, finalUatEvidenceService, finalUatChecklistService)
            Dim result = dialog.ShowDialog(Me)
            ' Evidence is kept if the dialog returned OK or recorded evidence, so evidence saved
            ' before the dialog was cancelled is still kept.
            If result = DialogResult.OK OrElse dialog.RecordedEvidence IsNot Nothing Then
                lastFinalEvidence = dialog.RecordedEvidence
                Dim checklist = dialog.FinalChecklistResult
                If checklist IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(checklist.Message) Then
                    ' Unlike the approval path, this replaces the status text instead of appending
                    ' to it.
                    statusLabel.Text = checklist.Message
                Else
                    statusLabel.Text = "Final UAT evidence captured. Posting remains disabled."
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Header cells (index -1) and every column except Result are left unchanged.
    ''' </summary>
    Private Sub GridCellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        If e Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
        Dim columnName = grid.Columns(e.ColumnIndex).Name
        If Not String.Equals(columnName, "Result", StringComparison.OrdinalIgnoreCase) Then Return

        Dim value = If(e.Value Is Nothing, "", e.Value.ToString())
        ' PASS cells get bold success colours. Other values use the row's Tag to choose warning
        ' colours when Severity is "Warning", and red otherwise, including for the untagged
        ' placeholder row.
        If String.Equals(value, "PASS", StringComparison.OrdinalIgnoreCase) Then
            e.CellStyle.BackColor = PosLayoutStyler.SuccessSoft
            e.CellStyle.ForeColor = PosLayoutStyler.SuccessDark
            e.CellStyle.Font = New Font("Segoe UI", 9.5F, FontStyle.Bold)
        Else
            Dim row = TryCast(grid.Rows(e.RowIndex).Tag, ModernPosPostingComparisonRow)
            e.CellStyle.BackColor = If(IsWarning(row), PosLayoutStyler.WarningSoft, Color.FromArgb(254, 226, 226))
            e.CellStyle.ForeColor = If(IsWarning(row), PosLayoutStyler.WarningStrong, Color.FromArgb(153, 27, 27))
            e.CellStyle.Font = New Font("Segoe UI", 9.5F, FontStyle.Bold)
        End If
    End Sub

    ''' <summary>
    ''' A Nothing row or a Nothing severity counts as not a warning, and the match ignores case, so
    ''' "WARNING" also counts.
    ''' </summary>
    Private Shared Function IsWarning(row As ModernPosPostingComparisonRow) As Boolean
        Return row IsNot Nothing AndAlso String.Equals(If(row.Severity, ""), "Warning", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' A Nothing list counts as zero, and counts use N0 grouping like the Rows card.
    ''' </summary>
    Private Shared Function CountText(values As List(Of String)) As String
        If values Is Nothing Then Return "0"
        Return values.Count.ToString("N0")
    End Function

    ''' <summary>
    ''' Uses user_name when it is non-blank, trimmed, and moves on if reading it throws. Next it
    ''' tries Environment.UserName, and if that throws, returns an empty string, leaving the
    ''' reviewer box blank for the user to fill.
    ''' </summary>
    Private Shared Function SafeDefaultReviewer() As String
        Try
            If Not String.IsNullOrWhiteSpace(user_name) Then
                Return user_name.Trim()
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
