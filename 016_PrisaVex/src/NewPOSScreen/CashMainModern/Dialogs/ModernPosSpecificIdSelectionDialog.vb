' Lets the cashier pick one or more serial numbers for an item, together with a unit price, a
' discount and, for manual serials, a warranty length, and returns them through public properties
' once the dialog closes. The constructor builds the layout, fills the left grid from a fixed list
' of serial options and wires keyboard, mouse and button events. Typing in the serial box
' refilters the available grid; Enter, double-click or the Add button move the current option, or
' the typed text when manual entry is allowed, into the selected grid. Each grid row keeps its
' model in Tag, so the selected grid is the only store of the result. The OK button runs
' validation and keeps the dialog open while any rule fails, writing the reason to the status
' label.
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls
Imports PrisaVex.NewPOSScreen.CashMainModern.Layouts
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Dialogs
    Public Class ModernPosSpecificIdSelectionDialog
        Inherits ModernPosDialogBase

        ''' <summary>
        ''' Snapshot of the caller's options with null entries dropped; it is only filtered for
        ''' display and never changed, so serials moved to the selected grid still show as
        ''' available.
        ''' </summary>
        Private ReadOnly serialOptions As List(Of ModernPosSerialOptionModel)
        ''' <summary>
        ''' When False, a serial that is not in the available grid cannot be added.
        ''' </summary>
        Private ReadOnly allowManualSerial As Boolean
        ''' <summary>
        ''' When False, AddCurrentSerial rejects any serial whose warranty is zero or less,
        ''' including ones that come from an option.
        ''' </summary>
        Private ReadOnly allowNoWarranty As Boolean
        Private ReadOnly searchBox As TextBox
        Private ReadOnly unitPriceBox As TextBox
        Private ReadOnly discountBox As TextBox
        Private ReadOnly warrantyBox As NumericUpDown
        Private ReadOnly availableGrid As DataGridView
        Private ReadOnly selectedGrid As DataGridView
        ''' <summary>
        ''' Sole feedback channel: every rejected action writes its reason here instead of showing a
        ''' message box.
        ''' </summary>
        Private ReadOnly statusLabel As Label

        Public Sub New()
            ' Defaults: no item, price 0, no options, manual entry off and empty warranty allowed,
            ' so with this constructor nothing can be added at all.
            Me.New(Nothing, 0D, Nothing, False, True)
        End Sub

        Public Sub New(ByVal item As ModernPosItemModel, ByVal defaultUnitPrice As Decimal, ByVal options As IEnumerable(Of ModernPosSerialOptionModel), ByVal allowManual As Boolean, ByVal allowEmptyWarranty As Boolean)
            MyBase.New("Serial Selection")
            Me.MinimumSize = New Size(820, 560)
            Me.Size = New Size(980, 680)
            Me.BtnOk.Text = "Add"
            allowManualSerial = allowManual
            allowNoWarranty = allowEmptyWarranty
            ' A null sequence becomes an empty list, so later filtering never has to check for
            ' Nothing.
            serialOptions = If(options, Enumerable.Empty(Of ModernPosSerialOptionModel)()).Where(Function(value) value IsNot Nothing).ToList()

            ' Four rows: title at 44 px, entry fields at 76 px, the grids taking the remaining
            ' height, and the status line at 30 px.
            Dim body As New TableLayoutPanel()
            body.Dock = DockStyle.Fill
            body.ColumnCount = 1
            body.RowCount = 4
            body.RowStyles.Add(New RowStyle(SizeType.Absolute, 44.0F))
            body.RowStyles.Add(New RowStyle(SizeType.Absolute, 76.0F))
            body.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
            body.RowStyles.Add(New RowStyle(SizeType.Absolute, 30.0F))
            body.Margin = Padding.Empty
            body.Padding = Padding.Empty
            body.BackColor = Color.Transparent

            ' Without an item the title falls back to a generic caption.
            Dim lblTitle As Label = PosLayoutStyler.CreateLabel(If(item Is Nothing, "Specific ID item", item.DisplayName), 11.0F, FontStyle.Bold, PosLayoutStyler.Ink)
            lblTitle.Dock = DockStyle.Fill
            lblTitle.TextAlign = ContentAlignment.MiddleLeft

            ' CreateTextBox uses its argument only as the accessible name, so these three boxes
            ' start with empty text.
            searchBox = CreateTextBox("Scan or type serial")
            unitPriceBox = CreateTextBox(defaultUnitPrice.ToString("0.##"))
            discountBox = CreateTextBox("0")
            warrantyBox = New NumericUpDown()
            warrantyBox.Dock = DockStyle.Fill
            ' Caps a manual warranty at 3650 days; the box has no decimal places by default, so
            ' its value converts to a whole number in AddCurrentSerial.
            warrantyBox.Maximum = 3650D
            warrantyBox.Minimum = 0D
            warrantyBox.Font = New Font("Segoe UI", 12.0F, FontStyle.Bold)
            warrantyBox.TextAlign = HorizontalAlignment.Center
            warrantyBox.AccessibleName = "Warranty days"

            ' The Boolean argument only widens the Warranty column of the selected grid; both
            ' grids get the same Serial and Warranty columns.
            availableGrid = CreateGrid("Available serials", False)
            selectedGrid = CreateGrid("Selected serials", True)
            statusLabel = PosLayoutStyler.CreateLabel("", 9.0F, FontStyle.Bold, PosLayoutStyler.Muted)
            statusLabel.Dock = DockStyle.Fill
            statusLabel.TextAlign = ContentAlignment.MiddleLeft

            body.Controls.Add(lblTitle, 0, 0)
            body.Controls.Add(CreateEntryPanel(), 0, 1)
            body.Controls.Add(CreateGridPanel(), 0, 2)
            body.Controls.Add(statusLabel, 0, 3)
            Me.BodyPanel.Controls.Add(body)

            ' Handlers are attached after the initial layout so that building the controls does
            ' not fire a refresh before the grids exist in the form.
            AddHandler searchBox.TextChanged, AddressOf SearchBoxTextChanged
            AddHandler searchBox.KeyDown, AddressOf SearchBoxKeyDown
            AddHandler availableGrid.CellDoubleClick, AddressOf AvailableGridCellDoubleClick
            AddHandler availableGrid.KeyDown, AddressOf AvailableGridKeyDown
            AddHandler selectedGrid.KeyDown, AddressOf SelectedGridKeyDown
            AddHandler BtnOk.Click, AddressOf OkButtonClick

            ' Fills the available grid once with the unfiltered list and selects its first row, so
            ' pressing Enter at once adds that serial.
            RefreshAvailableRows()
            SetStatus(If(allowManualSerial, "Manual serial entry is enabled by parameter.", "Choose an available serial."))
        End Sub

        Public ReadOnly Property UnitPrice As Decimal
            Get
                ' Unparsable or empty text reads as 0, which ValidateEntry then rejects as a
                ' price.
                Return ParseDecimal(unitPriceBox.Text, 0D)
            End Get
        End Property

        Public ReadOnly Property DiscountAmount As Decimal
            Get
                ' Unparsable or empty text reads as 0, which counts as a valid discount.
                Return ParseDecimal(discountBox.Text, 0D)
            End Get
        End Property

        ''' <summary>
        ''' Builds a new list from the selected grid's row tags each time it is read, so the order
        ''' matches the grid and rows removed by the user are not included.
        ''' </summary>
        Public ReadOnly Property SelectedSerials As List(Of ModernPosSelectedSerialModel)
            Get
                Dim result As New List(Of ModernPosSelectedSerialModel)()
                For Each row As DataGridViewRow In selectedGrid.Rows
                    Dim selected As ModernPosSelectedSerialModel = TryCast(row.Tag, ModernPosSelectedSerialModel)
                    If selected IsNot Nothing Then result.Add(selected)
                Next

                Return result
            End Get
        End Property

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            ' Puts the caret in the serial box so typed input lands there without a click.
            Me.searchBox.Focus()
            Me.searchBox.SelectAll()
        End Sub

        ''' <summary>
        ''' One row of four captioned fields sharing the width 42/22/20/16 percent: serial, unit
        ''' price, discount, warranty.
        ''' </summary>
        Private Function CreateEntryPanel() As Control
            Dim table As New TableLayoutPanel()
            table.Dock = DockStyle.Fill
            table.ColumnCount = 4
            table.RowCount = 1
            table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 42.0F))
            table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 22.0F))
            table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 20.0F))
            table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 16.0F))
            table.Margin = Padding.Empty
            table.Padding = Padding.Empty
            table.BackColor = Color.Transparent

            table.Controls.Add(CreateField("Serial", searchBox), 0, 0)
            table.Controls.Add(CreateField("Unit price", unitPriceBox), 1, 0)
            table.Controls.Add(CreateField("Discount", discountBox), 2, 0)
            table.Controls.Add(CreateField("Warranty", warrantyBox), 3, 0)
            Return table
        End Function

        ''' <summary>
        ''' Available grid on the left at 48 percent, a fixed 120 px column of Add and Remove
        ''' buttons, and the selected grid on the right at 52 percent.
        ''' </summary>
        Private Function CreateGridPanel() As Control
            Dim root As New TableLayoutPanel()
            root.Dock = DockStyle.Fill
            root.ColumnCount = 3
            root.RowCount = 1
            root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 48.0F))
            root.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120.0F))
            root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 52.0F))
            root.Margin = New Padding(0, 12, 0, 0)
            root.Padding = Padding.Empty
            root.BackColor = Color.Transparent

            Dim buttons As New FlowLayoutPanel()
            buttons.Dock = DockStyle.Fill
            buttons.FlowDirection = FlowDirection.TopDown
            buttons.WrapContents = False
            buttons.Padding = New Padding(10, 34, 10, 0)
            buttons.BackColor = Color.Transparent

            Dim addButton As Button = CreateCommandButton("Add")
            Dim removeButton As Button = CreateCommandButton("Remove")
            ' The lambdas route to the same methods as the keyboard and double-click paths, so all
            ' ways of adding or removing share one set of checks.
            AddHandler addButton.Click,
                Sub(sender As Object, e As EventArgs)
                    Me.AddCurrentSerial()
                End Sub
            AddHandler removeButton.Click,
                Sub(sender As Object, e As EventArgs)
                    Me.RemoveSelectedSerial()
                End Sub

            buttons.Controls.Add(addButton)
            buttons.Controls.Add(removeButton)

            root.Controls.Add(WrapGrid("Available", availableGrid), 0, 0)
            root.Controls.Add(buttons, 1, 0)
            root.Controls.Add(WrapGrid("Selected", selectedGrid), 2, 0)
            Return root
        End Function

        ''' <summary>
        ''' Wraps a control in a rounded soft panel with a small caption above it; the passed
        ''' control is re-docked and given a top margin, so this changes the caller's control.
        ''' </summary>
        Private Shared Function CreateField(ByVal caption As String, ByVal control As Control) As Control
            Dim panel As New ModernRoundedPanel()
            panel.Dock = DockStyle.Fill
            panel.Margin = New Padding(0, 0, 10, 0)
            panel.Padding = New Padding(12, 8, 12, 8)
            panel.FillColor = PosLayoutStyler.SoftBack
            panel.BorderColor = PosLayoutStyler.BorderColor
            panel.CornerRadius = 8

            Dim table As New TableLayoutPanel()
            table.Dock = DockStyle.Fill
            table.ColumnCount = 1
            table.RowCount = 2
            table.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0F))
            table.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
            table.Margin = Padding.Empty
            table.Padding = Padding.Empty
            table.BackColor = Color.Transparent

            Dim label As Label = PosLayoutStyler.CreateLabel(caption, 8.5F, FontStyle.Bold, PosLayoutStyler.Muted)
            label.Dock = DockStyle.Fill
            label.TextAlign = ContentAlignment.MiddleLeft
            control.Dock = DockStyle.Fill
            control.Margin = New Padding(0, 4, 0, 0)
            table.Controls.Add(label, 0, 0)
            table.Controls.Add(control, 0, 1)
            panel.Controls.Add(table)
            Return panel
        End Function

        ''' <summary>
        ''' The argument sets only AccessibleName; Text is left empty.
        ''' </summary>
        Private Shared Function CreateTextBox(ByVal accessibleName As String) As TextBox
            Dim textBox As New TextBox()
            textBox.BorderStyle = BorderStyle.None
            textBox.BackColor = PosLayoutStyler.SoftBack
            textBox.ForeColor = PosLayoutStyler.Ink
            textBox.Font = New Font("Segoe UI", 13.0F, FontStyle.Bold)
            textBox.AccessibleName = accessibleName
            Return textBox
        End Function

        Private Shared Function WrapGrid(ByVal caption As String, ByVal grid As DataGridView) As Control
            Dim table As New TableLayoutPanel()
            table.Dock = DockStyle.Fill
            table.ColumnCount = 1
            table.RowCount = 2
            table.RowStyles.Add(New RowStyle(SizeType.Absolute, 30.0F))
            table.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
            table.Margin = Padding.Empty
            table.Padding = Padding.Empty
            table.BackColor = Color.Transparent

            Dim label As Label = PosLayoutStyler.CreateLabel(caption, 9.5F, FontStyle.Bold, PosLayoutStyler.Ink)
            label.Dock = DockStyle.Fill
            label.TextAlign = ContentAlignment.MiddleLeft
            table.Controls.Add(label, 0, 0)
            table.Controls.Add(grid, 0, 1)
            Return table
        End Function

        Private Shared Function CreateCommandButton(ByVal text As String) As Button
            Dim button As New ModernTouchButton()
            button.Text = text
            button.Width = 96
            button.Height = 56
            button.MinimumSize = New Size(96, 56)
            button.Margin = New Padding(0, 0, 0, 10)
            ' The colour scheme is chosen by the caption: "Add" in any letter case gets the blue
            ' filled style, any other text the white outlined style.
            button.BackColor = If(text.Equals("Add", StringComparison.OrdinalIgnoreCase), Color.FromArgb(37, 99, 235), Color.White)
            button.ForeColor = If(text.Equals("Add", StringComparison.OrdinalIgnoreCase), Color.White, PosLayoutStyler.Ink)
            button.AccessibleName = text & " serial"
            button.BorderColor = If(text.Equals("Add", StringComparison.OrdinalIgnoreCase), Color.FromArgb(37, 99, 235), PosLayoutStyler.BorderColor)
            Return button
        End Function

        ''' <summary>
        ''' Grids are read-only, single-row full-row selection, so CurrentRow and SelectedRows(0)
        ''' point at the same row that AddCurrentSerial and RemoveSelectedSerial act on.
        ''' </summary>
        Private Shared Function CreateGrid(ByVal accessibleName As String, ByVal selectedGrid As Boolean) As DataGridView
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
            grid.RowTemplate.Height = 46
            grid.RowTemplate.MinimumHeight = 46
            grid.ColumnHeadersHeight = 40
            grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            grid.EnableHeadersVisualStyles = False
            grid.ColumnHeadersDefaultCellStyle.BackColor = PosLayoutStyler.PrimarySoft
            grid.ColumnHeadersDefaultCellStyle.ForeColor = PosLayoutStyler.PrimaryDark
            grid.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 9.5F, FontStyle.Bold)
            grid.DefaultCellStyle.Font = New Font("Segoe UI", 10.5F, FontStyle.Regular)
            grid.DefaultCellStyle.ForeColor = PosLayoutStyler.Ink
            grid.DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
            grid.DefaultCellStyle.SelectionForeColor = PosLayoutStyler.Ink
            grid.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
            grid.AccessibleName = accessibleName
            grid.StandardTab = True
            ' The column names "Serial" and "Warranty" are looked up by string in SearchBoxKeyDown
            ' and AddCurrentSerial; renaming a column breaks those lookups.
            grid.Columns.Add(CreateColumn("Serial", "Serial", 140.0F, DataGridViewContentAlignment.MiddleLeft))
            grid.Columns.Add(CreateColumn("Warranty", "Warranty", If(selectedGrid, 76.0F, 68.0F), DataGridViewContentAlignment.MiddleRight))
            Return grid
        End Function

        ''' <summary>
        ''' Sorting is turned off, so row order always stays the order in which rows were added.
        ''' </summary>
        Private Shared Function CreateColumn(ByVal name As String, ByVal header As String, ByVal fillWeight As Single, ByVal alignment As DataGridViewContentAlignment) As DataGridViewTextBoxColumn
            Dim column As New DataGridViewTextBoxColumn()
            column.Name = name
            column.HeaderText = header
            column.FillWeight = fillWeight
            column.SortMode = DataGridViewColumnSortMode.NotSortable
            column.DefaultCellStyle.Alignment = alignment
            Return column
        End Function

        Private Sub SearchBoxTextChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' Each keystroke rebuilds the available grid, which also resets its selection to the
            ' first match.
            Me.RefreshAvailableRows()
        End Sub

        Private Sub SearchBoxKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e Is Nothing Then Return
            ' Enter adds whatever AddCurrentSerial resolves: the current grid row if the filter
            ' left one, otherwise the typed text as a manual serial.
            If e.KeyCode = Keys.Enter Then
                Me.AddCurrentSerial()
                e.Handled = True
                ' Suppressing the key press stops Enter or Down from also being handled as a
                ' normal key press after this handler has acted.
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.Down AndAlso availableGrid.Rows.Count > 0 Then
                availableGrid.Focus()
                availableGrid.CurrentCell = availableGrid.Rows(0).Cells("Serial")
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End Sub

        Private Sub AvailableGridCellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            ' A row index below zero means the column header was double-clicked, which should not
            ' add anything.
            If e Is Nothing OrElse e.RowIndex < 0 Then Return
            Me.AddCurrentSerial()
        End Sub

        Private Sub AvailableGridKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e Is Nothing Then Return
            If e.KeyCode = Keys.Enter Then
                Me.AddCurrentSerial()
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End Sub

        Private Sub SelectedGridKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e Is Nothing Then Return
            If e.KeyCode = Keys.Delete Then
                Me.RemoveSelectedSerial()
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End Sub

        ''' <summary>
        ''' Clearing DialogResult after a failed check cancels any close the button's own result
        ''' would cause, so the user can correct the input in place.
        ''' </summary>
        Private Sub OkButtonClick(ByVal sender As Object, ByVal e As EventArgs)
            If Not Me.ValidateEntry() Then
                Me.DialogResult = DialogResult.None
            End If
        End Sub

        ''' <summary>
        ''' Case-insensitive substring filter on the serial code; for example, typing "ab9" keeps
        ''' "AB999" and "XAB90" but drops "AB123".
        ''' </summary>
        Private Sub RefreshAvailableRows()
            ' Surrounding spaces from the box are dropped, and a blank filter shows every option.
            Dim filter As String = If(Me.searchBox.Text, "").Trim()
            Dim items As IEnumerable(Of ModernPosSerialOptionModel) = Me.serialOptions
            If Not String.IsNullOrWhiteSpace(filter) Then
                items = items.Where(Function(item) item.SerialCode.IndexOf(filter, StringComparison.OrdinalIgnoreCase) >= 0)
            End If

            Me.availableGrid.SuspendLayout()
            Me.availableGrid.Rows.Clear()
            Dim rowIndex As Integer
            For Each item As ModernPosSerialOptionModel In items
                ' Each row carries its source option in Tag; CurrentAvailableOption reads the
                ' model back from there rather than from the cell text.
                rowIndex = Me.availableGrid.Rows.Add(item.SerialCode, item.WarrantyDays.ToString())
                Me.availableGrid.Rows(rowIndex).Tag = item
            Next

            ' After the rebuild only the first match is selected, so Enter after narrowing the
            ' list picks the top match, not the exact typed text.
            Me.availableGrid.ClearSelection()
            If Me.availableGrid.Rows.Count > 0 Then Me.availableGrid.Rows(0).Selected = True
            Me.availableGrid.ResumeLayout()
        End Sub

        ''' <summary>
        ''' Chooses the serial and its warranty, runs four checks in order (blank, not available
        ''' without manual entry, missing warranty, duplicate) and stops at the first failure with a
        ''' status message and focus on the field to correct.
        ''' </summary>
        Private Sub AddCurrentSerial()
            Dim [option] As ModernPosSerialOptionModel = Me.CurrentAvailableOption()
            ' A grid option wins over the typed text; the text is used only when the filter left
            ' no current row, e.g. when typing "ZZ1" matches no option.
            Dim serialCode As String = If([option] Is Nothing, (If(Me.searchBox.Text, "")).Trim(), [option].SerialCode)
            ' Options bring their own warranty days; the warranty box only applies to manual
            ' serials.
            Dim warranty As Integer = If([option] Is Nothing, Convert.ToInt32(Me.warrantyBox.Value), [option].WarrantyDays)
            If String.IsNullOrWhiteSpace(serialCode) Then
                Me.SetStatus("Enter or choose a serial.")
                Me.searchBox.Focus()
                Return
            End If

            If [option] Is Nothing AndAlso Not Me.allowManualSerial Then
                Me.SetStatus("This serial is not available; manual serial entry is disabled.")
                Me.searchBox.Focus()
                Return
            End If

            ' With empty warranty disallowed, an option whose WarrantyDays is 0 is rejected too,
            ' and focus goes to the warranty box even though that box does not change an option's
            ' value.
            If Not Me.allowNoWarranty AndAlso warranty <= 0 Then
                Me.SetStatus("Warranty days are required for this serial.")
                Me.warrantyBox.Focus()
                Return
            End If

            ' Needed because chosen serials stay listed as available; the comparison ignores case,
            ' so "ab123" counts as a duplicate of "AB123".
            If Me.HasSelectedSerial(serialCode) Then
                Me.SetStatus("Serial already selected: " & serialCode)
                Me.searchBox.Focus()
                Return
            End If

            Dim selected As New ModernPosSelectedSerialModel() With {
                .SerialCode = serialCode,
                .WarrantyDays = Math.Max(0, warranty)
            }
            Dim rowIndex As Integer = Me.selectedGrid.Rows.Add(selected.SerialCode, selected.WarrantyDays.ToString())
            Me.selectedGrid.Rows(rowIndex).Tag = selected
            Me.selectedGrid.ClearSelection()
            Me.selectedGrid.Rows(rowIndex).Selected = True
            Me.selectedGrid.CurrentCell = Me.selectedGrid.Rows(rowIndex).Cells("Serial")
            ' Clearing the box fires TextChanged, which refreshes the available grid back to the
            ' full list ready for the next scan.
            Me.searchBox.Clear()
            Me.searchBox.Focus()
            Me.SetStatus("Selected serials: " & Me.selectedGrid.Rows.Count.ToString())
        End Sub

        Private Sub RemoveSelectedSerial()
            ' CurrentRow is Nothing when the grid is empty or has no current cell.
            If Me.selectedGrid.CurrentRow Is Nothing Then
                Me.SetStatus("Select a serial to remove.")
                Return
            End If

            ' The row and its Tag model go together, so SelectedSerials no longer returns this
            ' serial; the available grid is untouched and the serial can be added again.
            Me.selectedGrid.Rows.Remove(Me.selectedGrid.CurrentRow)
            Me.SetStatus("Selected serials: " & Me.selectedGrid.Rows.Count.ToString())
        End Sub

        Private Function CurrentAvailableOption() As ModernPosSerialOptionModel
            ' CurrentRow is checked first; SelectedRows(0) covers the case after
            ' RefreshAvailableRows, which selects row 0 without setting a current cell. A row
            ' without a matching Tag gives Nothing and so falls back to manual entry.
            If Me.availableGrid.CurrentRow IsNot Nothing Then Return TryCast(Me.availableGrid.CurrentRow.Tag, ModernPosSerialOptionModel)
            If Me.availableGrid.SelectedRows.Count > 0 Then Return TryCast(Me.availableGrid.SelectedRows(0).Tag, ModernPosSerialOptionModel)
            Return Nothing
        End Function

        ''' <summary>
        ''' Linear scan of the selected rows; fine for the short lists a single sale line holds.
        ''' </summary>
        Private Function HasSelectedSerial(ByVal serialCode As String) As Boolean
            For Each row As DataGridViewRow In Me.selectedGrid.Rows
                Dim selected As ModernPosSelectedSerialModel = TryCast(row.Tag, ModernPosSelectedSerialModel)
                If selected IsNot Nothing AndAlso selected.SerialCode.Equals(serialCode, StringComparison.OrdinalIgnoreCase) Then Return True
            Next

            Return False
        End Function

        ''' <summary>
        ''' Checks run in order (at least one serial, positive price, discount within range) and
        ''' only the first failure is reported. For example, price 10 with discount 10 passes, while
        ''' discount 10.01 or -1 fails.
        ''' </summary>
        Private Function ValidateEntry() As Boolean
            If Me.SelectedSerials.Count = 0 Then
                Me.SetStatus("Select at least one serial.")
                Me.searchBox.Focus()
                Return False
            End If

            If Me.UnitPrice <= 0D Then
                Me.SetStatus("Unit price must be greater than zero.")
                Me.unitPriceBox.Focus()
                Return False
            End If

            If Me.DiscountAmount < 0D OrElse Me.DiscountAmount > Me.UnitPrice Then
                Me.SetStatus("Discount must be between zero and unit price.")
                Me.discountBox.Focus()
                Return False
            End If

            Return True
        End Function

        Private Sub SetStatus(ByVal message As String)
            Me.statusLabel.Text = If(message, "")
        End Sub

        ''' <summary>
        ''' Tries the current culture first and falls back to the invariant culture, so text that is
        ''' unparsable in both, such as "abc" or an empty box, returns defaultValue;
        ''' NumberStyles.Any also accepts signs, currency symbols and group separators.
        ''' </summary>
        Private Shared Function ParseDecimal(ByVal text As String, ByVal defaultValue As Decimal) As Decimal
            Dim value As Decimal
            If Decimal.TryParse(If(text, ""), Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, value) Then Return value
            If Decimal.TryParse(If(text, ""), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, value) Then Return value
            Return defaultValue
        End Function
    End Class
End Namespace
