' Provides the shared shell for multi-step financial close dialogs: a header with title,
' description and risk text, a numbered step list, a scrolling content area, and a footer with
' Back, Next, Execute and Cancel buttons. A derived form calls InitializeWizard first. It then
' builds each page with CreateStepPanel and the grid, field and checkbox helpers, registers each
' page with AddStep, and calls FinalizeWizard to show step 0. All navigation goes through
' ShowStep, which keeps _currentStep, the visible panel, the list selection and the button states
' in agreement, and calls the CanLeaveStep and OnStepShown hooks. Execute runs the derived
' ExecuteOperation and then reads Result; a successful Result turns the button into Finish, which
' closes the dialog with OK.
Imports System.ComponentModel
Imports System.Text

Public MustInherit Class FinancialCloseWizardFormBase
    Inherits Form

    Public Property FiscalYearId As Integer
    Public Property FiscalPeriodId As Integer
    ''' <summary>
    ''' ExecuteClicked and UpdateButtons read Success on this to choose between the execute label
    ''' and Finish, and to decide whether the next Execute click closes the dialog.
    ''' </summary>
    Public Property Result As FinancialCloseResult

    ''' <summary>
    ''' Field initializers run when the form is constructed, so each wizard instance has its own
    ''' repository and validation service before InitializeWizard is called.
    ''' </summary>
    Protected ReadOnly Repository As New FinancialCloseRepository
    Protected ReadOnly ValidationService As New FinancialCloseValidationService

    ''' <summary>
    ''' _steps and _stepTitles are parallel lists filled only by AddStep, and entry i also matches
    ''' list box item i, so ShowStep can use one index for the panel and the list selection.
    ''' </summary>
    Private ReadOnly _steps As New List(Of Panel)
    Private ReadOnly _stepTitles As New List(Of String)
    Private _stepList As ListBox
    Private _contentPanel As Panel
    ''' <summary>
    ''' Derived forms can change these buttons, but UpdateButtons overwrites their Enabled state on
    ''' every ShowStep.
    ''' </summary>
    Protected _btnBack As Button
    Protected _btnNext As Button
    Protected _btnExecute As Button
    Protected _btnCancel As Button
    Protected _currentStep As Integer
    ''' <summary>
    ''' Execute label passed to InitializeWizard; it is put back on the button whenever Result is
    ''' not a success, because a successful run replaces it with Finish.
    ''' </summary>
    Private _executeText As String

    ''' <summary>
    ''' Called only from ExecuteClicked, which checks Result right after this returns; if Result is
    ''' still Nothing or unsuccessful, the wizard stays open and the original execute label is kept.
    ''' </summary>
    Protected MustOverride Sub ExecuteOperation()

    ''' <summary>
    ''' At design time this lays out a sample three-step wizard so the designer shows the shared
    ''' layout; at run time it does nothing, and derived forms must call InitializeWizard
    ''' themselves.
    ''' </summary>
    Protected Sub New()
        If IsDesignerHosted() Then
            BuildDesignerPreview()
        End If
    End Sub

    ''' <summary>
    ''' Must run before AddStep, because it creates the _stepList and _contentPanel that AddStep
    ''' writes into; it also clears the step lists and every control, so a second call discards all
    ''' pages added earlier.
    ''' </summary>
    Protected Sub InitializeWizard(titleText As String, descriptionText As String, riskText As String, executeText As String)
        ' Layout is suspended while the whole control tree is built and resumed once at the end,
        ' which avoids a layout pass for every control added.
        SuspendLayout()
        Text = titleText
        StartPosition = FormStartPosition.CenterParent
        MinimumSize = New Size(1100, 720)
        Size = New Size(1120, 760)
        AutoScaleMode = AutoScaleMode.Dpi
        Font = New Font("Segoe UI", 9.0!)
        BackColor = Color.FromArgb(245, 247, 251)
        FinancialCloseText.ApplyLanguage(Me)
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
        _executeText = executeText
        _steps.Clear()
        _stepTitles.Clear()
        Controls.Clear()

        ' Three rows: a fixed 112-pixel header, a content row that takes all remaining height, and
        ' a fixed 56-pixel footer.
        Dim root As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 1,
            .RowCount = 3,
            .Padding = New Padding(14),
            .BackColor = Color.FromArgb(245, 247, 251)
        }
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 112))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 56))
        Controls.Add(root)

        Dim header As New Panel() With {
            .Dock = DockStyle.Fill,
            .BackColor = Color.White,
            .Padding = New Padding(8),
            .Margin = New Padding(0)
        }
        header.BorderStyle = BorderStyle.FixedSingle
        Dim titleLabel As New Label() With {
            .Text = titleText,
            .Dock = DockStyle.Top,
            .Height = 28,
            .Font = New Font("Segoe UI", 15.0!, FontStyle.Bold),
            .ForeColor = Color.FromArgb(15, 23, 42),
            .AutoEllipsis = True,
            .TextAlign = FinancialCloseText.TextAlignment()
        }
        Dim descriptionLabel As New Label() With {
            .Text = descriptionText,
            .Dock = DockStyle.Top,
            .Height = 38,
            .ForeColor = Color.FromArgb(71, 85, 105),
            .AutoEllipsis = True,
            .TextAlign = FinancialCloseText.TextAlignment()
        }
        Dim riskLabel As New Label() With {
            .Text = FinancialCloseText.T("Risk: ", "المخاطر: ") & riskText,
            .Dock = DockStyle.Top,
            .Height = 24,
            .ForeColor = Color.FromArgb(185, 28, 28),
            .TextAlign = FinancialCloseText.TextAlignment()
        }
        ' Top-docked controls stack in reverse order of adding, so adding risk, then description,
        ' then title puts the title at the top and the risk line at the bottom.
        header.Controls.Add(riskLabel)
        header.Controls.Add(descriptionLabel)
        header.Controls.Add(titleLabel)
        root.Controls.Add(header, 0, 0)

        Dim content As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 2,
            .RowCount = 1,
            .Margin = New Padding(0, 10, 0, 8),
            .Padding = New Padding(0)
        }
        ' The left column is fixed at 230 pixels for the step list, and the right column fills the
        ' remaining width.
        content.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 230))
        content.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        root.Controls.Add(content, 0, 1)

        ' Owner-drawn with fixed 34-pixel items, so DrawStepListItem alone decides colours,
        ' padding and text direction for each step entry.
        _stepList = New ListBox() With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0, 0, 6, 0),
            .BorderStyle = BorderStyle.FixedSingle,
            .Font = New Font("Segoe UI", 9.75!),
            .IntegralHeight = False,
            .DrawMode = DrawMode.OwnerDrawFixed,
            .ItemHeight = 34,
            .BackColor = Color.White,
            .ForeColor = Color.FromArgb(51, 65, 85)
        }
        AddHandler _stepList.DrawItem, AddressOf DrawStepListItem
        content.Controls.Add(_stepList, 0, 0)

        _contentPanel = New Panel() With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0),
            .BackColor = Color.White,
            .Padding = New Padding(12),
            .BorderStyle = BorderStyle.FixedSingle,
            .AutoScroll = True
        }
        content.Controls.Add(_contentPanel, 1, 0)

        ' With right-to-left flow the first control added sits at the right edge, so adding
        ' Cancel, Execute, Next and Back in that order shows Back, Next, Execute, Cancel from left
        ' to right.
        Dim footer As New FlowLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .FlowDirection = FlowDirection.RightToLeft,
            .WrapContents = False,
            .Margin = New Padding(0),
            .Padding = New Padding(0, 8, 0, 0),
            .AutoScroll = True
        }
        root.Controls.Add(footer, 0, 2)

        _btnCancel = CreateFooterButton(FinancialCloseText.T("Cancel", "إلغاء"))
        _btnExecute = CreateFooterButton(executeText)
        _btnNext = CreateFooterButton(FinancialCloseText.T("Next", "التالي"))
        _btnBack = CreateFooterButton(FinancialCloseText.T("Back", "السابق"))
        ' Cancel closes the dialog with DialogResult.Cancel whatever the current step or Result.
        AddHandler _btnCancel.Click, Sub()
                                         DialogResult = DialogResult.Cancel
                                         Close()
                                     End Sub
        AddHandler _btnBack.Click, AddressOf BackClicked
        AddHandler _btnNext.Click, AddressOf NextClicked
        AddHandler _btnExecute.Click, AddressOf ExecuteClicked
        ' Sets the initial colours; RefreshFooterButtonStyles later replaces them with the grey
        ' palette for any button that is disabled.
        StyleFooterButton(_btnCancel, Color.White, Color.FromArgb(51, 65, 85), Color.FromArgb(203, 213, 225))
        StyleFooterButton(_btnBack, Color.White, Color.FromArgb(51, 65, 85), Color.FromArgb(203, 213, 225))
        StyleFooterButton(_btnNext, Color.FromArgb(37, 99, 235), Color.White, Color.FromArgb(37, 99, 235))
        StyleFooterButton(_btnExecute, Color.FromArgb(22, 101, 52), Color.White, Color.FromArgb(22, 101, 52))
        footer.Controls.Add(_btnCancel)
        footer.Controls.Add(_btnExecute)
        footer.Controls.Add(_btnNext)
        footer.Controls.Add(_btnBack)

        ' Passing False skips an immediate layout pass; layout happens when the form is next shown
        ' or resized.
        ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Each panel is hidden when added, and only ShowStep makes one visible. The list label uses
    ''' the count after adding, so the third step added reads "3. " followed by its title.
    ''' </summary>
    Protected Sub AddStep(title As String, panel As Panel)
        panel.Dock = DockStyle.Fill
        panel.Margin = New Padding(0)
        panel.AutoScroll = True
        panel.Visible = False
        _steps.Add(panel)
        _stepTitles.Add(title)
        _stepList.Items.Add(_steps.Count.ToString() & ". " & title)
        ' Every step panel is fill-docked into the same content panel, so visibility alone decides
        ' which one the user sees.
        _contentPanel.Controls.Add(panel)
    End Sub

    ''' <summary>
    ''' Call after the last AddStep. It shows step 0 and sets the first button states; with no
    ''' steps, ShowStep returns at once and the footer buttons keep their initial enabled state.
    ''' </summary>
    Protected Sub FinalizeWizard()
        ShowStep(0)
    End Sub

    ''' <summary>
    ''' Consulted only by NextClicked before moving forward; Back moves without asking, so a derived
    ''' override can block only forward moves.
    ''' </summary>
    Protected Overridable Function CanLeaveStep(stepIndex As Integer) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Runs after the panel is visible and the list selection is set but before UpdateButtons, so
    ''' any button Enabled state set here is overwritten.
    ''' </summary>
    Protected Overridable Sub OnStepShown(stepIndex As Integer)
    End Sub

    ''' <summary>
    ''' The ResultMessage line is always written, even for a Nothing result. The other lines appear
    ''' only for positive ids or non-blank text. For example, CloseRunId 42, GeneratedTranRef 0, no
    ''' report and details "x" produce the message, the close run line, a blank line, then "x".
    ''' </summary>
    Protected Sub ShowResultText(target As TextBox, result As FinancialCloseResult)
        If target Is Nothing Then
            Return
        End If
        Dim output As New StringBuilder()
        output.AppendLine(FinancialCloseText.ResultMessage(result))
        If result IsNot Nothing Then
            If result.CloseRunId > 0 Then
                output.AppendLine(FinancialCloseText.T("Close Run: ", "رقم العملية: ") & result.CloseRunId.ToString())
            End If
            If result.GeneratedTranRef > 0 Then
                output.AppendLine(FinancialCloseText.T("Generated Tran Ref: ", "رقم القيد: ") & result.GeneratedTranRef.ToString())
            End If
            If Not String.IsNullOrWhiteSpace(result.ReportPath) Then
                output.AppendLine(FinancialCloseText.T("Report: ", "التقرير: ") & result.ReportPath)
            End If
            If Not String.IsNullOrWhiteSpace(result.Details) Then
                output.AppendLine()
                output.AppendLine(result.Details)
            End If
        End If
        target.Text = output.ToString()
    End Sub

    ''' <summary>
    ''' Returns an outer panel holding a two-row table: a 72-pixel info banner and a scrolling
    ''' content panel below it. The outer panel and the content panel reference each other through
    ''' Tag, and StepContent depends on that, so callers must not overwrite the outer panel's Tag.
    ''' </summary>
    Protected Function CreateStepPanel(infoText As String) As Panel
        Dim panel As New Panel() With {
            .BackColor = Color.White,
            .Padding = New Padding(0),
            .Margin = New Padding(0)
        }

        Dim table As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 1,
            .RowCount = 2,
            .Margin = New Padding(0),
            .Padding = New Padding(0)
        }
        table.RowStyles.Add(New RowStyle(SizeType.Absolute, 72))
        table.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        panel.Controls.Add(table)

        Dim infoLabel As New Label() With {
            .Text = infoText,
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0),
            .Padding = New Padding(10, 8, 10, 8),
            .BackColor = Color.FromArgb(239, 246, 255),
            .ForeColor = Color.FromArgb(30, 64, 175),
            .BorderStyle = BorderStyle.FixedSingle,
            .AutoEllipsis = True,
            .TextAlign = FinancialCloseText.TextAlignment()
        }
        table.Controls.Add(infoLabel, 0, 0)

        Dim content As New Panel() With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0),
            .Padding = New Padding(0, 10, 0, 0),
            .AutoScroll = True
        }
        table.Controls.Add(content, 0, 1)

        content.Tag = panel
        panel.Tag = content
        Return panel
    End Function

    ''' <summary>
    ''' Yields Nothing for a panel whose Tag is not a Panel, such as one not built by
    ''' CreateStepPanel, so adding controls through the result then fails with a null reference.
    ''' </summary>
    Protected Function StepContent(panel As Panel) As Panel
        Return TryCast(panel.Tag, Panel)
    End Function

    ''' <summary>
    ''' EnableHeadersVisualStyles is turned off so the custom header colours below actually apply;
    ''' the grid is read-only, has no row headers and allows only single full-row selection.
    ''' </summary>
    Protected Function CreateGrid() As DataGridView
        Dim grid As New DataGridView() With {
            .Dock = DockStyle.Fill,
            .ReadOnly = True,
            .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
            .MultiSelect = False,
            .BackgroundColor = Color.White,
            .BorderStyle = BorderStyle.FixedSingle,
            .Margin = New Padding(0),
            .RowHeadersVisible = False,
            .EnableHeadersVisualStyles = False,
            .ColumnHeadersHeight = 34,
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        }
        grid.RowTemplate.Height = 28
        grid.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(241, 245, 249)
        grid.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(30, 41, 59)
        grid.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 9.0!, FontStyle.Bold)
        grid.DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
        grid.DefaultCellStyle.SelectionForeColor = Color.FromArgb(15, 23, 42)
        grid.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
        Return grid
    End Function

    ''' <summary>
    ''' The fixed-width font and no word wrap keep aligned text from ShowResultText in columns; long
    ''' lines scroll horizontally instead of wrapping.
    ''' </summary>
    Protected Function CreateResultBox() As TextBox
        Return New TextBox() With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0),
            .Multiline = True,
            .ReadOnly = True,
            .ScrollBars = ScrollBars.Both,
            .WordWrap = False,
            .BorderStyle = BorderStyle.FixedSingle,
            .BackColor = Color.White,
            .Font = New Font("Consolas", 10.0!)
        }
    End Function

    Protected Function CreateApprovalCheck(checkText As String) As CheckBox
        Return New CheckBox() With {
            .Text = checkText,
            .Dock = DockStyle.Top,
            .Height = 34,
            .AutoSize = False,
            .AutoEllipsis = True,
            .Margin = New Padding(0),
            .RightToLeft = FinancialCloseText.TextBoxDirection()
        }
    End Function

    ''' <summary>
    ''' AutoSize lets the table grow as AddField appends rows; the label column is fixed at 220
    ''' pixels and the value column takes the rest.
    ''' </summary>
    Protected Function CreateFieldsTable() As TableLayoutPanel
        Dim table As New TableLayoutPanel() With {
            .Dock = DockStyle.Top,
            .ColumnCount = 2,
            .AutoSize = True,
            .Padding = New Padding(4),
            .Margin = New Padding(0)
        }
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 220))
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        Return table
    End Function

    ''' <summary>
    ''' The new row index is the current RowCount read before incrementing. A fresh table starts at
    ''' RowCount 0, so the first call fills row 0 and leaves RowCount at 1. Values go in read-only
    ''' text boxes so users can select and copy them.
    ''' </summary>
    Protected Sub AddField(table As TableLayoutPanel, labelText As String, valueText As String)
        Dim row As Integer = table.RowCount
        table.RowCount += 1
        table.RowStyles.Add(New RowStyle(SizeType.Absolute, 34))
        table.Controls.Add(New Label() With {.Text = labelText, .Dock = DockStyle.Fill, .Margin = New Padding(0, 3, 8, 3), .TextAlign = FinancialCloseText.TextAlignment(), .AutoEllipsis = True, .ForeColor = Color.FromArgb(71, 85, 105)}, 0, row)
        table.Controls.Add(New TextBox() With {.Text = valueText, .Dock = DockStyle.Fill, .Margin = New Padding(0, 3, 0, 3), .ReadOnly = True, .BorderStyle = BorderStyle.FixedSingle, .RightToLeft = FinancialCloseText.TextBoxDirection()}, 1, row)
    End Sub

    ''' <summary>
    ''' Builds a new list on every call, so callers can change it freely; all four entries are for
    ''' the same store and all are marked completed.
    ''' </summary>
    Protected Function DefaultStoreItems() As List(Of StoreChecklistItem)
        Return New List(Of StoreChecklistItem) From {
            New StoreChecklistItem With {.StoreName = "Main Store", .StepName = "Freeze stock movements", .StatusText = "Completed", .OwnerName = "Store Supervisor", .NoteText = "Locked"},
            New StoreChecklistItem With {.StoreName = "Main Store", .StepName = "Enter physical count", .StatusText = "Completed", .OwnerName = "Inventory Team", .NoteText = "Done"},
            New StoreChecklistItem With {.StoreName = "Main Store", .StepName = "Approve variances", .StatusText = "Completed", .OwnerName = "Finance Controller", .NoteText = "Done"},
            New StoreChecklistItem With {.StoreName = "Main Store", .StepName = "Finalize inventory valuation", .StatusText = "Completed", .OwnerName = "Costing Officer", .NoteText = "Done"}
        }
    End Function

    ''' <summary>
    ''' Hidden columns are skipped in both the header and every row, so the fields stay aligned.
    ''' Every field is quoted through QuoteCsv, and Nothing cell values become empty fields via
    ''' Convert.ToString. An existing file is overwritten, and I/O exceptions reach the caller.
    ''' </summary>
    Protected Sub ExportDataGridViewCsv(grid As DataGridView, filePath As String)
        If grid Is Nothing Then
            Return
        End If
        Dim output As New StringBuilder()
        For columnIndex = 0 To grid.Columns.Count - 1
            If Not grid.Columns(columnIndex).Visible Then
                Continue For
            End If
            ' Testing output.Length works for the header only because the header is written first;
            ' each row uses its own builder for the same reason.
            If output.Length > 0 Then
                output.Append(",")
            End If
            output.Append(QuoteCsv(grid.Columns(columnIndex).HeaderText))
        Next
        output.AppendLine()
        ' The placeholder new-entry row is skipped; it can only appear if a caller re-enables
        ' adding rows on the grid.
        For Each row As DataGridViewRow In grid.Rows
            If row.IsNewRow Then
                Continue For
            End If
            Dim line As New StringBuilder()
            For columnIndex = 0 To grid.Columns.Count - 1
                If Not grid.Columns(columnIndex).Visible Then
                    Continue For
                End If
                If line.Length > 0 Then
                    line.Append(",")
                End If
                line.Append(QuoteCsv(Convert.ToString(row.Cells(columnIndex).Value)))
            Next
            output.AppendLine(line.ToString())
        Next
        ' Encoding.UTF8 with WriteAllText writes a byte order mark, which helps spreadsheet
        ' programs detect the encoding of Arabic text.
        System.IO.File.WriteAllText(filePath, output.ToString(), Encoding.UTF8)
    End Sub

    ''' <summary>
    ''' Out-of-range indexes are clamped, not rejected. With three steps, index 5 becomes 2 and
    ''' index -1 becomes 0, so Back on the first step or Next on the last simply shows the current
    ''' step again.
    ''' </summary>
    Private Sub ShowStep(index As Integer)
        If _steps.Count = 0 Then
            Return
        End If
        If index < 0 Then
            index = 0
        End If
        If index > _steps.Count - 1 Then
            index = _steps.Count - 1
        End If
        For Each panel In _steps
            panel.Visible = False
        Next
        _currentStep = index
        _steps(index).Visible = True
        ' BringToFront puts the shown panel at the top of the z-order among its stacked
        ' fill-docked siblings.
        _steps(index).BringToFront()
        ' Changing SelectedIndex repaints the list, so DrawStepListItem highlights the current
        ' step.
        _stepList.SelectedIndex = index
        OnStepShown(index)
        UpdateButtons()
    End Sub

    Private Sub BackClicked(sender As Object, e As EventArgs)
        ShowStep(_currentStep - 1)
    End Sub

    Private Sub NextClicked(sender As Object, e As EventArgs)
        If Not CanLeaveStep(_currentStep) Then
            Return
        End If
        ShowStep(_currentStep + 1)
    End Sub

    ''' <summary>
    ''' After a successful run the button shows the Finish label, so the next click closes the
    ''' dialog with OK instead of running the operation again. The comparison calls T with the same
    ''' arguments used to set the label, so both sides resolve to the same language.
    ''' </summary>
    Private Sub ExecuteClicked(sender As Object, e As EventArgs)
        If Result IsNot Nothing AndAlso Result.Success AndAlso String.Equals(_btnExecute.Text, FinancialCloseText.T("Finish", "إنهاء"), StringComparison.OrdinalIgnoreCase) Then
            DialogResult = DialogResult.OK
            Close()
            Return
        End If
        ExecuteOperation()
        If Result IsNot Nothing AndAlso Result.Success Then
            _btnExecute.Text = FinancialCloseText.T("Finish", "إنهاء")
            ' After success, Back and Next are disabled so the user cannot leave the last step.
            ' Execute stays enabled because it is now the Finish button.
            _btnBack.Enabled = False
            _btnNext.Enabled = False
            RefreshFooterButtonStyles()
            Return
        End If
        ' A failed or missing Result puts the original label back, so the user can retry with the
        ' same button.
        _btnExecute.Text = _executeText
        RefreshFooterButtonStyles()
    End Sub

    ''' <summary>
    ''' Execute is enabled only on the last step; with three steps, index 2 enables Execute and
    ''' disables Next. The label is reset only when there is no successful Result, so Finish
    ''' survives this refresh.
    ''' </summary>
    Private Sub UpdateButtons()
        _btnBack.Enabled = _currentStep > 0
        _btnNext.Enabled = _currentStep < _steps.Count - 1
        _btnExecute.Enabled = _currentStep = _steps.Count - 1
        If Result Is Nothing OrElse Not Result.Success Then
            _btnExecute.Text = _executeText
        End If
        RefreshFooterButtonStyles()
    End Sub

    ''' <summary>
    ''' Width and height are both held at a minimum of 112 by 34, so longer translated labels are
    ''' truncated with an ellipsis instead of growing the button.
    ''' </summary>
    Private Function CreateFooterButton(buttonText As String) As Button
        Return New Button() With {
            .Text = buttonText,
            .Width = 112,
            .Height = 34,
            .MinimumSize = New Size(112, 34),
            .Margin = New Padding(6, 0, 0, 0),
            .AutoEllipsis = True
        }
    End Function

    ''' <summary>
    ''' The list box raises DrawItem with Index -1 when it has no items, so that case is skipped;
    ''' the null check covers a paint before InitializeWizard has built the list.
    ''' </summary>
    Private Sub DrawStepListItem(sender As Object, e As DrawItemEventArgs)
        If e.Index < 0 OrElse _stepList Is Nothing Then
            Return
        End If
        Dim selected As Boolean = (e.State And DrawItemState.Selected) = DrawItemState.Selected
        Dim itemBackColor As Color = If(selected, Color.FromArgb(37, 99, 235), Color.White)
        Dim itemForeColor As Color = If(selected, Color.White, Color.FromArgb(51, 65, 85))
        Using brush As New SolidBrush(itemBackColor)
            e.Graphics.FillRectangle(brush, e.Bounds)
        End Using
        ' The text is inset 10 pixels on each side, while the highlight fill still covers the full
        ' item bounds.
        Dim textBounds = Rectangle.Inflate(e.Bounds, -10, 0)
        Dim flags As TextFormatFlags = TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis
        ' In the Arabic UI, the text is right-aligned and drawn right-to-left so the step number
        ' and title read in the correct order.
        If FinancialCloseText.IsArabicUi() Then
            flags = flags Or TextFormatFlags.Right Or TextFormatFlags.RightToLeft
        Else
            flags = flags Or TextFormatFlags.Left
        End If
        TextRenderer.DrawText(e.Graphics, Convert.ToString(_stepList.Items(e.Index)), _stepList.Font, textBounds, itemForeColor, flags)
        e.DrawFocusRectangle()
    End Sub

    Private Sub StyleFooterButton(button As Button, buttonBackColor As Color, buttonForeColor As Color, borderColor As Color)
        If button Is Nothing Then
            Return
        End If
        button.FlatStyle = FlatStyle.Flat
        button.BackColor = buttonBackColor
        button.ForeColor = buttonForeColor
        button.UseVisualStyleBackColor = False
        button.TextAlign = ContentAlignment.MiddleCenter
        button.FlatAppearance.BorderSize = 1
        button.FlatAppearance.BorderColor = borderColor
    End Sub

    ''' <summary>
    ''' Must run after every Enabled change: these flat buttons keep their custom back colour when
    ''' disabled, so StyleFooterButtonForState swaps in a grey palette to show that they are
    ''' disabled.
    ''' </summary>
    Private Sub RefreshFooterButtonStyles()
        StyleFooterButtonForState(_btnCancel, Color.White, Color.FromArgb(51, 65, 85), Color.FromArgb(203, 213, 225))
        StyleFooterButtonForState(_btnBack, Color.White, Color.FromArgb(51, 65, 85), Color.FromArgb(203, 213, 225))
        StyleFooterButtonForState(_btnNext, Color.FromArgb(37, 99, 235), Color.White, Color.FromArgb(37, 99, 235))
        StyleFooterButtonForState(_btnExecute, Color.FromArgb(22, 101, 52), Color.White, Color.FromArgb(22, 101, 52))
    End Sub

    Private Sub StyleFooterButtonForState(button As Button, enabledBackColor As Color, enabledForeColor As Color, enabledBorderColor As Color)
        If button Is Nothing Then
            Return
        End If
        If button.Enabled Then
            StyleFooterButton(button, enabledBackColor, enabledForeColor, enabledBorderColor)
            Return
        End If
        StyleFooterButton(button, Color.FromArgb(226, 232, 240), Color.FromArgb(100, 116, 139), Color.FromArgb(203, 213, 225))
    End Sub

    ''' <summary>
    ''' LicenseManager.UsageMode reports design time already inside constructors, where the
    ''' DesignMode property is still False.
    ''' </summary>
    Private Function IsDesignerHosted() As Boolean
        Return LicenseManager.UsageMode = LicenseUsageMode.Designtime
    End Function

    ''' <summary>
    ''' Builds sample pages with the same helpers derived forms use at run time, so the designer
    ''' preview matches the real layout; its texts and values are only placeholders for the preview.
    ''' </summary>
    Private Sub BuildDesignerPreview()
        InitializeWizard("Financial Close Wizard", "Designer preview for the shared financial close wizard layout.", "Configured by operation", "Execute")

        Dim scopePanel = CreateStepPanel("Review the selected fiscal period and confirm the close settings.")
        Dim fields = CreateFieldsTable()
        AddField(fields, "Period", "2026-P12")
        AddField(fields, "Closing Date", "2026-12-31")
        AddField(fields, "Current Status", "OPEN")
        StepContent(scopePanel).Controls.Add(fields)
        AddStep("Scope", scopePanel)

        Dim validationPanel = CreateStepPanel("Validation and preview data fill this area at runtime.")
        Dim grid = CreateGrid()
        grid.Columns.Add("CheckName", "Check")
        grid.Columns.Add("StatusText", "Status")
        grid.Columns.Add("MessageText", "Message")
        grid.Rows.Add("Period status", "OK", "Ready for close")
        grid.Rows.Add("Unposted transactions", "OK", "No blocking rows")
        StepContent(validationPanel).Controls.Add(grid)
        AddStep("Validation", validationPanel)

        Dim approvalPanel = CreateStepPanel("Approval controls stay aligned in the same content surface.")
        StepContent(approvalPanel).Controls.Add(CreateApprovalCheck("I reviewed the validation result and approve execution."))
        AddStep("Approval", approvalPanel)

        FinalizeWizard()
    End Sub

    ''' <summary>
    ''' Always wraps the value in quotes and doubles any embedded quote, so a"b becomes "a""b".
    ''' Nothing becomes an empty quoted field, and commas or line breaks stay inside the field.
    ''' </summary>
    Private Function QuoteCsv(value As String) As String
        Return """" & If(value, "").Replace("""", """""") & """"
    End Function
End Class
