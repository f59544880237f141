' A modal item search: the search box text is trimmed and handed to a provider function once at
' construction and again on every text change. The returned items fill a read-only grid whose rows
' keep their models in Tag. After each refresh the first row is made current. Enter in the box or
' grid, a row double-click and the Add button all go through AcceptCurrentSelection, which stores
' the current row's model and sets DialogResult to OK. Callers then read the Selected properties,
' which return the stored item once DialogResult is OK and otherwise read the grid's current row.
Imports System.Drawing
Imports System.Windows.Forms
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls
Imports PrisaVex.NewPOSScreen.CashMainModern.Layouts
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Dialogs
    ''' <summary>
    ''' Live catalogue search. Every keystroke re-queries the provider, and the chosen item is read
    ''' through the Selected* properties after OK.
    ''' </summary>
    Public Class ModernPosItemPickerDialog
        Inherits ModernPosDialogBase

        Private ReadOnly searchBox As TextBox
        Private ReadOnly grid As DataGridView
        Private ReadOnly statusLabel As Label
        ''' <summary>
        ''' Receives the trimmed search text and returns the matches. RefreshResults treats a
        ''' Nothing return or a thrown exception as an empty result, so neither reaches the caller
        ''' of the constructor.
        ''' </summary>
        Private ReadOnly searchProvider As Func(Of String, List(Of ModernPosItemModel))
        ''' <summary>
        ''' Assigned only by AcceptCurrentSelection, and CurrentSelectedItem only trusts it while
        ''' DialogResult is OK.
        ''' </summary>
        Private selectedItem As ModernPosItemModel

        ''' <summary>
        ''' With no query and no provider, the grid stays empty and the status line reads "No items
        ''' found".
        ''' </summary>
        Public Sub New()
            Me.New("", Nothing)
        End Sub

        ''' <summary>
        ''' The query prefills the box, but without a provider the result list is still empty.
        ''' </summary>
        Public Sub New(query As String)
            Me.New(query, Nothing)
        End Sub

        Public Sub New(query As String, provider As Func(Of String, List(Of ModernPosItemModel)))
            MyBase.New("Item Picker")
            MinimumSize = New Size(720, 480)
            Size = New Size(920, 620)
            ' A missing provider is replaced by one that returns an empty list. The dialog still
            ' opens, with no results.
            searchProvider = If(provider, Function(searchText As String) New List(Of ModernPosItemModel)())
            ' The base OK button becomes "Add". OkButtonClick decides whether it actually closes
            ' the dialog.
            BtnOk.Text = "Add"

            ' Three stacked rows: a fixed 68-pixel search panel, a fixed 28-pixel status line, and
            ' the grid taking all remaining height.
            Dim layout As New TableLayoutPanel With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 1,
                .RowCount = 3,
                .Margin = Padding.Empty,
                .Padding = Padding.Empty,
                .BackColor = Color.Transparent
            }
            layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 68))
            layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 28))
            layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))

            ' searchBox must be assigned before CreateSearchPanel runs at the Controls.Add below,
            ' because that method places this field into its own row.
            searchBox = CreateSearchBox(query)
            statusLabel = PosLayoutStyler.CreateLabel("", 9.0F, FontStyle.Bold, PosLayoutStyler.Muted)
            statusLabel.TextAlign = ContentAlignment.MiddleLeft
            grid = CreateGrid()

            layout.Controls.Add(CreateSearchPanel(), 0, 0)
            layout.Controls.Add(statusLabel, 0, 1)
            layout.Controls.Add(grid, 0, 2)

            BodyPanel.Controls.Add(layout)

            ' The handler is attached after the search box already holds the initial query, so
            ' that text does not trigger a search. The explicit RefreshResults below does.
            AddHandler searchBox.TextChanged, AddressOf SearchBoxTextChanged
            AddHandler searchBox.KeyDown, AddressOf SearchBoxKeyDown
            AddHandler grid.KeyDown, AddressOf GridKeyDown
            AddHandler grid.CellDoubleClick, AddressOf GridCellDoubleClick
            AddHandler BtnOk.Click, AddressOf OkButtonClick

            ' By this point the grid, status label and provider are all set, so the guard at the
            ' top of RefreshResults lets the first query through.
            RefreshResults()
        End Sub

        ''' <summary>
        ''' Goes through CurrentSelectedItem, so after acceptance it reports the accepted item, and
        ''' before that whatever row is current in the grid.
        ''' </summary>
        Public ReadOnly Property SelectedCode As String
            Get
                Dim item = CurrentSelectedItem()
                Return If(item Is Nothing, "", item.Code)
            End Get
        End Property

        Public ReadOnly Property SelectedBarcode As String
            Get
                Dim item = CurrentSelectedItem()
                ' With no item chosen, barcode and name fall back to the typed search text, while
                ' SelectedCode falls back to "".
                Return If(item Is Nothing, searchBox.Text.Trim(), item.Barcode)
            End Get
        End Property

        Public ReadOnly Property SelectedName As String
            Get
                Dim item = CurrentSelectedItem()
                Return If(item Is Nothing, searchBox.Text.Trim(), item.DisplayName)
            End Get
        End Property

        ''' <summary>
        ''' Unlike SelectedBarcode and SelectedName, this has no text fallback. It is Nothing when
        ''' no row is current or the row's Tag holds no model.
        ''' </summary>
        Public ReadOnly Property SelectedCatalogItem As ModernPosItemModel
            Get
                Return CurrentSelectedItem()
            End Get
        End Property

        ''' <summary>
        ''' Focusing and selecting the search text means the first keystroke replaces the prefilled
        ''' query and starts a new search.
        ''' </summary>
        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            searchBox.Focus()
            searchBox.SelectAll()
            ' The first row is selected again on show so Enter can accept it immediately.
            If grid.Rows.Count > 0 Then
                grid.Rows(0).Selected = True
            End If
        End Sub

        ''' <summary>
        ''' Wraps a fixed 92-pixel "Search" label and the search box, which fills the rest of the
        ''' width, in a rounded panel.
        ''' </summary>
        Private Function CreateSearchPanel() As Control
            Dim shell As New ModernRoundedPanel With {
                .Dock = DockStyle.Fill,
                .Margin = Padding.Empty,
                .Padding = New Padding(14, 8, 14, 8),
                .FillColor = PosLayoutStyler.SoftBack,
                .BorderColor = PosLayoutStyler.BorderColor,
                .CornerRadius = 10
            }

            Dim row As New TableLayoutPanel With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 2,
                .RowCount = 1,
                .Margin = Padding.Empty,
                .Padding = Padding.Empty,
                .BackColor = Color.Transparent
            }
            row.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 92))
            row.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            row.Controls.Add(PosLayoutStyler.CreateLabel("Search", 9.0F, FontStyle.Bold, PosLayoutStyler.Muted), 0, 0)
            row.Controls.Add(searchBox, 1, 0)

            shell.Controls.Add(row)
            Return shell
        End Function

        ''' <summary>
        ''' A Nothing query becomes an empty box rather than failing.
        ''' </summary>
        Private Shared Function CreateSearchBox(query As String) As TextBox
            Return New TextBox With {
                .Dock = DockStyle.Fill,
                .Font = New Font("Segoe UI", 16.0F, FontStyle.Bold),
                .Text = If(query, ""),
                .BorderStyle = BorderStyle.None,
                .BackColor = PosLayoutStyler.SoftBack,
                .ForeColor = PosLayoutStyler.Ink,
                .Margin = New Padding(0, 14, 0, 0),
                .AccessibleName = "Item search",
                .AccessibleDescription = "Search by barcode, item code, item name, Arabic name, or group"
            }
        End Function

        ''' <summary>
        ''' Builds a read-only, single-row, full-row-select grid whose columns share the width by
        ''' FillWeight. The weights sum to 72+96+220+60+70+64 = 582, so the Item column gets
        ''' 220/582, about 38% of the width.
        ''' </summary>
        Private Shared Function CreateGrid() As DataGridView
            Dim result As New DataGridView With {
                .Dock = DockStyle.Fill,
                .ReadOnly = True,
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
                .GridColor = PosLayoutStyler.BorderColor,
                .RowTemplate = New DataGridViewRow() With {.Height = 46, .MinimumHeight = 46},
                .ColumnHeadersHeight = 42,
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing,
                .EnableHeadersVisualStyles = False,
                .Margin = New Padding(0, 6, 0, 0),
                .StandardTab = True,
                .ShowEditingIcon = False,
                .ShowCellToolTips = True
            }

            result.ColumnHeadersDefaultCellStyle.BackColor = PosLayoutStyler.PrimarySoft
            result.ColumnHeadersDefaultCellStyle.ForeColor = PosLayoutStyler.PrimaryDark
            result.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 9.5F, FontStyle.Bold)
            result.ColumnHeadersDefaultCellStyle.Padding = New Padding(12, 0, 12, 0)

            result.DefaultCellStyle.Font = New Font("Segoe UI", 10.5F, FontStyle.Regular)
            result.DefaultCellStyle.ForeColor = PosLayoutStyler.Ink
            result.DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
            result.DefaultCellStyle.SelectionForeColor = PosLayoutStyler.Ink
            result.DefaultCellStyle.Padding = New Padding(12, 0, 12, 0)
            result.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)

            ' The column order must match the value order passed to Rows.Add in RefreshResults.
            ' The "Name" column name is also what the code uses when setting CurrentCell.
            result.Columns.Add(CreateGridColumn("Code", "Code", 72, DataGridViewContentAlignment.MiddleLeft))
            result.Columns.Add(CreateGridColumn("Barcode", "Barcode", 96, DataGridViewContentAlignment.MiddleLeft))
            result.Columns.Add(CreateGridColumn("Name", "Item", 220, DataGridViewContentAlignment.MiddleLeft))
            result.Columns.Add(CreateGridColumn("Unit", "Unit", 60, DataGridViewContentAlignment.MiddleLeft))
            result.Columns.Add(CreateGridColumn("Price", "Price", 70, DataGridViewContentAlignment.MiddleRight))
            result.Columns.Add(CreateGridColumn("OnHand", "Stock", 64, DataGridViewContentAlignment.MiddleRight))
            Return result
        End Function

        ''' <summary>
        ''' Columns are not sortable, so rows stay in provider order and row 0 is always the
        ''' provider's first non-null result.
        ''' </summary>
        Private Shared Function CreateGridColumn(name As String, header As String, fillWeight As Single, alignment As DataGridViewContentAlignment) As DataGridViewTextBoxColumn
            Dim column As New DataGridViewTextBoxColumn With {
                .Name = name,
                .HeaderText = header,
                .FillWeight = fillWeight,
                .SortMode = DataGridViewColumnSortMode.NotSortable
            }
            column.DefaultCellStyle.Alignment = alignment
            Return column
        End Function

        ''' <summary>
        ''' Runs for every change to the text, calling the provider synchronously on the UI thread
        ''' each time.
        ''' </summary>
        Private Sub SearchBoxTextChanged(sender As Object, e As EventArgs)
            RefreshResults()
        End Sub

        ''' <summary>
        ''' Down and Enter are taken over only when the grid has rows. Any other key, or Enter on an
        ''' empty grid, is not handled here.
        ''' </summary>
        Private Sub SearchBoxKeyDown(sender As Object, e As KeyEventArgs)
            If e Is Nothing Then
                Return
            End If

            If e.KeyCode = Keys.Down AndAlso grid.Rows.Count > 0 Then
                grid.Focus()
                ' Down moves into the grid only when it has rows. Otherwise the key is left to the
                ' text box.
                grid.CurrentCell = grid.Rows(0).Cells("Name")
                ' Marking the key handled and suppressing the key press keeps it from also acting
                ' inside the text box.
                e.Handled = True
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.Enter AndAlso grid.Rows.Count > 0 Then
                ' AcceptCurrentSelection has already set DialogResult to OK, so the dialog closes
                ' reporting OK. If nothing is current, the dialog stays open.
                If AcceptCurrentSelection() Then
                    Close()
                End If
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End Sub

        Private Sub GridKeyDown(sender As Object, e As KeyEventArgs)
            If e Is Nothing Then
                Return
            End If

            ' Enter accepts the current row even when the grid has focus, matching the search box
            ' behaviour.
            If e.KeyCode = Keys.Enter Then
                If AcceptCurrentSelection() Then
                    Close()
                End If
                e.Handled = True
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.F3 Then
                searchBox.Focus()
                searchBox.SelectAll()
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End Sub

        Private Sub GridCellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
            ' RowIndex -1 is the header row, so double-clicking a header adds nothing.
            If e Is Nothing OrElse e.RowIndex < 0 Then
                Return
            End If

            If AcceptCurrentSelection() Then
                Close()
            End If
        End Sub

        ''' <summary>
        ''' When an item is current, AcceptCurrentSelection sets DialogResult to OK and the Add
        ''' button closes the dialog normally.
        ''' </summary>
        Private Sub OkButtonClick(sender As Object, e As EventArgs)
            If Not AcceptCurrentSelection() Then
                ' With no current item, resetting DialogResult to None keeps the dialog open.
                DialogResult = DialogResult.None
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds the grid from scratch for the current text, then makes the first row current
        ''' and writes a status line. It is called from the constructor and from every TextChanged.
        ''' </summary>
        Private Sub RefreshResults()
            ' Returns early if the grid has not been created yet.
            If grid Is Nothing OrElse searchProvider Is Nothing Then
                Return
            End If

            ' The text is trimmed before querying, so "  milk " and "milk" send the same query to
            ' the provider.
            Dim query = If(searchBox.Text, "").Trim()
            Dim results As List(Of ModernPosItemModel)
            Dim searchFailed As Boolean = False
            Try
                ' If the provider throws, its message goes to the status label and the grid is
                ' cleared rather than keeping stale rows.
                results = searchProvider(query)
            Catch ex As Exception
                searchFailed = True
                statusLabel.Text = "Search failed: " & ex.Message
                results = New List(Of ModernPosItemModel)()
            End Try

            ' A Nothing result is handled like an empty list, leading to the "No items found"
            ' status.
            If results Is Nothing Then
                results = New List(Of ModernPosItemModel)()
            End If

            ' Layout is suspended while all rows are cleared and re-added, and resumed once the
            ' first row has been made current.
            grid.SuspendLayout()
            ' Clearing the rows also drops the old current row. Until a new first row is set,
            ' CurrentSelectedItem finds no row.
            grid.Rows.Clear()
            ' Null entries are skipped. Each row's Tag holds its model, so selection reads the
            ' model rather than the formatted cell text.
            For Each item In results.Where(Function(x) x IsNot Nothing)
                ' Unit falls back to Unit when UnitName is blank. In an English culture, price
                ' 1234.5 shows as "1,234.50"; stock 3.5 shows "3.5" and stock 2 shows "2".
                Dim rowIndex = grid.Rows.Add(item.Code, item.Barcode, item.DisplayName, If(String.IsNullOrWhiteSpace(item.UnitName), item.Unit, item.UnitName), item.Price.ToString("N2"), item.OnHand.ToString("0.##"))
                grid.Rows(rowIndex).Tag = item
            Next
            ' Making the first row current means Enter or Add picks it without a tap.
            If grid.Rows.Count > 0 Then
                grid.Rows(0).Selected = True
                grid.CurrentCell = grid.Rows(0).Cells("Name")
            End If
            grid.ResumeLayout()

            If searchFailed Then
                ' The search error message stays in the status label.
            ElseIf grid.Rows.Count = 0 Then
                statusLabel.Text = "No items found. Check item sync, location, or price list."
            Else
                ' The count is formatted with N0. For example, 1234 results shows "1,234 item(s)."
                ' in an English culture.
                statusLabel.Text = grid.Rows.Count.ToString("N0") & " item(s). Enter/double-click to add selected item."
            End If
        End Sub

        ''' <summary>
        ''' Returns False and changes nothing when no row is current. Otherwise it records the item
        ''' and sets DialogResult to OK, which the Enter, double-click and Add paths all rely on.
        ''' </summary>
        Private Function AcceptCurrentSelection() As Boolean
            Dim item = CurrentSelectedItem()
            If item Is Nothing Then
                Return False
            End If

            selectedItem = item
            DialogResult = DialogResult.OK
            Return True
        End Function

        ''' <summary>
        ''' First checks for an item already accepted with OK, then falls back to the model in the
        ''' grid's current row.
        ''' </summary>
        Private Function CurrentSelectedItem() As ModernPosItemModel
            ' Once accepted with OK, the stored item is returned even if the grid's current row
            ' changes afterwards.
            If selectedItem IsNot Nothing AndAlso DialogResult = DialogResult.OK Then
                Return selectedItem
            End If

            If grid Is Nothing OrElse grid.CurrentRow Is Nothing Then
                Return Nothing
            End If
            ' A row without a model in its Tag yields Nothing.
            Return TryCast(grid.CurrentRow.Tag, ModernPosItemModel)
        End Function

    End Class
End Namespace
