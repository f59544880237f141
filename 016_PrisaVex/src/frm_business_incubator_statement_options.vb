''' <summary>
''' Builds, in code, a fixed-size modal dialog for choosing an optional from date, an optional to
''' date and a statement layout of A4 or Thermal. The constructor seeds two checkbox date pickers
''' and two radio buttons from the caller's values, and nothing is read back until OK is pressed.
''' Ok_Click copies the checked dates and the chosen layout into private fields, rejects a from date
''' later than the to date, and only then sets DialogResult to OK. Callers should read the Selected
''' properties after ShowDialog returns OK; before that the dates are Nothing and the layout is the
''' enum's zero value.
''' </summary>
Public Class frm_business_incubator_statement_options

    Private _selectedFromDate As Date?
    Private _selectedToDate As Date?
    Private _selectedLayout As BusinessIncubatorStatementLayout

    Public Sub New(caption As String, fromChecked As Boolean, fromValue As Date, toChecked As Boolean, toValue As Date, defaultLayout As BusinessIncubatorStatementLayout)
        Text = caption
        StartPosition = FormStartPosition.CenterScreen
        FormBorderStyle = FormBorderStyle.FixedDialog
        ShowIcon = False
        ShowInTaskbar = False
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(430, 245)
        MinimumSize = New Size(430, 245)
        Font = New Font("Segoe UI", 9.0F, FontStyle.Regular, GraphicsUnit.Point)
        KeyPreview = True

        ' Rows hold the title, the date pickers, the layout group and the buttons, in that order,
        ' and the last row takes whatever height is left.
        Dim root As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 4, .Padding = New Padding(14), .BackColor = Color.White}
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 74.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 62.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

        Dim title As New Label() With {.Text = caption, .Dock = DockStyle.Fill, .Font = New Font(Me.Font, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleLeft, .AutoEllipsis = True, .AccessibleName = caption}
        Dim datesPanel As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 2, .Margin = New Padding(0, 0, 0, 6)}
        datesPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95.0F))
        datesPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        datesPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0F))
        datesPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0F))

        Dim fromLabel As Label = BuildLabel("From Date")
        Dim toLabel As Label = BuildLabel("To Date")
        ' An unchecked picker means that bound is left open, so the caller's checked flags decide
        ' whether each date starts out active.
        _dtpFrom = BuildDatePicker(fromValue, fromChecked)
        _dtpFrom.AccessibleName = "From Date"
        _dtpTo = BuildDatePicker(toValue, toChecked)
        _dtpTo.AccessibleName = "To Date"

        datesPanel.Controls.Add(fromLabel, 0, 0)
        datesPanel.Controls.Add(_dtpFrom, 1, 0)
        datesPanel.Controls.Add(toLabel, 0, 1)
        datesPanel.Controls.Add(_dtpTo, 1, 1)

        Dim layoutGroup As New GroupBox() With {.Text = "Report Layout", .Dock = DockStyle.Fill, .Padding = New Padding(10, 6, 10, 8)}
        Dim layoutPanel As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.LeftToRight, .WrapContents = False}
        _rdA4 = New RadioButton() With {.Text = "A4", .AutoSize = True, .Margin = New Padding(0, 10, 28, 0), .AccessibleName = "A4 layout"}
        _rdThermal = New RadioButton() With {.Text = "Thermal", .AutoSize = True, .Margin = New Padding(0, 10, 0, 0), .AccessibleName = "Thermal layout"}
        ' Any layout other than A4 selects Thermal, so exactly one radio button starts checked.
        If defaultLayout = BusinessIncubatorStatementLayout.A4 Then _rdA4.Checked = True Else _rdThermal.Checked = True
        layoutPanel.Controls.Add(_rdA4)
        layoutPanel.Controls.Add(_rdThermal)
        layoutGroup.Controls.Add(layoutPanel)

        Dim buttonsPanel As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.RightToLeft, .WrapContents = False, .Padding = New Padding(0, 10, 0, 0)}
        Dim okButton As New Button() With {.Text = "OK", .Size = New Size(96, 32), .UseVisualStyleBackColor = True, .AccessibleName = "OK"}
        ' Cancel closes the dialog through its DialogResult without running Ok_Click, so the
        ' Selected properties keep whatever values they held before.
        Dim cancelButton As New Button() With {.Text = "Cancel", .Size = New Size(96, 32), .UseVisualStyleBackColor = True, .DialogResult = DialogResult.Cancel, .AccessibleName = "Cancel"}
        ' OK has no DialogResult of its own, so the dialog stays open when Ok_Click rejects the
        ' dates.
        AddHandler okButton.Click, AddressOf Ok_Click
        buttonsPanel.Controls.Add(okButton)
        buttonsPanel.Controls.Add(cancelButton)

        root.Controls.Add(title, 0, 0)
        root.Controls.Add(datesPanel, 0, 1)
        root.Controls.Add(layoutGroup, 0, 2)
        root.Controls.Add(buttonsPanel, 0, 3)
        Controls.Add(root)
        ' Enter runs Ok_Click and Esc acts as Cancel.
        AcceptButton = okButton
        CancelButton = cancelButton
    End Sub

    Public ReadOnly Property SelectedFromDate As Date?
        Get
            Return _selectedFromDate
        End Get
    End Property

    Public ReadOnly Property SelectedToDate As Date?
        Get
            Return _selectedToDate
        End Get
    End Property

    Public ReadOnly Property SelectedReportLayout As BusinessIncubatorStatementLayout
        Get
            Return _selectedLayout
        End Get
    End Property

    Private Shared Function BuildLabel(text As String) As Label
        Return New Label() With {.Text = text, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft, .AutoEllipsis = True}
    End Function

    Private Shared Function BuildDatePicker(value As Date, checked As Boolean) As DateTimePicker
        Dim picker As New DateTimePicker() With {.Dock = DockStyle.Fill, .Format = DateTimePickerFormat.Short, .ShowCheckBox = True, .Margin = New Padding(0, 3, 0, 3)}
        ' The time part is dropped so each picker starts at midnight of the given day.
        picker.Value = value.Date
        picker.Checked = checked
        Return picker
    End Function

    Private Sub Ok_Click(sender As Object, e As EventArgs)
        ' Both dates are reset first so that an unchecked picker yields Nothing, even when the
        ' dialog is shown again.
        _selectedFromDate = Nothing
        _selectedToDate = Nothing

        If _dtpFrom.Checked Then _selectedFromDate = _dtpFrom.Value.Date
        If _dtpTo.Checked Then _selectedToDate = _dtpTo.Value.Date
        ' The check runs only when both bounds are set, and equal dates pass. For example, From 10
        ' March and To 1 March shows the message, moves focus to From and returns with the dialog
        ' still open.
        If _selectedFromDate.HasValue AndAlso _selectedToDate.HasValue AndAlso _selectedFromDate.Value > _selectedToDate.Value Then
            Code.MsgBox("From Date cannot be after To Date.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            _dtpFrom.Focus()
            Return
        End If

        ' The layout is stored only after the dates pass, so a rejected attempt leaves the earlier
        ' layout in place.
        _selectedLayout = If(_rdA4.Checked, BusinessIncubatorStatementLayout.A4, BusinessIncubatorStatementLayout.Thermal)
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
