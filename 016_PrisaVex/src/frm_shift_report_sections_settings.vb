' Modal dialog that edits which shift-end report sections print and the thermal paper width,
' saving the choice as a JSON string. The constructor builds every control and wires its events,
' then loads the caller's current value into them. Any checkbox, radio or width change rebuilds an
' options object from the controls and refreshes the summary line. Save checks that at least one
' section is ticked, then fills SettingsJson and SettingsSummary and closes with OK. Callers read
' those two properties after the dialog returns.
Imports System
Imports System.Drawing
Imports System.Windows.Forms

Public Class frm_shift_report_sections_settings
    Inherits Form

    Private ReadOnly chkCash As New CheckBox()
    Private ReadOnly chkSales As New CheckBox()
    Private ReadOnly chkPayments As New CheckBox()
    Private ReadOnly chkOrder As New CheckBox()
    Private ReadOnly chkGift As New CheckBox()
    Private ReadOnly chkGroups As New CheckBox()
    Private ReadOnly chkItems As New CheckBox()
    Private ReadOnly rb80mm As New RadioButton()
    Private ReadOnly rb72mm As New RadioButton()
    Private ReadOnly rbCustom As New RadioButton()
    Private ReadOnly nudCustomWidth As New NumericUpDown()
    Private ReadOnly lblSummary As New Label()
    Private ReadOnly btnSave As New Button()
    Private ReadOnly btnCancel As New Button()
    Private ReadOnly btnSelectAll As New Button()
    Private ReadOnly btnClear As New Button()

    ''' <summary>
    ''' Set only by a successful Save, so it keeps its prior value when the dialog is cancelled.
    ''' </summary>
    Public Property SettingsJson As String
    ''' <summary>
    ''' Rewritten on every edit by UpdateSummary, so unlike SettingsJson it can hold unsaved text
    ''' after Cancel.
    ''' </summary>
    Public Property SettingsSummary As String

    Public Sub New(currentValue As String)
        ' Must run first: the width range and the change handlers have to exist before loading
        ' sets values, or the 58–120 bounds would not apply to the loaded width.
        InitializeUi()
        LoadCurrentSettings(currentValue)
    End Sub

    Private Sub InitializeUi()
        Text = "Shift End Report Settings"
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        MinimumSize = New Size(720, 520)
        Size = New Size(820, 580)
        Font = New Font("Tahoma", 9.0F)
        BackColor = Color.FromArgb(243, 246, 250)

        Dim root As New TableLayoutPanel()
        root.ColumnCount = 1
        root.RowCount = 4
        root.Dock = DockStyle.Fill
        root.Padding = New Padding(16)
        root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 74.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 48.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 48.0F))

        Dim header As New Panel()
        header.Dock = DockStyle.Fill
        header.BackColor = Color.FromArgb(23, 50, 74)
        header.Padding = New Padding(18, 10, 18, 8)
        Dim title As New Label()
        title.Text = "Shift End Report Settings"
        title.Dock = DockStyle.Top
        title.Height = 30
        title.Font = New Font("Tahoma", 14.0F, FontStyle.Bold)
        title.ForeColor = Color.White
        Dim subtitle As New Label()
        subtitle.Text = "Choose visible sections and thermal receipt width. The value is saved as JSON."
        subtitle.Dock = DockStyle.Fill
        subtitle.ForeColor = Color.FromArgb(216, 231, 244)
        ' The Fill subtitle is added before the Top title because WinForms docks the last-added
        ' control first; in the other order the subtitle would cover the title.
        header.Controls.Add(subtitle)
        header.Controls.Add(title)
        root.Controls.Add(header, 0, 0)

        Dim body As New TableLayoutPanel()
        body.ColumnCount = 2
        body.RowCount = 1
        body.Dock = DockStyle.Fill
        body.Margin = New Padding(0, 14, 0, 8)
        body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 63.0F))
        body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 37.0F))
        body.Controls.Add(BuildSectionsPanel(), 0, 0)
        body.Controls.Add(BuildPaperPanel(), 1, 0)
        root.Controls.Add(body, 0, 1)

        lblSummary.Dock = DockStyle.Fill
        lblSummary.TextAlign = ContentAlignment.MiddleLeft
        lblSummary.BackColor = Color.White
        lblSummary.ForeColor = Color.FromArgb(65, 81, 102)
        lblSummary.BorderStyle = BorderStyle.FixedSingle
        lblSummary.Padding = New Padding(12, 0, 12, 0)
        root.Controls.Add(lblSummary, 0, 2)

        Dim footer As New FlowLayoutPanel()
        footer.Dock = DockStyle.Fill
        ' Right-to-left flow puts the first-added Save button at the far right, with Cancel to its
        ' left.
        footer.FlowDirection = FlowDirection.RightToLeft
        footer.WrapContents = False
        footer.Padding = New Padding(0, 6, 0, 0)

        ConfigureActionButton(btnSave, "Save", True)
        ConfigureActionButton(btnCancel, "Cancel", False)
        ' Lets Cancel close the dialog with a Cancel result without a click handler, while Save
        ' goes through btnSave_Click for validation.
        btnCancel.DialogResult = DialogResult.Cancel
        AddHandler btnSave.Click, AddressOf btnSave_Click
        footer.Controls.Add(btnSave)
        footer.Controls.Add(btnCancel)
        root.Controls.Add(footer, 0, 3)

        ' Enter triggers btnSave, so the keyboard path gets the same empty-selection check as a
        ' mouse click.
        AcceptButton = btnSave
        CancelButton = btnCancel
        Controls.Add(root)
    End Sub

    Private Function BuildSectionsPanel() As Control
        Dim group As New GroupBox()
        group.Text = "Display Sections"
        group.Dock = DockStyle.Fill
        group.Padding = New Padding(12)
        group.Font = New Font("Tahoma", 9.0F, FontStyle.Bold)

        Dim sectionsLayout As New TableLayoutPanel()
        sectionsLayout.ColumnCount = 2
        ' Four fixed 42px rows hold the seven checkboxes two per row, and the last percent row
        ' takes the remaining height for the bulk buttons.
        sectionsLayout.RowCount = 5
        sectionsLayout.Dock = DockStyle.Fill
        sectionsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0F))
        sectionsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0F))
        sectionsLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
        sectionsLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
        sectionsLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
        sectionsLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
        sectionsLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

        ConfigureSectionCheckBox(chkCash, "Cash In / Out")
        ConfigureSectionCheckBox(chkSales, "Sales Summary")
        ConfigureSectionCheckBox(chkPayments, "Payment Details")
        ConfigureSectionCheckBox(chkOrder, "Order Mode Totals")
        ConfigureSectionCheckBox(chkGift, "Gift Cards")
        ConfigureSectionCheckBox(chkGroups, "Category Wise Totals")
        ConfigureSectionCheckBox(chkItems, "Item Wise Totals")
        sectionsLayout.Controls.Add(chkCash, 0, 0)
        sectionsLayout.Controls.Add(chkSales, 1, 0)
        sectionsLayout.Controls.Add(chkPayments, 0, 1)
        sectionsLayout.Controls.Add(chkOrder, 1, 1)
        sectionsLayout.Controls.Add(chkGift, 0, 2)
        sectionsLayout.Controls.Add(chkGroups, 1, 2)
        sectionsLayout.Controls.Add(chkItems, 0, 3)
        ' Item Wise Totals is the seventh box and sits alone in row 3, so it spans both columns.
        sectionsLayout.SetColumnSpan(chkItems, 2)

        Dim bulkActions As New FlowLayoutPanel()
        bulkActions.Dock = DockStyle.Top
        bulkActions.FlowDirection = FlowDirection.LeftToRight
        bulkActions.WrapContents = False
        bulkActions.Padding = New Padding(0, 6, 0, 0)
        ConfigureActionButton(btnSelectAll, "Select All", False)
        ConfigureActionButton(btnClear, "Clear", False)
        AddHandler btnSelectAll.Click, AddressOf btnSelectAll_Click
        AddHandler btnClear.Click, AddressOf btnClear_Click
        bulkActions.Controls.Add(btnSelectAll)
        bulkActions.Controls.Add(btnClear)
        sectionsLayout.Controls.Add(bulkActions, 0, 4)
        sectionsLayout.SetColumnSpan(bulkActions, 2)

        group.Controls.Add(sectionsLayout)
        Return group
    End Function

    Private Function BuildPaperPanel() As Control
        Dim group As New GroupBox()
        group.Text = "Paper Width"
        group.Dock = DockStyle.Fill
        group.Padding = New Padding(12)
        group.Font = New Font("Tahoma", 9.0F, FontStyle.Bold)

        Dim paperLayout As New TableLayoutPanel()
        paperLayout.ColumnCount = 2
        paperLayout.RowCount = 6
        paperLayout.Dock = DockStyle.Fill
        paperLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 60.0F))
        paperLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 40.0F))
        paperLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
        paperLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
        paperLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
        paperLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
        paperLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 58.0F))
        paperLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

        ConfigureRadio(rb80mm, "80 mm roll")
        ConfigureRadio(rb72mm, "72 mm roll")
        ConfigureRadio(rbCustom, "Custom width")
        ' NumericUpDown throws when Value is set outside Minimum..Maximum, so any width loaded
        ' into it must lie in 58–120.
        nudCustomWidth.Minimum = 58D
        nudCustomWidth.Maximum = 120D
        nudCustomWidth.DecimalPlaces = 0
        nudCustomWidth.Increment = 1D
        nudCustomWidth.Dock = DockStyle.Left
        nudCustomWidth.Width = 92
        ' Starts disabled; PaperOptionChanged enables it only while Custom width is selected.
        nudCustomWidth.Enabled = False
        nudCustomWidth.Font = New Font("Tahoma", 10.0F, FontStyle.Bold)
        AddHandler rb80mm.CheckedChanged, AddressOf PaperOptionChanged
        AddHandler rb72mm.CheckedChanged, AddressOf PaperOptionChanged
        ' All three radios share the paperLayout parent, so WinForms keeps them mutually
        ' exclusive; switching fires CheckedChanged on both the old and new radio.
        AddHandler rbCustom.CheckedChanged, AddressOf PaperOptionChanged
        AddHandler nudCustomWidth.ValueChanged, AddressOf AnySettingChanged

        paperLayout.Controls.Add(rb80mm, 0, 0)
        paperLayout.SetColumnSpan(rb80mm, 2)
        paperLayout.Controls.Add(rb72mm, 0, 1)
        paperLayout.SetColumnSpan(rb72mm, 2)
        paperLayout.Controls.Add(rbCustom, 0, 2)
        paperLayout.SetColumnSpan(rbCustom, 2)
        paperLayout.Controls.Add(nudCustomWidth, 0, 3)
        paperLayout.Controls.Add(BuildMmLabel(), 1, 3)

        Dim hint As New Label()
        hint.Dock = DockStyle.Fill
        ' The 3mm in this text must match the ThermalMarginMm constant in
        ' BuildOptionsFromControls.
        hint.Text = "Allowed range: 58mm to 120mm. Margins stay at 3mm."
        hint.ForeColor = Color.FromArgb(99, 116, 135)
        hint.Font = New Font("Tahoma", 8.5F)
        hint.Padding = New Padding(0, 8, 0, 0)
        paperLayout.Controls.Add(hint, 0, 4)
        paperLayout.SetColumnSpan(hint, 2)

        group.Controls.Add(paperLayout)
        Return group
    End Function

    Private Function BuildMmLabel() As Control
        Dim mmLabel As New Label()
        mmLabel.Text = "mm"
        mmLabel.Dock = DockStyle.Fill
        mmLabel.TextAlign = ContentAlignment.MiddleLeft
        mmLabel.Font = New Font("Tahoma", 9.0F, FontStyle.Bold)
        mmLabel.ForeColor = Color.FromArgb(65, 81, 102)
        Return mmLabel
    End Function

    Private Sub ConfigureSectionCheckBox(sectionCheckBox As CheckBox, caption As String)
        sectionCheckBox.Text = caption
        sectionCheckBox.Dock = DockStyle.Fill
        sectionCheckBox.Font = New Font("Tahoma", 9.0F, FontStyle.Regular)
        sectionCheckBox.ForeColor = Color.FromArgb(34, 56, 77)
        sectionCheckBox.Padding = New Padding(8, 0, 0, 0)
        sectionCheckBox.AutoSize = False
        ' Every section box routes to AnySettingChanged, so each tick or untick recomputes the
        ' summary.
        AddHandler sectionCheckBox.CheckedChanged, AddressOf AnySettingChanged
    End Sub

    Private Sub ConfigureRadio(radio As RadioButton, caption As String)
        radio.Text = caption
        radio.Dock = DockStyle.Fill
        radio.Font = New Font("Tahoma", 9.0F, FontStyle.Regular)
        radio.ForeColor = Color.FromArgb(34, 56, 77)
        radio.Padding = New Padding(8, 0, 0, 0)
        radio.AutoSize = False
    End Sub

    Private Sub ConfigureActionButton(actionButton As Button, caption As String, primary As Boolean)
        actionButton.Text = caption
        actionButton.MinimumSize = New Size(104, 32)
        actionButton.Margin = New Padding(6, 2, 0, 2)
        actionButton.FlatStyle = FlatStyle.Flat
        actionButton.Font = New Font("Tahoma", 8.5F, FontStyle.Bold)
        If primary Then
            actionButton.BackColor = Color.FromArgb(22, 119, 201)
            actionButton.ForeColor = Color.White
            actionButton.FlatAppearance.BorderColor = Color.FromArgb(22, 119, 201)
        Else
            actionButton.BackColor = Color.White
            actionButton.ForeColor = Color.FromArgb(35, 56, 77)
            actionButton.FlatAppearance.BorderColor = Color.FromArgb(183, 195, 210)
        End If
    End Sub

    ''' <summary>
    ''' Setting Checked and Value here fires the handlers attached in InitializeUi, so the summary
    ''' updates several times from half-loaded controls; the final call covers the case where
    ''' nothing changed from the defaults and no event fired.
    ''' </summary>
    Private Sub LoadCurrentSettings(currentValue As String)
        Dim options = PrintShift.CreateShiftReportSectionOptions(currentValue)
        chkCash.Checked = options.IncludeCash
        chkSales.Checked = options.IncludeSales
        chkPayments.Checked = options.IncludePayments
        chkOrder.Checked = options.IncludeOrderMode
        chkGift.Checked = options.IncludeGift
        chkGroups.Checked = options.IncludeGroups
        chkItems.Checked = options.IncludeItems

        ' The width passes through NormalizeThermalWidthMm before reaching nudCustomWidth, whose
        ' Value must lie in 58–120.
        Dim thermalWidth = PrintShift.NormalizeThermalWidthMm(options.ThermalWidthMm)
        ' The spinner takes the width even when a preset radio is chosen, so switching to Custom
        ' starts from the loaded width.
        nudCustomWidth.Value = thermalWidth
        ' Exactly 72 or 80 selects that preset; any other width, for example 95, selects Custom
        ' with the spinner showing 95.
        If thermalWidth = 72D Then
            rb72mm.Checked = True
        ElseIf thermalWidth = 80D Then
            rb80mm.Checked = True
        Else
            rbCustom.Checked = True
        End If
        UpdateSummary()
    End Sub

    ''' <summary>
    ''' Reads the current state of every control into a fresh options object; used both for the live
    ''' summary and for saving.
    ''' </summary>
    Private Function BuildOptionsFromControls() As PrintShift.ShiftReportSectionOptions
        Dim selectedWidth As Decimal
        If rb72mm.Checked Then
            selectedWidth = 72D
        ElseIf rbCustom.Checked Then
            selectedWidth = nudCustomWidth.Value
        Else
            selectedWidth = 80D
        End If

        Return New PrintShift.ShiftReportSectionOptions() With {
            .IncludeCash = chkCash.Checked,
            .IncludeSales = chkSales.Checked,
            .IncludePayments = chkPayments.Checked,
            .IncludeOrderMode = chkOrder.Checked,
            .IncludeGift = chkGift.Checked,
            .IncludeGroups = chkGroups.Checked,
            .IncludeItems = chkItems.Checked,
            .PaperSize = "Thermal",
            .ThermalWidthMm = PrintShift.NormalizeThermalWidthMm(selectedWidth),
            .ThermalMarginMm = 3D
        }
    End Function

    Private Sub PaperOptionChanged(sender As Object, e As EventArgs)
        ' Runs for both the unchecked and the newly checked radio, and reading rbCustom.Checked
        ' gives the right state either way.
        nudCustomWidth.Enabled = rbCustom.Checked
        AnySettingChanged(sender, e)
    End Sub

    Private Sub AnySettingChanged(sender As Object, e As EventArgs)
        UpdateSummary()
    End Sub

    Private Sub UpdateSummary()
        Dim options = BuildOptionsFromControls()
        ' With no section ticked, a warning replaces the summary instead of serializing an empty
        ' selection.
        If options.HasAnySelection Then
            ' The summary is produced from the serialized JSON, so the label shows the same text
            ' Save would store.
            SettingsSummary = PrintShift.FormatShiftReportSettingsSummary(PrintShift.SerializeShiftReportSettings(options))
        Else
            SettingsSummary = "Select at least one report section."
        End If
        lblSummary.Text = SettingsSummary
    End Sub

    ''' <summary>
    ''' Each box whose state changes fires CheckedChanged, so the summary can be recomputed up to
    ''' seven times; boxes already ticked raise no event.
    ''' </summary>
    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs)
        chkCash.Checked = True
        chkSales.Checked = True
        chkPayments.Checked = True
        chkOrder.Checked = True
        chkGift.Checked = True
        chkGroups.Checked = True
        chkItems.Checked = True
    End Sub

    ''' <summary>
    ''' Clearing everything leaves the summary showing the select-at-least-one message, and Save
    ''' will refuse until a box is ticked.
    ''' </summary>
    Private Sub btnClear_Click(sender As Object, e As EventArgs)
        chkCash.Checked = False
        chkSales.Checked = False
        chkPayments.Checked = False
        chkOrder.Checked = False
        chkGift.Checked = False
        chkGroups.Checked = False
        chkItems.Checked = False
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs)
        Dim options = BuildOptionsFromControls()
        ' Blocks Save with a message and leaves the dialog open, so neither SettingsJson nor the
        ' result changes.
        If Not options.HasAnySelection Then
            Code.MsgBox("Select at least one report section.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If

        SettingsJson = PrintShift.SerializeShiftReportSettings(options)
        ' The summary is rebuilt from the saved JSON so it matches exactly what the caller stores.
        SettingsSummary = PrintShift.FormatShiftReportSettingsSummary(SettingsJson)
        ' On a modal dialog, setting DialogResult already ends ShowDialog with OK.
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
