' A modal dialog collects a batch reference, quantity, conversion factor and optional expiry and
' production dates for one item. The caller supplies the item, a default quantity and candidate
' batch options. Choosing an option in the combo copies its values into the editable fields
' through ApplyBatchOption, and the first option is applied during construction. Callers read the
' results through read-only properties that re-parse the field text on every access. When the
' dialog closes with a DialogResult of OK, OnFormClosing runs ValidateEntry and cancels the close
' until the batch reference is non-blank and the quantity and factor are positive.
Imports System.Globalization
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Dialogs
    Public Class ModernPosBatchEntryDialog
        Inherits ModernPosDialogBase

        ''' <summary>
        ''' A null-free copy of the caller's options. The combo binds to this same list, so index 0
        ''' here is the combo's first item.
        ''' </summary>
        Private ReadOnly batchOptions As List(Of ModernPosBatchOptionModel)
        Private ReadOnly batchCombo As ComboBox
        Private ReadOnly batchBox As TextBox
        Private ReadOnly quantityBox As TextBox
        Private ReadOnly factorBox As TextBox
        Private ReadOnly expirePicker As DateTimePicker
        Private ReadOnly productionPicker As DateTimePicker
        Private ReadOnly errorLabel As Label

        Public Sub New()
            ' No item and no options: the combo is disabled, and the quantity and factor start as
            ' "1".
            Me.New(Nothing, Decimal.One, Nothing)
        End Sub

        Public Sub New(item As ModernPosItemModel, defaultQuantity As Decimal, options As IEnumerable(Of ModernPosBatchOptionModel))
            MyBase.New("Batch / Expiry")
            MinimumSize = New Size(620, 520)
            Size = New Size(680, 560)

            ' A Nothing sequence is treated as empty, and Nothing entries are dropped. The combo
            ' therefore never binds a null row, and batchOptions(0) below is never Nothing.
            batchOptions = If(options, Enumerable.Empty(Of ModernPosBatchOptionModel)()).Where(Function(value) value IsNot Nothing).ToList()

            Dim layout As New TableLayoutPanel()
            layout.Dock = DockStyle.Fill
            layout.ColumnCount = 2
            ' Eight rows: a header, six label/field rows and the error row. The final percent row
            ' takes up any extra height.
            layout.RowCount = 8
            layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150.0F))
            layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
            layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
            layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 58.0F))
            layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 58.0F))
            layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 58.0F))
            layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 58.0F))
            layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 58.0F))
            layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 40.0F))
            layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
            layout.BackColor = Color.Transparent
            layout.Padding = Padding.Empty
            layout.Margin = Padding.Empty

            Dim itemLabel As New Label()
            itemLabel.Dock = DockStyle.Fill
            itemLabel.Text = If(item Is Nothing, "Batch controlled item", item.DisplayName)
            itemLabel.Font = New Font("Segoe UI", 11.0F, FontStyle.Bold)
            itemLabel.ForeColor = Color.FromArgb(15, 23, 42)
            itemLabel.TextAlign = ContentAlignment.MiddleLeft

            batchCombo = New ComboBox()
            batchCombo.Dock = DockStyle.Fill
            batchCombo.DropDownStyle = ComboBoxStyle.DropDownList
            batchCombo.Font = New Font("Segoe UI", 10.0F, FontStyle.Regular)
            batchCombo.DisplayMember = "DisplayText"
            batchCombo.ValueMember = "BatchRef"
            ' DisplayMember and ValueMember are set before binding, so the combo shows each
            ' option's DisplayText from the start.
            batchCombo.DataSource = batchOptions
            batchCombo.Enabled = batchOptions.Count > 0

            batchBox = CreateTextBox()
            ' "0.###" keeps at most three decimals in the current culture's format; for example
            ' 2.5 becomes "2.5" and 1.23456 becomes "1.235".
            quantityBox = CreateTextBox(defaultQuantity.ToString("0.###"))
            factorBox = CreateTextBox("1")

            expirePicker = CreateDatePicker()
            productionPicker = CreateDatePicker()

            errorLabel = New Label()
            errorLabel.Dock = DockStyle.Fill
            errorLabel.Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)
            errorLabel.ForeColor = Color.FromArgb(185, 28, 28)
            errorLabel.TextAlign = ContentAlignment.MiddleLeft

            layout.Controls.Add(itemLabel, 0, 0)
            layout.SetColumnSpan(itemLabel, 2)
            AddRow(layout, 1, "Suggested batch", batchCombo)
            AddRow(layout, 2, "Batch ref", WrapControl(batchBox))
            AddRow(layout, 3, "Quantity", WrapControl(quantityBox))
            AddRow(layout, 4, "Factor", WrapControl(factorBox))
            AddRow(layout, 5, "Expire date", expirePicker)
            AddRow(layout, 6, "Production date", productionPicker)
            layout.Controls.Add(errorLabel, 0, 7)
            layout.SetColumnSpan(errorLabel, 2)

            BodyPanel.Controls.Add(layout)
            ' The handler is attached only after DataSource is assigned, so the binding's initial
            ' selection does not reach it. The first option is applied explicitly just below.
            AddHandler batchCombo.SelectedIndexChanged, AddressOf BatchComboSelectedIndexChanged

            If batchOptions.Count > 0 Then
                ApplyBatchOption(batchOptions(0))
            End If
        End Sub

        Public ReadOnly Property BatchRef As String
            Get
                ' Trimmed, so a reference made only of spaces counts as blank during validation.
                Return batchBox.Text.Trim()
            End Get
        End Property

        Public ReadOnly Property Quantity As Decimal
            Get
                ' Parsed on each read, so it always reflects the current text. Unreadable text
                ' yields 0.
                Return ParseDecimal(quantityBox.Text, Decimal.Zero)
            End Get
        End Property

        Public ReadOnly Property Factor As Decimal
            Get
                Return ParseDecimal(factorBox.Text, Decimal.Zero)
            End Get
        End Property

        Public ReadOnly Property ExpireDate As Date?
            Get
                ' An unchecked picker means no date. When checked, the time of day is dropped.
                Return If(expirePicker.Checked, CType(expirePicker.Value.Date, Date?), Nothing)
            End Get
        End Property

        Public ReadOnly Property ProductionDate As Date?
            Get
                Return If(productionPicker.Checked, CType(productionPicker.Value.Date, Date?), Nothing)
            End Get
        End Property

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            ' Only OK closes are validated; any other DialogResult closes without checks. Setting
            ' e.Cancel keeps the dialog open, and the base handler is skipped for that attempt.
            If DialogResult = DialogResult.OK AndAlso Not ValidateEntry() Then
                e.Cancel = True
                Return
            End If

            MyBase.OnFormClosing(e)
        End Sub

        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            ' Focusing and selecting the batch box lets typing replace the suggested reference
            ' straight away.
            batchBox.Focus()
            batchBox.SelectAll()
        End Sub

        Private Sub BatchComboSelectedIndexChanged(sender As Object, e As EventArgs)
            ' TryCast gives Nothing when nothing is selected, and ApplyBatchOption ignores that.
            ApplyBatchOption(TryCast(batchCombo.SelectedItem, ModernPosBatchOptionModel))
        End Sub

        Private Sub ApplyBatchOption(optionItem As ModernPosBatchOptionModel)
            If optionItem Is Nothing Then Return
            batchBox.Text = optionItem.BatchRef
            ' Stock on hand replaces the quantity only when it is positive. Otherwise the current
            ' text, such as the default quantity, stays.
            If optionItem.QuantityOnHand > Decimal.Zero Then
                quantityBox.Text = optionItem.QuantityOnHand.ToString("0.###")
            End If
            ' A factor of zero or less is shown as 1. For example, Factor 0 gives "1" and Factor
            ' 12 gives "12".
            factorBox.Text = If(optionItem.Factor > Decimal.Zero, optionItem.Factor, Decimal.One).ToString("0.###")
            ' A picker changes only when the option carries that date. Otherwise it keeps whatever
            ' value and checked state it already had.
            If optionItem.ExpireDate.HasValue Then
                expirePicker.Value = optionItem.ExpireDate.Value
                expirePicker.Checked = True
            End If
            If optionItem.ProductionDate.HasValue Then
                productionPicker.Value = optionItem.ProductionDate.Value
                productionPicker.Checked = True
            End If
        End Sub

        Private Function ValidateEntry() As Boolean
            ' Clears any message left by an earlier failed attempt.
            errorLabel.Text = ""

            ' Checks run in order and stop at the first failure, which shows one message and
            ' focuses the offending field.
            If String.IsNullOrWhiteSpace(BatchRef) Then
                errorLabel.Text = "Batch reference is required."
                batchBox.Focus()
                Return False
            End If

            If Quantity <= Decimal.Zero Then
                errorLabel.Text = "Quantity must be greater than zero."
                quantityBox.Focus()
                Return False
            End If

            If Factor <= Decimal.Zero Then
                errorLabel.Text = "Factor must be greater than zero."
                factorBox.Focus()
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Puts the caption label in column 0 and the control in column 1 of the given row. The
        ''' control's Dock and Margin are overwritten so every row lines up.
        ''' </summary>
        Private Shared Sub AddRow(layout As TableLayoutPanel, row As Integer, caption As String, control As Control)
            Dim label As New Label()
            label.Dock = DockStyle.Fill
            label.Text = caption
            label.Font = New Font("Segoe UI", 9.5F, FontStyle.Bold)
            label.ForeColor = Color.FromArgb(51, 65, 85)
            label.TextAlign = ContentAlignment.MiddleLeft
            label.Margin = New Padding(0, 0, 12, 8)

            control.Dock = DockStyle.Fill
            control.Margin = New Padding(0, 0, 0, 8)

            layout.Controls.Add(label, 0, row)
            layout.Controls.Add(control, 1, row)
        End Sub

        ''' <summary>
        ''' The box is borderless, so the shell added by WrapControl provides the visible frame. A
        ''' Nothing text becomes an empty string.
        ''' </summary>
        Private Shared Function CreateTextBox(Optional text As String = "") As TextBox
            Dim input As New TextBox()
            input.Text = If(text, "")
            input.BorderStyle = BorderStyle.None
            input.Font = New Font("Segoe UI", 14.0F, FontStyle.Bold)
            input.ForeColor = Color.FromArgb(15, 23, 42)
            input.BackColor = Color.FromArgb(248, 250, 252)
            input.Dock = DockStyle.Fill
            input.Margin = New Padding(0, 8, 0, 0)
            Return input
        End Function

        ''' <summary>
        ''' Returns the shell panel that now holds the control, and the caller adds that shell to
        ''' the layout. Only the text boxes are wrapped; the combo and the pickers go in directly.
        ''' </summary>
        Private Shared Function WrapControl(inner As Control) As Control
            Dim shell As ModernRoundedPanel = CreateFieldShell()
            shell.Controls.Add(inner)
            Return shell
        End Function

        Private Shared Function CreateDatePicker() As DateTimePicker
            Dim picker As New DateTimePicker()
            picker.Dock = DockStyle.Fill
            picker.Font = New Font("Segoe UI", 10.0F, FontStyle.Regular)
            picker.Format = DateTimePickerFormat.Custom
            picker.CustomFormat = "yyyy-MM-dd"
            ' The check box lets a date stay empty. Starting unchecked means both dates are absent
            ' until the user or an applied option sets them.
            picker.ShowCheckBox = True
            picker.Checked = False
            Return picker
        End Function

        ''' <summary>
        ''' Tries the current culture first and the invariant culture only if that fails, then falls
        ''' back to defaultValue. An unreadable quantity or factor therefore becomes 0 and fails
        ''' validation.
        ''' </summary>
        Private Shared Function ParseDecimal(text As String, defaultValue As Decimal) As Decimal
            Dim parsed As Decimal
            ' NumberStyles.Any also accepts currency symbols, group separators, parentheses and
            ' exponents. For example, "(3)" parses as -3, which then fails the greater-than-zero
            ' check.
            If Decimal.TryParse(If(text, ""), NumberStyles.Any, CultureInfo.CurrentCulture, parsed) Then
                Return parsed
            End If
            If Decimal.TryParse(If(text, ""), NumberStyles.Any, CultureInfo.InvariantCulture, parsed) Then
                Return parsed
            End If
            Return defaultValue
        End Function
    End Class
End Namespace
