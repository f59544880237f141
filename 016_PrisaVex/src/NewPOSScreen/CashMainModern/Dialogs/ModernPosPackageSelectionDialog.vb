' Shows a picker in which the cashier builds a package item from component options sorted into
' package groups, and sets the package's book reference and unit price. The constructor merges an
' optional item into the selection model and builds the header, group, option and selected-item
' panels. It then loads the group buttons, picks the first group and adds any preselected
' components. Each selected row holds a component model in its Tag, and SyncSelectedRows copies
' Qty and Price cell edits back into those models before totals, the auto price or validation read
' them. Package-wide and per-group limits are checked before each add, and a close with an OK
' result is refused until ValidateSelection passes.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls
Imports PrisaVex.NewPOSScreen.CashMainModern.Layouts
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Dialogs
    ''' <summary>
    ''' Relies on the base dialog for BtnOk and BodyPanel; all of this dialog's own controls are
    ''' placed inside BodyPanel.
    ''' </summary>
    Public Class ModernPosPackageSelectionDialog
        Inherits ModernPosDialogBase

        ''' <summary>
        ''' Working model for the dialog, never Nothing after construction because the constructor
        ''' falls back to a new instance. Its Options, Groups and limits drive the grids, while its
        ''' SelectedItems list is only read once at load.
        ''' </summary>
        Private ReadOnly selectionModel As ModernPosPackageSelectionModel
        Private ReadOnly groupPanel As FlowLayoutPanel
        Private ReadOnly optionGrid As DataGridView
        Private ReadOnly selectedGrid As DataGridView
        Private ReadOnly bookRefBox As TextBox
        Private ReadOnly unitPriceBox As TextBox
        Private ReadOnly autoPriceCheck As CheckBox
        Private ReadOnly statusLabel As Label
        ''' <summary>
        ''' Group whose options are listed; Nothing means no filter, so every option is shown.
        ''' </summary>
        Private selectedGroup As ModernPosPackageGroupModel
        ''' <summary>
        ''' Set while the code itself writes grid cells, so SelectedGridCellValueChanged ignores
        ''' those writes instead of re-syncing and recomputing prices in the middle of an update.
        ''' </summary>
        Private refreshing As Boolean

        Public Sub New()
            ' With no item and no selection, the dialog opens on an empty model, with a disabled
            ' No groups button and an empty options grid.
            Me.New(Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' Merges the item into the selection, builds the UI, wires events and loads the initial
        ''' state; the order matters because later steps read controls and fields created earlier.
        ''' </summary>
        Public Sub New(item As ModernPosItemModel, selection As ModernPosPackageSelectionModel)
            MyBase.New("Package Item")
            MinimumSize = New Size(900, 620)
            Size = New Size(1080, 720)
            BtnOk.Text = "Add Package"

            ' The caller's selection model is used directly, not copied, so the parent fields
            ' filled in below are written onto the caller's object.
            Me.selectionModel = If(selection, New ModernPosPackageSelectionModel())
            If item IsNot Nothing Then
                ' Item fields only fill blanks: a parent code, barcode, name or unit already set
                ' on the selection is kept over the item's value.
                If String.IsNullOrWhiteSpace(Me.selectionModel.ParentItemCode) Then Me.selectionModel.ParentItemCode = item.Code
                If String.IsNullOrWhiteSpace(Me.selectionModel.ParentBarcode) Then Me.selectionModel.ParentBarcode = item.Barcode
                If String.IsNullOrWhiteSpace(Me.selectionModel.ParentItemName) Then Me.selectionModel.ParentItemName = item.DisplayName
                If String.IsNullOrWhiteSpace(Me.selectionModel.ParentUnit) Then Me.selectionModel.ParentUnit = item.Unit
                ' The price comes from the item only when the selection has none, e.g. UnitPrice 0
                ' with item.Price 25 gives 25, while an existing 18 stays 18.
                If Me.selectionModel.UnitPrice <= 0D Then Me.selectionModel.UnitPrice = item.Price
            End If

            bookRefBox = CreateTextBox("Book reference")
            bookRefBox.Text = If(Me.selectionModel.BookRef, "")
            unitPriceBox = CreateTextBox("Package unit price")
            ' 0.## drops trailing zeros and keeps at most two decimals: 25 shows as 25, 12.5 as
            ' 12.5, 3.456 as 3.46.
            unitPriceBox.Text = Me.selectionModel.UnitPrice.ToString("0.##")
            autoPriceCheck = New CheckBox() With {
                .Dock = DockStyle.Fill,
                .Text = "Auto price from selected items",
                .Checked = Me.selectionModel.AutoPrice,
                .Font = New Font("Segoe UI", 9.2F, FontStyle.Bold),
                .ForeColor = PosLayoutStyler.Muted,
                .BackColor = Color.Transparent,
                .AutoSize = False,
                .AccessibleName = "Auto package price"
            }

            groupPanel = New FlowLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .FlowDirection = FlowDirection.TopDown,
                .WrapContents = False,
                .AutoScroll = True,
                .Padding = New Padding(0, 4, 6, 4),
                .Margin = Padding.Empty,
                .BackColor = Color.Transparent
            }
            PosLayoutStyler.BindFlowChildrenToWidth(groupPanel, 136)

            optionGrid = CreateOptionGrid()
            selectedGrid = CreateSelectedGrid()
            statusLabel = PosLayoutStyler.CreateLabel("", 9F, FontStyle.Bold, PosLayoutStyler.Muted)
            statusLabel.Dock = DockStyle.Fill

            ' The layout is built only after every control above exists, since CreateLayout and
            ' its helpers place these fields; WrapCheckBox also attaches its own CheckedChanged
            ' handler here, ahead of the one added below.
            BodyPanel.Controls.Add(CreateLayout())

            AddHandler BtnOk.Click, AddressOf OkButtonClick
            ' Toggling auto price recomputes at once; turning it off leaves the last computed
            ' price in the box for manual editing.
            AddHandler autoPriceCheck.CheckedChanged, Sub()
                                                         UpdateAutoPrice()
                                                     End Sub
            AddHandler optionGrid.CellDoubleClick, AddressOf OptionGridCellDoubleClick
            AddHandler optionGrid.KeyDown, AddressOf OptionGridKeyDown
            AddHandler selectedGrid.CellBeginEdit, AddressOf SelectedGridCellBeginEdit
            AddHandler selectedGrid.CellParsing, AddressOf SelectedGridCellParsing
            AddHandler selectedGrid.CellValueChanged, AddressOf SelectedGridCellValueChanged
            AddHandler selectedGrid.KeyDown, AddressOf SelectedGridKeyDown

            ' Buttons must exist before SelectGroup, which recolors them to mark the active group.
            LoadGroupButtons()
            If selectionModel.Groups IsNot Nothing AndAlso selectionModel.Groups.Count > 0 Then
                SelectGroup(selectionModel.Groups(0))
            Else
                ' Without groups, selectedGroup stays Nothing and the options grid is filled
                ' unfiltered.
                RefreshOptionRows()
            End If
            ' Preselected components are added after the options are shown and are not checked
            ' against the package or group limits.
            LoadInitialSelections()
            SetStatus("Choose package components, then Add Package.")
        End Sub

        Public ReadOnly Property BookRef As String
            Get
                ' Trimmed text of the book reference box; blank input gives an empty string.
                Return If(bookRefBox.Text, "").Trim()
            End Get
        End Property

        Public ReadOnly Property UnitPrice As Decimal
            Get
                ' Parsed from the box text on each read; text that parses in neither culture
                ' yields 0, which ValidateSelection rejects.
                Return ParseDecimal(unitPriceBox.Text, 0D)
            End Get
        End Property

        Public ReadOnly Property AutoPrice As Boolean
            Get
                Return autoPriceCheck.Checked
            End Get
        End Property

        Public ReadOnly Property SelectedItems As List(Of ModernPosSelectedPackageComponentModel)
            Get
                ' Grid edits are copied into the row models first, so the returned values match
                ' what the cashier sees.
                SyncSelectedRows()
                Dim result As New List(Of ModernPosSelectedPackageComponentModel)()
                For Each row As DataGridViewRow In selectedGrid.Rows
                    Dim component = TryCast(row.Tag, ModernPosSelectedPackageComponentModel)
                    ' Returns copies, so later changes by the caller don't reach the row models;
                    ' rows without a component tag are skipped.
                    If component IsNot Nothing Then result.Add(CloneComponent(component))
                Next
                Return result
            End Get
        End Property

        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            ' Focuses the first option's Item cell so Enter adds a component straight away; with
            ' no options nothing is focused here.
            If optionGrid.Rows.Count > 0 Then
                optionGrid.Focus()
                optionGrid.CurrentCell = optionGrid.Rows(0).Cells("Item")
            End If
        End Sub

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            ' Any close that carries an OK result is cancelled while the selection is invalid, as
            ' a second guard beside OkButtonClick; other results such as Cancel close without
            ' checks.
            If DialogResult = DialogResult.OK AndAlso Not ValidateSelection() Then
                e.Cancel = True
                Return
            End If
            MyBase.OnFormClosing(e)
        End Sub

        Private Function CreateLayout() As Control
            Dim root As New TableLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 1,
                .RowCount = 3,
                .Margin = Padding.Empty,
                .Padding = Padding.Empty,
                .BackColor = Color.Transparent
            }
            ' Fixed 92 px header, grids take the remaining height, and a 30 px status line sits at
            ' the bottom.
            root.RowStyles.Add(New RowStyle(SizeType.Absolute, 92F))
            root.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
            root.RowStyles.Add(New RowStyle(SizeType.Absolute, 30F))
            root.Controls.Add(CreateHeaderPanel(), 0, 0)
            root.Controls.Add(CreateMainPanel(), 0, 1)
            root.Controls.Add(statusLabel, 0, 2)
            Return root
        End Function

        Private Function CreateHeaderPanel() As Control
            Dim root As New TableLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 4,
                .RowCount = 1,
                .Margin = Padding.Empty,
                .Padding = Padding.Empty,
                .BackColor = Color.Transparent
            }
            ' Column shares sum to 100: parent info 42, book ref 20, unit price 20, auto price
            ' toggle 18.
            root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 42F))
            root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 20F))
            root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 20F))
            root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 18F))
            root.Controls.Add(CreateInfoPanel(), 0, 0)
            root.Controls.Add(CreateField("Book ref", bookRefBox), 1, 0)
            root.Controls.Add(CreateField("Unit price", unitPriceBox), 2, 0)
            root.Controls.Add(WrapCheckBox(), 3, 0)
            Return root
        End Function

        Private Function CreateMainPanel() As Control
            Dim root As New TableLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 3,
                .RowCount = 1,
                .Margin = New Padding(0, 12, 0, 0),
                .Padding = Padding.Empty,
                .BackColor = Color.Transparent
            }
            ' Groups take 23, available options 37 and selected items 40 percent of the width.
            root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 23F))
            root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 37F))
            root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 40F))
            root.Controls.Add(WrapSection("Groups", groupPanel), 0, 0)
            root.Controls.Add(WrapSection("Available components", CreateOptionSection()), 1, 0)
            root.Controls.Add(WrapSection("Selected items", CreateSelectedSection()), 2, 0)
            Return root
        End Function

        Private Function CreateInfoPanel() As Control
            Dim panel As New ModernRoundedPanel() With {
                .Dock = DockStyle.Fill,
                .Margin = New Padding(0, 0, 10, 0),
                .Padding = New Padding(14, 8, 14, 8),
                .FillColor = PosLayoutStyler.SoftBack,
                .BorderColor = PosLayoutStyler.BorderColor,
                .CornerRadius = 8
            }
            Dim content As New TableLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 1,
                .RowCount = 3,
                .BackColor = Color.Transparent,
                .Margin = Padding.Empty,
                .Padding = Padding.Empty
            }
            content.RowStyles.Add(New RowStyle(SizeType.Absolute, 28F))
            content.RowStyles.Add(New RowStyle(SizeType.Absolute, 22F))
            content.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
            content.Controls.Add(PosLayoutStyler.CreateLabel(selectionModel.ParentDisplayName, 11F, FontStyle.Bold, PosLayoutStyler.Ink), 0, 0)
            content.Controls.Add(PosLayoutStyler.CreateLabel("Barcode " & selectionModel.ParentBarcode & "  |  Unit " & selectionModel.ParentUnit, 8.8F, FontStyle.Bold, PosLayoutStyler.Muted), 0, 1)
            ' A MaxPackageLevel of zero or less is shown as no limit, matching CanAddOption, which
            ' skips the package limit in that case.
            content.Controls.Add(PosLayoutStyler.CreateLabel("Max package items: " & If(selectionModel.MaxPackageLevel > 0, selectionModel.MaxPackageLevel.ToString(), "No limit"), 8.5F, FontStyle.Bold, PosLayoutStyler.Muted), 0, 2)
            panel.Controls.Add(content)
            Return panel
        End Function

        Private Function CreateOptionSection() As Control
            Dim root As New TableLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 1,
                .RowCount = 2,
                .Margin = Padding.Empty,
                .Padding = Padding.Empty,
                .BackColor = Color.Transparent
            }
            root.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
            ' The 68 px action row fits the 56 px touch buttons plus the panel's 10 px top
            ' padding.
            root.RowStyles.Add(New RowStyle(SizeType.Absolute, 68F))
            Dim actions As New FlowLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .FlowDirection = FlowDirection.LeftToRight,
                .WrapContents = False,
                .Padding = New Padding(0, 10, 0, 0),
                .BackColor = Color.Transparent
            }
            ' Add uses the primary style, Add all the neutral one.
            Dim addButton = CreateCommandButton("Add", True, False)
            Dim addAllButton = CreateCommandButton("Add all", False, False)
            AddHandler addButton.Click, Sub()
                                           AddCurrentOption()
                                       End Sub
            AddHandler addAllButton.Click, Sub()
                                               AddAllCurrentOptions()
                                           End Sub
            actions.Controls.Add(addButton)
            actions.Controls.Add(addAllButton)
            root.Controls.Add(optionGrid, 0, 0)
            root.Controls.Add(actions, 0, 1)
            Return root
        End Function

        Private Function CreateSelectedSection() As Control
            Dim root As New TableLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 1,
                .RowCount = 2,
                .Margin = Padding.Empty,
                .Padding = Padding.Empty,
                .BackColor = Color.Transparent
            }
            root.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
            root.RowStyles.Add(New RowStyle(SizeType.Absolute, 68F))
            Dim actions As New FlowLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .FlowDirection = FlowDirection.LeftToRight,
                .WrapContents = False,
                .Padding = New Padding(0, 10, 0, 0),
                .BackColor = Color.Transparent
            }
            ' Remove uses the danger style, Clear the neutral one.
            Dim removeButton = CreateCommandButton("Remove", False, True)
            Dim clearButton = CreateCommandButton("Clear", False, False)
            AddHandler removeButton.Click, Sub()
                                               RemoveSelectedComponent()
                                           End Sub
            AddHandler clearButton.Click, Sub()
                                              ClearSelectedComponents()
                                          End Sub
            actions.Controls.Add(removeButton)
            actions.Controls.Add(clearButton)
            root.Controls.Add(selectedGrid, 0, 0)
            root.Controls.Add(actions, 0, 1)
            Return root
        End Function

        Private Shared Function CreateField(caption As String, inner As Control) As Control
            Dim panel As New ModernRoundedPanel() With {
                .Dock = DockStyle.Fill,
                .Margin = New Padding(0, 0, 10, 0),
                .Padding = New Padding(12, 8, 12, 8),
                .FillColor = PosLayoutStyler.SoftBack,
                .BorderColor = PosLayoutStyler.BorderColor,
                .CornerRadius = 8
            }
            Dim content As New TableLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 1,
                .RowCount = 2,
                .BackColor = Color.Transparent,
                .Margin = Padding.Empty,
                .Padding = Padding.Empty
            }
            content.RowStyles.Add(New RowStyle(SizeType.Absolute, 22F))
            content.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
            content.Controls.Add(PosLayoutStyler.CreateLabel(caption, 8.5F, FontStyle.Bold, PosLayoutStyler.Muted), 0, 0)
            ' The caption panel overrides the inner control's docking and margin, so settings made
            ' before the call are replaced.
            inner.Dock = DockStyle.Fill
            inner.Margin = New Padding(0, 4, 0, 0)
            content.Controls.Add(inner, 0, 1)
            panel.Controls.Add(content)
            Return panel
        End Function

        ''' <summary>
        ''' An instance method because it wraps and recolors the shared autoPriceCheck; the starting
        ''' colors mirror its initial checked state.
        ''' </summary>
        Private Function WrapCheckBox() As Control
            Dim panel As New ModernRoundedPanel() With {
                .Dock = DockStyle.Fill,
                .Margin = Padding.Empty,
                .Padding = New Padding(12, 8, 12, 8),
                .FillColor = If(autoPriceCheck.Checked, PosLayoutStyler.PrimarySoft, PosLayoutStyler.SoftBack),
                .BorderColor = If(autoPriceCheck.Checked, PosLayoutStyler.PrimaryBorder, PosLayoutStyler.BorderColor),
                .CornerRadius = 8
            }
            panel.Controls.Add(autoPriceCheck)
            ' The lambda captures this panel, so its fill and border keep tracking the check state
            ' for the life of the dialog.
            AddHandler autoPriceCheck.CheckedChanged, Sub()
                                                          panel.FillColor = If(autoPriceCheck.Checked, PosLayoutStyler.PrimarySoft, PosLayoutStyler.SoftBack)
                                                          panel.BorderColor = If(autoPriceCheck.Checked, PosLayoutStyler.PrimaryBorder, PosLayoutStyler.BorderColor)
                                                          panel.Invalidate()
                                                      End Sub
            Return panel
        End Function

        Private Shared Function WrapSection(caption As String, inner As Control) As Control
            Dim panel As New ModernRoundedPanel() With {
                .Dock = DockStyle.Fill,
                .Margin = New Padding(0, 0, 10, 0),
                .Padding = New Padding(12),
                .FillColor = Color.White,
                .BorderColor = PosLayoutStyler.BorderColor,
                .CornerRadius = 8
            }
            Dim content As New TableLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 1,
                .RowCount = 2,
                .BackColor = Color.Transparent,
                .Margin = Padding.Empty,
                .Padding = Padding.Empty
            }
            content.RowStyles.Add(New RowStyle(SizeType.Absolute, 32F))
            content.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
            content.Controls.Add(PosLayoutStyler.CreateLabel(caption, 10F, FontStyle.Bold, PosLayoutStyler.Ink), 0, 0)
            inner.Dock = DockStyle.Fill
            content.Controls.Add(inner, 0, 1)
            panel.Controls.Add(content)
            Return panel
        End Function

        Private Shared Function CreateTextBox(accessibleName As String) As TextBox
            Dim box As New TextBox() With {
                .BorderStyle = BorderStyle.None,
                .BackColor = PosLayoutStyler.SoftBack,
                .ForeColor = PosLayoutStyler.Ink,
                .Font = New Font("Segoe UI", 13F, FontStyle.Bold),
                .AccessibleName = accessibleName
            }
            Return box
        End Function

        Private Shared Function CreateCommandButton(text As String, primary As Boolean, danger As Boolean) As Button
            Dim button As New ModernTouchButton() With {
                .Text = text,
                .Width = 118,
                .Height = 56,
                .MinimumSize = New Size(104, 56),
                .Margin = New Padding(0, 0, 10, 0),
                .AccessibleName = text
            }
            ' Danger wins over primary when both flags are set; with neither flag the button gets
            ' the soft neutral look.
            If danger Then
                button.BackColor = PosLayoutStyler.Danger
                button.ForeColor = Color.White
                button.BorderColor = PosLayoutStyler.Danger
            ElseIf primary Then
                button.BackColor = PosLayoutStyler.Primary
                button.ForeColor = Color.White
                button.BorderColor = PosLayoutStyler.Primary
            Else
                button.BackColor = PosLayoutStyler.SoftBack
                button.ForeColor = PosLayoutStyler.Ink
                button.BorderColor = PosLayoutStyler.BorderColor
            End If
            Return button
        End Function

        Private Shared Function CreateOptionGrid() As DataGridView
            ' Read-only list; rows move to the selection through double-click, Enter or the Add
            ' buttons, never by editing.
            Dim grid = CreateBaseGrid("Available package components", True)
            grid.Columns.Add(CreateColumn("Item", "Item", 150F, DataGridViewContentAlignment.MiddleLeft, GetType(String), ""))
            ' Qty shows up to three decimals, prices two decimals with group separators (N2).
            grid.Columns.Add(CreateColumn("Qty", "Qty", 50F, DataGridViewContentAlignment.MiddleRight, GetType(Decimal), "0.###"))
            grid.Columns.Add(CreateColumn("Price", "Price", 70F, DataGridViewContentAlignment.MiddleRight, GetType(Decimal), "N2"))
            Return grid
        End Function

        Private Shared Function CreateSelectedGrid() As DataGridView
            ' Editable grid, but Item, Group and Total are locked below, so only Qty and Price can
            ' be edited; Total is rewritten from the component.
            Dim grid = CreateBaseGrid("Selected package components", False)
            grid.Columns.Add(CreateColumn("Item", "Item", 145F, DataGridViewContentAlignment.MiddleLeft, GetType(String), ""))
            grid.Columns.Add(CreateColumn("Group", "Group", 90F, DataGridViewContentAlignment.MiddleLeft, GetType(String), ""))
            grid.Columns.Add(CreateColumn("Qty", "Qty", 46F, DataGridViewContentAlignment.MiddleRight, GetType(Decimal), "0.###"))
            grid.Columns.Add(CreateColumn("Price", "Price", 62F, DataGridViewContentAlignment.MiddleRight, GetType(Decimal), "N2"))
            grid.Columns.Add(CreateColumn("Total", "Total", 70F, DataGridViewContentAlignment.MiddleRight, GetType(Decimal), "N2"))
            grid.Columns("Item").ReadOnly = True
            grid.Columns("Group").ReadOnly = True
            grid.Columns("Total").ReadOnly = True
            Return grid
        End Function

        Private Shared Function CreateBaseGrid(accessibleName As String, readOnlyGrid As Boolean) As DataGridView
            Dim grid As New DataGridView() With {
                .Dock = DockStyle.Fill,
                .ReadOnly = readOnlyGrid,
                .AllowUserToAddRows = False,
                .AllowUserToDeleteRows = False,
                .AllowUserToResizeRows = False,
                .RowHeadersVisible = False,
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                .MultiSelect = False,
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                .BackgroundColor = Color.White,
                .BorderStyle = BorderStyle.None,
                .CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal,
                .GridColor = PosLayoutStyler.BorderColor
            }
            ' 48 px rows and fixed 42 px headers keep the targets large enough for touch.
            grid.RowTemplate.Height = 48
            grid.RowTemplate.MinimumHeight = 48
            grid.ColumnHeadersHeight = 42
            grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            grid.EnableHeadersVisualStyles = False
            grid.ColumnHeadersDefaultCellStyle.BackColor = PosLayoutStyler.PrimarySoft
            grid.ColumnHeadersDefaultCellStyle.ForeColor = PosLayoutStyler.PrimaryDark
            grid.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 9.2F, FontStyle.Bold)
            grid.DefaultCellStyle.Font = New Font("Segoe UI", 10F, FontStyle.Bold)
            grid.DefaultCellStyle.ForeColor = PosLayoutStyler.Ink
            grid.DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
            grid.DefaultCellStyle.SelectionForeColor = PosLayoutStyler.Ink
            grid.AlternatingRowsDefaultCellStyle.BackColor = PosLayoutStyler.SoftBack
            grid.AccessibleName = accessibleName
            ' StandardTab makes Tab leave the grid for the next control instead of walking through
            ' its cells.
            grid.StandardTab = True
            Return grid
        End Function

        Private Shared Function CreateColumn(name As String,
                                             header As String,
                                             fillWeight As Single,
                                             alignment As DataGridViewContentAlignment,
                                             valueType As Type,
                                             format As String) As DataGridViewTextBoxColumn
            ' Sorting is off, so the row order stays the order in which rows were added.
            Dim column As New DataGridViewTextBoxColumn() With {
                .Name = name,
                .HeaderText = header,
                .FillWeight = fillWeight,
                .SortMode = DataGridViewColumnSortMode.NotSortable,
                .ValueType = valueType
            }
            column.DefaultCellStyle.Alignment = alignment
            ' A blank format leaves the grid's default cell formatting in place.
            If Not String.IsNullOrWhiteSpace(format) Then column.DefaultCellStyle.Format = format
            Return column
        End Function

        Private Sub LoadGroupButtons()
            ' Rebuilds the buttons from scratch; layout is suspended so adding many buttons causes
            ' one relayout.
            groupPanel.SuspendLayout()
            groupPanel.Controls.Clear()
            If selectionModel.Groups Is Nothing OrElse selectionModel.Groups.Count = 0 Then
                ' Placeholder when there are no groups: disabled and given no click handler, so it
                ' can never select a group.
                Dim emptyButton = CreateGroupButton(New ModernPosPackageGroupModel() With {.PackageName = "No groups"})
                emptyButton.Enabled = False
                groupPanel.Controls.Add(emptyButton)
            Else
                For Each group In selectionModel.Groups
                    Dim button = CreateGroupButton(group)
                    AddHandler button.Click, AddressOf GroupButtonClick
                    groupPanel.Controls.Add(button)
                Next
            End If
            groupPanel.ResumeLayout()
        End Sub

        Private Function CreateGroupButton(group As ModernPosPackageGroupModel) As Button
            ' Text stacks the group name over its limit, e.g. Max 2 or No group limit; Tag holds
            ' the group for clicks and highlighting. Width is the panel width less 20 px but never
            ' below 148, so a 300 px panel gives 280 and a 100 px one gives 148.
            Dim button As New ModernTouchButton() With {
                .Text = group.DisplayName & Environment.NewLine & GroupLimitText(group),
                .Width = Math.Max(148, groupPanel.ClientSize.Width - 20),
                .Height = 64,
                .MinimumSize = New Size(136, 56),
                .Margin = New Padding(0, 0, 0, 8),
                .BackColor = PosLayoutStyler.SoftBack,
                .ForeColor = PosLayoutStyler.Ink,
                .AccessibleName = "Package group " & group.DisplayName,
                .Tag = group,
                .TextAlignment = ContentAlignment.MiddleLeft,
                .BorderColor = PosLayoutStyler.BorderColor
            }
            Return button
        End Function

        Private Shared Function GroupLimitText(group As ModernPosPackageGroupModel) As String
            ' A MaxItemLevel of zero or less means unlimited, the same rule CanAddOption applies.
            If group Is Nothing OrElse group.MaxItemLevel <= 0 Then Return "No group limit"
            Return "Max " & group.MaxItemLevel.ToString()
        End Function

        Private Sub GroupButtonClick(sender As Object, e As EventArgs)
            Dim button = TryCast(sender, Button)
            ' A sender without a group tag yields Nothing, which clears the highlight and lists
            ' every option.
            SelectGroup(TryCast(button?.Tag, ModernPosPackageGroupModel))
        End Sub

        Private Sub SelectGroup(group As ModernPosPackageGroupModel)
            selectedGroup = group
            For Each control As Control In groupPanel.Controls
                Dim button = TryCast(control, ModernTouchButton)
                If button Is Nothing Then Continue For
                Dim current = TryCast(button.Tag, ModernPosPackageGroupModel)
                ' Matching is by PackageId rather than by reference, so a separate group object
                ' with the same id still highlights its button.
                Dim isSelected = current IsNot Nothing AndAlso selectedGroup IsNot Nothing AndAlso current.PackageId = selectedGroup.PackageId
                button.BackColor = If(isSelected, PosLayoutStyler.PrimarySoft, PosLayoutStyler.SoftBack)
                button.ForeColor = If(isSelected, PosLayoutStyler.PrimaryDark, PosLayoutStyler.Ink)
                button.BorderColor = If(isSelected, PosLayoutStyler.PrimaryBorder, PosLayoutStyler.BorderColor)
                button.Invalidate()
            Next
            ' Option rows follow the newly selected group.
            RefreshOptionRows()
        End Sub

        Private Sub RefreshOptionRows()
            optionGrid.SuspendLayout()
            optionGrid.Rows.Clear()
            Dim options As IEnumerable(Of ModernPosPackageComponentOptionModel) = selectionModel.Options
            ' A missing options list is treated as empty instead of failing.
            If options Is Nothing Then options = Enumerable.Empty(Of ModernPosPackageComponentOptionModel)()
            Dim filtered = options
            If selectedGroup IsNot Nothing Then
                ' An option belongs to a group when its GroupId equals the group's PackageId.
                filtered = filtered.Where(Function(item) item.GroupId = selectedGroup.PackageId)
            End If
            For Each item In filtered
                Dim index = optionGrid.Rows.Add(item.DisplayName, item.Quantity, item.UnitPrice)
                ' The option model is kept in the row Tag; CurrentOption and AddAllCurrentOptions
                ' read it back from there.
                optionGrid.Rows(index).Tag = item
            Next
            optionGrid.ClearSelection()
            ' Selecting row 0 gives Enter and Add a target right after a group switch.
            If optionGrid.Rows.Count > 0 Then optionGrid.Rows(0).Selected = True
            optionGrid.ResumeLayout()
        End Sub

        Private Sub LoadInitialSelections()
            If selectionModel.SelectedItems Is Nothing Then Return
            For Each item In selectionModel.SelectedItems
                ' Clones the caller's items, so grid edits change only the copies; null entries
                ' are skipped.
                If item IsNot Nothing Then AddSelectedComponent(CloneComponent(item))
            Next
            ' Recomputes totals and, with auto price on, replaces the loaded unit price with the
            ' sum of the components.
            UpdateAutoPrice()
        End Sub

        Private Sub OptionGridCellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
            ' Header double-clicks carry RowIndex -1 and are ignored.
            If e Is Nothing OrElse e.RowIndex < 0 Then Return
            AddCurrentOption()
        End Sub

        Private Sub OptionGridKeyDown(sender As Object, e As KeyEventArgs)
            If e Is Nothing Then Return
            If e.KeyCode = Keys.Enter Then
                AddCurrentOption()
                ' Handled plus SuppressKeyPress stop the grid's own Enter handling, which would
                ' otherwise move to the next row.
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End Sub

        Private Sub SelectedGridKeyDown(sender As Object, e As KeyEventArgs)
            If e Is Nothing Then Return
            ' Delete removes the current row of the selected grid, and the key is consumed so the
            ' grid does not act on it.
            If e.KeyCode = Keys.Delete Then
                RemoveSelectedComponent()
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End Sub

        Private Sub SelectedGridCellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs)
            If e Is Nothing OrElse e.RowIndex < 0 Then Return
            ' Only the Qty column is guarded; Price stays editable on every row.
            If selectedGrid.Columns(e.ColumnIndex).Name <> "Qty" Then Return
            Dim component = TryCast(selectedGrid.Rows(e.RowIndex).Tag, ModernPosSelectedPackageComponentModel)
            ' Second lock beside the read-only Qty cell set in AddSelectedComponent; a row without
            ' a component tag stays editable.
            If component IsNot Nothing AndAlso Not component.AllowChangeQuantity Then
                SetStatus("Quantity is locked for " & component.DisplayName & ".")
                e.Cancel = True
            End If
        End Sub

        Private Sub SelectedGridCellParsing(sender As Object, e As DataGridViewCellParsingEventArgs)
            If e Is Nothing OrElse e.RowIndex < 0 Then Return
            Dim columnName = selectedGrid.Columns(e.ColumnIndex).Name
            If columnName <> "Qty" AndAlso columnName <> "Price" Then Return
            ' Typed text becomes a decimal, with unreadable input read as 0 and negatives clamped:
            ' "-2" and "abc" both store 0, "3" stores 3.
            Dim value = ParseDecimal(Convert.ToString(e.Value), 0D)
            If value < 0D Then value = 0D
            e.Value = value
            ' ParsingApplied tells the grid to keep this value instead of running its own
            ' conversion.
            e.ParsingApplied = True
        End Sub

        Private Sub SelectedGridCellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
            ' The refreshing flag filters out the code's own writes; only user edits to Qty or
            ' Price go on to sync the models, refresh the totals and update the auto price.
            If refreshing OrElse e Is Nothing OrElse e.RowIndex < 0 Then Return
            Dim columnName = selectedGrid.Columns(e.ColumnIndex).Name
            If columnName <> "Qty" AndAlso columnName <> "Price" Then Return
            SyncSelectedRows()
            RefreshSelectedTotals()
            UpdateAutoPrice()
        End Sub

        Private Sub AddCurrentOption()
            Dim optionItem = CurrentOption()
            If optionItem Is Nothing Then
                SetStatus("Choose a package component first.")
                Return
            End If
            ' The limit check shows its own status message, so a refusal just returns here.
            If Not CanAddOption(optionItem, True) Then Return
            AddSelectedComponent(BuildSelectedComponent(optionItem))
            UpdateAutoPrice()
            ' Status reports the running count of selected rows.
            SetStatus("Selected package items: " & selectedGrid.Rows.Count.ToString())
        End Sub

        Private Sub AddAllCurrentOptions()
            Dim added As Integer = 0
            For Each row As DataGridViewRow In optionGrid.Rows
                Dim optionItem = TryCast(row.Tag, ModernPosPackageComponentOptionModel)
                If optionItem Is Nothing Then Continue For
                ' Stops at the first option refused by a limit, so later rows are not tried even
                ' if their group still has room; the status reports how many were added.
                If Not CanAddOption(optionItem, False) Then Exit For
                AddSelectedComponent(BuildSelectedComponent(optionItem))
                added += 1
            Next
            ' The price is updated once after the loop rather than once per row.
            UpdateAutoPrice()
            SetStatus("Added " & added.ToString() & " package component(s).")
        End Sub

        Private Function CanAddOption(optionItem As ModernPosPackageComponentOptionModel, Optional showMessage As Boolean = True) As Boolean
            ' The package-wide limit is checked first: with MaxPackageLevel 3 and three selected
            ' rows, any further option is refused whatever its group.
            If selectionModel.MaxPackageLevel > 0 AndAlso selectedGrid.Rows.Count >= selectionModel.MaxPackageLevel Then
                If showMessage Then SetStatus("Package limit reached: " & selectionModel.MaxPackageLevel.ToString())
                Return False
            End If
            Dim group = FindGroup(optionItem.GroupId)
            ' Then the per-group limit: a group with MaxItemLevel 2 that already holds two rows
            ' refuses a third; an option whose group is not found passes this check.
            If group IsNot Nothing AndAlso group.MaxItemLevel > 0 Then
                Dim count = CountSelectedForGroup(group.PackageId)
                If count >= group.MaxItemLevel Then
                    If showMessage Then SetStatus(group.DisplayName & " limit reached: " & group.MaxItemLevel.ToString())
                    Return False
                End If
            End If
            Return True
        End Function

        Private Function CurrentOption() As ModernPosPackageComponentOptionModel
            ' CurrentRow is preferred, and SelectedRows covers a selection without a current row.
            If optionGrid.CurrentRow IsNot Nothing Then Return TryCast(optionGrid.CurrentRow.Tag, ModernPosPackageComponentOptionModel)
            If optionGrid.SelectedRows.Count > 0 Then Return TryCast(optionGrid.SelectedRows(0).Tag, ModernPosPackageComponentOptionModel)
            Return Nothing
        End Function

        Private Sub AddSelectedComponent(component As ModernPosSelectedPackageComponentModel)
            If component Is Nothing Then Return
            ' refreshing stays set while the row is added and styled, so the change handler does
            ' not react to these values.
            refreshing = True
            ' Total starts from the component's NetPrice and is refreshed later by
            ' RefreshSelectedTotals.
            Dim rowIndex = selectedGrid.Rows.Add(component.DisplayName, component.PackageGroupName, component.Quantity, component.UnitPrice, component.NetPrice)
            Dim row = selectedGrid.Rows(rowIndex)
            row.Tag = component
            If Not component.AllowChangeQuantity Then
                ' Locked quantity: the cell is made read-only and greyed, backed up by the check
                ' in SelectedGridCellBeginEdit.
                row.Cells("Qty").ReadOnly = True
                row.Cells("Qty").Style.BackColor = Color.FromArgb(241, 245, 249)
                row.Cells("Qty").Style.ForeColor = PosLayoutStyler.Muted
            End If
            selectedGrid.ClearSelection()
            row.Selected = True
            ' The new row becomes current, so Delete or Remove act on it straight away.
            selectedGrid.CurrentCell = row.Cells("Item")
            refreshing = False
        End Sub

        Private Function BuildSelectedComponent(optionItem As ModernPosPackageComponentOptionModel) As ModernPosSelectedPackageComponentModel
            ' A new component is built for each add, so adding the same option twice gives two
            ' independent rows. Quantity and factor fall back to 1 when the option gives zero or
            ' less, e.g. Quantity 0 becomes 1.
            Return New ModernPosSelectedPackageComponentModel() With {
                .GroupId = optionItem.GroupId,
                .PackageGroupName = optionItem.GroupName,
                .ItemCode = optionItem.ItemCode,
                .Barcode = optionItem.Barcode,
                .Unit = optionItem.Unit,
                .ItemName = optionItem.ItemName,
                .ArabicName = optionItem.ArabicName,
                .Quantity = If(optionItem.Quantity > 0D, optionItem.Quantity, 1D),
                .UnitPrice = optionItem.UnitPrice,
                .Factor = If(optionItem.Factor > 0D, optionItem.Factor, 1D),
                .Cost = optionItem.Cost,
                .AllowChangeQuantity = optionItem.AllowChangeQuantity,
                .TranType = "SA"
            }
        End Function

        Private Sub RemoveSelectedComponent()
            ' Acts on the current row only.
            If selectedGrid.CurrentRow Is Nothing Then
                SetStatus("Select a package item to remove.")
                Return
            End If
            selectedGrid.Rows.Remove(selectedGrid.CurrentRow)
            ' Removing or clearing rows also recomputes the auto price, which drops to 0 once the
            ' grid is empty.
            UpdateAutoPrice()
            SetStatus("Selected package items: " & selectedGrid.Rows.Count.ToString())
        End Sub

        Private Sub ClearSelectedComponents()
            selectedGrid.Rows.Clear()
            UpdateAutoPrice()
            SetStatus("Package selection cleared.")
        End Sub

        Private Function FindGroup(groupId As Integer) As ModernPosPackageGroupModel
            If selectionModel.Groups Is Nothing Then Return Nothing
            ' Returns the first group with the given PackageId, skipping null entries in Groups,
            ' or Nothing when none matches.
            Return selectionModel.Groups.FirstOrDefault(Function(item) item IsNot Nothing AndAlso item.PackageId = groupId)
        End Function

        Private Function CountSelectedForGroup(groupId As Integer) As Integer
            Dim count As Integer = 0
            ' Counts rows, not quantities: one row with Qty 5 counts as one toward the group
            ' limit.
            For Each row As DataGridViewRow In selectedGrid.Rows
                Dim component = TryCast(row.Tag, ModernPosSelectedPackageComponentModel)
                If component IsNot Nothing AndAlso component.GroupId = groupId Then count += 1
            Next
            Return count
        End Function

        ''' <summary>
        ''' Copies cell values back into the row models; every reader of the components runs this
        ''' first.
        ''' </summary>
        Private Sub SyncSelectedRows()
            For Each row As DataGridViewRow In selectedGrid.Rows
                Dim component = TryCast(row.Tag, ModernPosSelectedPackageComponentModel)
                If component Is Nothing Then Continue For
                ' A null or unparseable cell keeps the model's previous value, and negatives are
                ' then clamped to 0.
                component.Quantity = ParseCellDecimal(row.Cells("Qty").Value, component.Quantity)
                component.UnitPrice = ParseCellDecimal(row.Cells("Price").Value, component.UnitPrice)
                If component.Quantity < 0D Then component.Quantity = 0D
                If component.UnitPrice < 0D Then component.UnitPrice = 0D
            Next
        End Sub

        Private Sub RefreshSelectedTotals()
            ' Writes each row's NetPrice into Total with refreshing set, so these writes are not
            ' treated as user edits.
            refreshing = True
            For Each row As DataGridViewRow In selectedGrid.Rows
                Dim component = TryCast(row.Tag, ModernPosSelectedPackageComponentModel)
                If component IsNot Nothing Then row.Cells("Total").Value = component.NetPrice
            Next
            refreshing = False
        End Sub

        Private Sub UpdateAutoPrice()
            SyncSelectedRows()
            RefreshSelectedTotals()
            ' Sync and totals run even with auto price off, so the Total column stays current.
            If Not autoPriceCheck.Checked Then Return
            Dim total As Decimal = 0D
            For Each row As DataGridViewRow In selectedGrid.Rows
                Dim component = TryCast(row.Tag, ModernPosSelectedPackageComponentModel)
                If component IsNot Nothing Then total += component.NetPrice
            Next
            ' The box gets the sum of the rows' NetPrice values, e.g. rows of 10 and 5.5 give
            ' 15.5.
            unitPriceBox.Text = total.ToString("0.##")
        End Sub

        Private Function ValidateSelection() As Boolean
            SyncSelectedRows()
            ' Checks run in this order: at least one row, a positive package price, then each
            ' row's quantity and price. The first failure sets the status, moves focus to the
            ' field at fault and stops.
            If selectedGrid.Rows.Count = 0 Then
                SetStatus("Select at least one package component.")
                Return False
            End If
            ' Reads the box through UnitPrice, so "0", blank or unreadable text all fail here.
            If UnitPrice <= 0D Then
                SetStatus("Package unit price must be greater than zero.")
                unitPriceBox.Focus()
                Return False
            End If
            For Each row As DataGridViewRow In selectedGrid.Rows
                Dim component = TryCast(row.Tag, ModernPosSelectedPackageComponentModel)
                If component Is Nothing Then Continue For
                If component.Quantity <= 0D Then
                    SetStatus("Quantity must be greater than zero for " & component.DisplayName & ".")
                    selectedGrid.CurrentCell = row.Cells("Qty")
                    Return False
                End If
                If component.UnitPrice < 0D Then
                    SetStatus("Price cannot be negative for " & component.DisplayName & ".")
                    selectedGrid.CurrentCell = row.Cells("Price")
                    Return False
                End If
            Next
            Return True
        End Function

        Private Sub OkButtonClick(sender As Object, e As EventArgs)
            ' Resetting DialogResult to None keeps the dialog open when validation fails;
            ' OnFormClosing checks again on close.
            If Not ValidateSelection() Then DialogResult = DialogResult.None
        End Sub

        Private Sub SetStatus(message As String)
            ' A null message becomes empty text.
            statusLabel.Text = If(message, "")
        End Sub

        ''' <summary>
        ''' Field-by-field copy that also carries fields BuildSelectedComponent does not set, such
        ''' as TranId, SubTranId, SalesRep, SalesMan and Serial, so preloaded components keep them.
        ''' </summary>
        Private Shared Function CloneComponent(component As ModernPosSelectedPackageComponentModel) As ModernPosSelectedPackageComponentModel
            If component Is Nothing Then Return Nothing
            Return New ModernPosSelectedPackageComponentModel() With {
                .TranId = component.TranId,
                .SubTranId = component.SubTranId,
                .GroupId = component.GroupId,
                .PackageGroupName = component.PackageGroupName,
                .ItemCode = component.ItemCode,
                .Barcode = component.Barcode,
                .Unit = component.Unit,
                .ItemName = component.ItemName,
                .ArabicName = component.ArabicName,
                .Quantity = component.Quantity,
                .UnitPrice = component.UnitPrice,
                .Factor = component.Factor,
                .Cost = component.Cost,
                .AllowChangeQuantity = component.AllowChangeQuantity,
                .SalesRep = component.SalesRep,
                .RepPercentage = component.RepPercentage,
                .SalesMan = component.SalesMan,
                .Serial = component.Serial,
                .TranType = component.TranType
            }
        End Function

        Private Shared Function ParseCellDecimal(value As Object, defaultValue As Decimal) As Decimal
            If value Is Nothing Then Return defaultValue
            ' Cell values are turned into text in the current culture before parsing, so a Decimal
            ' stored by the grid converts back through ParseDecimal.
            Return ParseDecimal(Convert.ToString(value, Globalization.CultureInfo.CurrentCulture), defaultValue)
        End Function

        Private Shared Function ParseDecimal(text As String, defaultValue As Decimal) As Decimal
            Dim value As Decimal
            ' The current culture is tried first, then the invariant culture; NumberStyles.Any
            ' also accepts currency symbols, signs and group separators. Text that neither culture
            ' accepts, including Nothing, returns defaultValue.
            If Decimal.TryParse(If(text, ""), Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, value) Then Return value
            If Decimal.TryParse(If(text, ""), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, value) Then Return value
            Return defaultValue
        End Function

    End Class
End Namespace
