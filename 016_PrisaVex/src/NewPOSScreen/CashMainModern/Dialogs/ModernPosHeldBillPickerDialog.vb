' Lets the cashier pick one held bill to reopen. The constructor copies the non-null bills into
' allBills, builds a search box, a read-only single-select grid and a status line, then wires the
' handlers and fills the grid. Each change to the search text calls PopulateGrid, which filters
' allBills, rebuilds the rows newest first and stores each bill model in its row's Tag. Grid
' selection, double-click and the first-row default all read the chosen bill back from a row's Tag
' into selectedBillValue. Callers read that value through SelectedBill after the dialog closes.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Dialogs

    Public Class ModernPosHeldBillPickerDialog
        Inherits ModernPosDialogBase

        ''' <summary>
        ''' The bills passed in, minus null entries. Every filter starts from this full list, so
        ''' clearing the search brings every bill back.
        ''' </summary>
        Private ReadOnly allBills As List(Of ModernPosHeldBillSummaryModel)
        Private ReadOnly searchBox As TextBox
        Private ReadOnly grid As DataGridView
        Private ReadOnly statusLabel As Label
        ''' <summary>
        ''' The bill the caller receives. It is Nothing whenever the grid shows no rows.
        ''' </summary>
        Private selectedBillValue As ModernPosHeldBillSummaryModel

        Public Sub New(bills As IEnumerable(Of ModernPosHeldBillSummaryModel))
            MyBase.New("Open Held Bill")
            MinimumSize = New Size(720, 500)
            Size = New Size(860, 600)

            BtnOk.Text = "Open"
            BtnOk.AccessibleName = "Open selected held bill"
            BtnCancel.Text = "Cancel"
            ' A null sequence gives an empty list, so the dialog opens with zero rows instead of
            ' failing. ToList builds a new list, so later changes to the source sequence do not
            ' reach the grid.
            allBills = If(bills Is Nothing, New List(Of ModernPosHeldBillSummaryModel)(), bills.Where(Function(item) item IsNot Nothing).ToList())

            Dim rootLayout As New TableLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 1,
                .RowCount = 3,
                .Padding = Padding.Empty,
                .Margin = Padding.Empty,
                .BackColor = Color.Transparent
            }
            ' The search row is 62 px, the grid takes all remaining height and the status line is
            ' 34 px.
            rootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 62))
            rootLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
            rootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 34))

            Dim searchShell = CreateFieldShell()
            searchShell.Margin = New Padding(0, 0, 0, 12)
            searchShell.Padding = New Padding(14, 8, 14, 8)
            searchBox = New TextBox() With {
                .BorderStyle = BorderStyle.None,
                .Dock = DockStyle.Fill,
                .Font = New Font("Segoe UI", 13.0F, FontStyle.Bold),
                .BackColor = Color.FromArgb(248, 250, 252),
                .ForeColor = Color.FromArgb(15, 23, 42),
                .AccessibleName = "Search held bills",
                .Margin = New Padding(0, 8, 0, 0)
            }
            searchShell.Controls.Add(searchBox)

            ' Read-only, full-row, single selection means a click or arrow key always picks
            ' exactly one whole bill. StandardTab lets Tab leave the grid instead of moving
            ' between cells.
            grid = New DataGridView() With {
                .Dock = DockStyle.Fill,
                .AllowUserToAddRows = False,
                .AllowUserToDeleteRows = False,
                .AllowUserToResizeRows = False,
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                .BackgroundColor = Color.White,
                .BorderStyle = BorderStyle.None,
                .CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal,
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None,
                .ColumnHeadersHeight = 42,
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing,
                .EnableHeadersVisualStyles = False,
                .GridColor = Color.FromArgb(226, 232, 240),
                .MultiSelect = False,
                .ReadOnly = True,
                .RowHeadersVisible = False,
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                .StandardTab = True,
                .Font = New Font("Segoe UI", 10.0F, FontStyle.Regular)
            }
            grid.RowTemplate.Height = 58
            grid.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
            grid.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(71, 85, 105)
            grid.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)
            grid.DefaultCellStyle.BackColor = Color.White
            grid.DefaultCellStyle.ForeColor = Color.FromArgb(15, 23, 42)
            grid.DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
            grid.DefaultCellStyle.SelectionForeColor = Color.FromArgb(15, 23, 42)
            ' The first argument is the column key used by FillWeight and CurrentCell below. The
            ' second is the header caption users see.
            grid.Columns.Add("BillNo", "Bill")
            grid.Columns.Add("OrderMode", "Mode")
            grid.Columns.Add("NetAmount", "Total")
            grid.Columns.Add("SalesDate", "Time")
            grid.Columns.Add("Remark", "Remark")
            ' Fill columns share the grid width in proportion to these weights. They sum to 100,
            ' so Remark gets about a third of the width and Total about a seventh.
            grid.Columns("BillNo").FillWeight = 16
            grid.Columns("OrderMode").FillWeight = 18
            grid.Columns("NetAmount").FillWeight = 14
            grid.Columns("SalesDate").FillWeight = 18
            grid.Columns("Remark").FillWeight = 34

            statusLabel = New Label() With {
                .Dock = DockStyle.Fill,
                .Font = New Font("Segoe UI", 9.0F, FontStyle.Regular),
                .ForeColor = Color.FromArgb(100, 116, 139),
                .TextAlign = ContentAlignment.MiddleLeft
            }

            rootLayout.Controls.Add(searchShell, 0, 0)
            rootLayout.Controls.Add(grid, 0, 1)
            rootLayout.Controls.Add(statusLabel, 0, 2)
            BodyPanel.Controls.Add(rootLayout)

            ' Wired before the first PopulateGrid, so the initial fill runs through the same path
            ' as a search.
            AddHandler searchBox.TextChanged, AddressOf SearchBoxTextChanged
            AddHandler grid.SelectionChanged, AddressOf GridSelectionChanged
            AddHandler grid.CellDoubleClick, AddressOf GridCellDoubleClick
            AddHandler BtnOk.Click, AddressOf BtnOkClick
            PopulateGrid("")
        End Sub

        ''' <summary>
        ''' Read after the dialog closes. Nothing means no bill was chosen.
        ''' </summary>
        Public ReadOnly Property SelectedBill As ModernPosHeldBillSummaryModel
            Get
                Return selectedBillValue
            End Get
        End Property

        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            ' The search box takes focus so typing filters at once. The first row is selected
            ' again now that the grid is on screen; selectedBillValue already holds that bill from
            ' PopulateGrid.
            searchBox.Focus()
            If grid.Rows.Count > 0 Then
                grid.Rows(0).Selected = True
                grid.CurrentCell = grid.Rows(0).Cells("BillNo")
            End If
        End Sub

        Private Sub SearchBoxTextChanged(sender As Object, e As EventArgs)
            PopulateGrid(searchBox.Text)
        End Sub

        ''' <summary>
        ''' Rebuilds the grid from allBills for the given search text. It resets the selection to
        ''' the first visible row and updates the status count.
        ''' </summary>
        Private Sub PopulateGrid(filter As String)
            Dim query As String = If(filter, "").Trim()
            Dim visibleBills As IEnumerable(Of ModernPosHeldBillSummaryModel) = allBills
            ' A blank or whitespace query shows every bill. Otherwise a bill stays if its bill
            ' number, mode or remark contains the query, ignoring case; amount and time are not
            ' searched. For example, "ab" keeps bill "XAB1" and a bill whose remark is "Tab 3".
            If Not String.IsNullOrWhiteSpace(query) Then
                visibleBills = visibleBills.Where(Function(item) ContainsText(item.BillNo, query) OrElse ContainsText(item.DisplayOrderMode, query) OrElse ContainsText(item.HoldRemark, query))
            End If

            ' Layout is suspended while every row is cleared and re-added, then resumed once, so
            ' the grid does not redraw per row.
            grid.SuspendLayout()
            grid.Rows.Clear()
            ' Newest SalesDate comes first. Each row's Tag keeps the model itself, so selection
            ' maps back to the bill without parsing cell text.
            For Each item In visibleBills.OrderByDescending(Function(row) row.SalesDate)
                ' A default (Nothing) SalesDate shows as a blank cell. Other dates show day/month
                ' and 24-hour time.
                Dim rowIndex = grid.Rows.Add(item.BillNo, item.DisplayOrderMode, item.NetAmount.ToString("N2"), If(item.SalesDate = Nothing, "", item.SalesDate.ToString("dd/MM HH:mm")), item.HoldRemark)
                grid.Rows(rowIndex).Tag = item
            Next
            ' Cleared before reselecting. If the filter leaves no rows it stays Nothing, and OK
            ' then shows a prompt instead of returning a stale bill.
            selectedBillValue = Nothing
            statusLabel.Text = grid.Rows.Count.ToString("N0") & " held bill(s). Select one and press Enter."
            grid.ResumeLayout()
            ' The first row is selected and selectedBillValue is assigned directly, so the result
            ' does not depend on whether SelectionChanged fires during these assignments.
            If grid.Rows.Count > 0 Then
                grid.Rows(0).Selected = True
                grid.CurrentCell = grid.Rows(0).Cells("BillNo")
                selectedBillValue = TryCast(grid.Rows(0).Tag, ModernPosHeldBillSummaryModel)
            End If
        End Sub

        Private Sub GridSelectionChanged(sender As Object, e As EventArgs)
            ' Keeps selectedBillValue in step with clicks and arrow keys. With no current row
            ' there is no selection.
            If grid.CurrentRow Is Nothing Then
                selectedBillValue = Nothing
            Else
                selectedBillValue = TryCast(grid.CurrentRow.Tag, ModernPosHeldBillSummaryModel)
            End If
        End Sub

        Private Sub GridCellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
            ' A RowIndex of -1 means the column header was double-clicked, so nothing is chosen.
            If e Is Nothing OrElse e.RowIndex < 0 Then Return
            selectedBillValue = TryCast(grid.Rows(e.RowIndex).Tag, ModernPosHeldBillSummaryModel)
            If selectedBillValue Is Nothing Then Return
            ' Setting OK before Close lets the caller treat a double-click exactly like pressing
            ' Open.
            DialogResult = DialogResult.OK
            Close()
        End Sub

        Private Sub BtnOkClick(sender As Object, e As EventArgs)
            ' With nothing selected the status line asks for a choice. Resetting the form's
            ' DialogResult to None cancels any close a preset button result would cause, so the
            ' dialog stays open.
            If selectedBillValue Is Nothing Then
                statusLabel.Text = "Select a held bill before opening."
                DialogResult = DialogResult.None
            End If
        End Sub

        Private Shared Function ContainsText(value As String, query As String) As Boolean
            ' A blank value or query never matches. PopulateGrid only calls this with a non-blank
            ' query, so empty fields simply drop out of the match.
            If String.IsNullOrWhiteSpace(value) OrElse String.IsNullOrWhiteSpace(query) Then Return False
            Return value.IndexOf(query, StringComparison.OrdinalIgnoreCase) >= 0
        End Function
    End Class

End Namespace
