''' <summary>
''' Lists Business Incubator contracts in a grid, filtered by search text and status, and routes
''' per-row actions to dialogs or repository calls. The constructor sets up the filters and the
''' popup actions menu, and OnLoad checks the access right before the first load. Each LoadContracts
''' call rebuilds the grid: it clears the columns, binds the new table, re-adds the Actions button
''' column, and then applies headers and layout. Clicking a row's Actions button stores that row in
''' _actionMenuRowIndex and shows the menu. A menu click reads the item's Tag, dispatches through
''' ExecuteRowAction, and then clears the stored row. Both statement commands share one options
''' dialog, which remembers the last layout and writes the chosen dates back to the date pickers.
''' </summary>
Public Class frm_business_incubator_operations
    ''' <summary>
    ''' These strings go into each menu item's Tag and are matched again in ExecuteRowAction's
    ''' Select Case, so the two always use the same values.
    ''' </summary>
    Private Const ActionSupplierInfo As String = "INFO"
    Private Const ActionEditContract As String = "EDIT"
    Private Const ActionDeactivateContract As String = "STOP"
    Private Const ActionDeleteDraft As String = "DELETE"
    Private Const ActionItems As String = "ITEMS"
    Private Const ActionRecalculateStock As String = "RECALCULATE_STOCK"
    Private Const ActionStatement As String = "STATEMENT"

    Private _actionsMenu As ContextMenuStrip
    ''' <summary>
    ''' Grid row whose Actions button opened the menu, with -1 meaning none; the menu click event
    ''' carries no row, so the row must be kept here between ShowActionsMenu and
    ''' ActionMenuItem_Click.
    ''' </summary>
    Private _actionMenuRowIndex As Integer = -1
    ''' <summary>
    ''' Layout chosen in the most recent statement options dialog; it starts at Thermal and
    ''' pre-selects the layout the next time the dialog opens.
    ''' </summary>
    Private _statementLayout As BusinessIncubatorStatementLayout = BusinessIncubatorStatementLayout.Thermal

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent because it sizes designer-created panels;
        ' ConfigureActionsMenu likewise needs the designer's components container to exist.
        ApplyProjectFormRules()
        ConfigureStatusFilter()
        ConfigureDateFilters()
        ConfigureActionsMenu()
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ' Re-applies the title panel width on every resize so it keeps following the action bar.
        ApplyProjectFormRules()
    End Sub

    Private Sub ApplyProjectFormRules()
        ' Guards against running before the designer controls are assigned, for example if a
        ' resize is raised while the form is still being built.
        If titlePanel IsNot Nothing AndAlso actionBar IsNot Nothing AndAlso actionBar.LeftPanel IsNot Nothing Then
            ' The width follows the left panel minus 4 pixels but never drops below 320; a
            ' 500-pixel panel gives 496, and a 200-pixel panel gives 320. The height is fixed at
            ' 46.
            Dim safeWidth As Integer = Math.Max(320, actionBar.LeftPanel.ClientSize.Width - 4)
            titlePanel.Size = New Size(safeWidth, 46)
        End If
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator", False) Then
            Code.MsgBox("Sorry, no authorization for Business Incubator operations.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' The close is queued with BeginInvoke so it runs after OnLoad finishes rather than
            ' inside the load sequence; the Return skips loading any contracts.
            BeginInvoke(New MethodInvoker(AddressOf Me.Close))
            Return
        End If
        LoadContracts()
    End Sub

    Private Sub ConfigureStatusFilter()
        _cmbStatus.BeginUpdate()
        Try
            _cmbStatus.Items.Clear()
            ' "ALL" is the first entry and is selected below; LoadContracts passes the selected
            ' item's text, so "ALL" reaches the repository as the status filter.
            _cmbStatus.Items.Add("ALL")
            _cmbStatus.Items.AddRange(BusinessIncubatorStatuses.All())
            _cmbStatus.SelectedIndex = 0
        Finally
            _cmbStatus.EndUpdate()
        End Try
    End Sub

    Private Sub ConfigureDateFilters()
        ' From starts unchecked, meaning no lower bound, and To is checked at today; these pickers
        ' are not read by LoadContracts and only seed the statement options dialog.
        _dtpFrom.Value = Date.Today
        _dtpFrom.Checked = False
        _dtpTo.Value = Date.Today
        _dtpTo.Checked = True
    End Sub

    Private Sub ConfigureActionsMenu()
        ' Creating the menu inside the components container ties its disposal to the form.
        _actionsMenu = New ContextMenuStrip(components)
        AddActionMenuItem("Info", ActionSupplierInfo)
        AddActionMenuItem("Edit", ActionEditContract)
        AddActionMenuItem("Stop", ActionDeactivateContract)
        AddActionMenuItem("Delete Draft", ActionDeleteDraft)
        AddActionMenuItem("Items", ActionItems)
        AddActionMenuItem("Recalculate Stock", ActionRecalculateStock)
        ' The separator sets the Statement entry apart from the contract actions above it.
        _actionsMenu.Items.Add(New ToolStripSeparator())
        AddActionMenuItem("Statement", ActionStatement)
    End Sub

    Private Sub AddActionMenuItem(text As String, actionName As String)
        Dim item As New ToolStripMenuItem(text)
        item.Tag = actionName
        AddHandler item.Click, AddressOf ActionMenuItem_Click
        _actionsMenu.Items.Add(item)
    End Sub

    Private Sub SearchChanged(sender As Object, e As EventArgs) Handles _txtSearch.TextChanged
        ' Restarting the timer on each keystroke debounces the search, so the grid reloads once
        ' typing pauses for the timer's interval instead of on every character.
        _searchTimer.Stop()
        _searchTimer.Start()
    End Sub

    Private Sub SearchTimer_Tick(sender As Object, e As EventArgs) Handles _searchTimer.Tick
        ' The timer is stopped first so a single pause triggers exactly one reload.
        _searchTimer.Stop()
        LoadContracts()
    End Sub

    Private Sub StatusChanged(sender As Object, e As EventArgs) Handles _cmbStatus.SelectedIndexChanged
        LoadContracts()
    End Sub

    Private Sub Refresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        LoadContracts()
    End Sub

    Private Sub ManagementStatement_Click(sender As Object, e As EventArgs) Handles btnManagementStatement.Click
        OpenManagementStatement()
    End Sub

    Private Sub Close_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub LoadContracts()
        Try
            ' Falls back to "ALL" when nothing is selected in the combo.
            Dim statusFilter As String = If(_cmbStatus.SelectedItem Is Nothing, "ALL", _cmbStatus.SelectedItem.ToString())
            ' If the search throws, control jumps to the Catch before the columns are cleared, so
            ' the grid keeps showing the previous results.
            Dim dt As DataTable = BusinessIncubatorRepository.SearchContracts(_txtSearch.Text, statusFilter, 1, 500)
            ' Clearing the columns first lets the grid regenerate them from the new table;
            ' AddActionColumns then re-adds the button column, which is not part of the data.
            _grid.Columns.Clear()
            _grid.DataSource = dt
            AddActionColumns()
            ApplyColumnHeaders()
            ApplyGridColumnLayout()
            ' The count shows the rows actually returned by this search, not the total number of
            ' contracts.
            contractsGridCard.SummaryText = "Contracts: " & dt.Rows.Count.ToString()
        Catch ex As Exception
            Code.MsgBox("Loading Business Incubator contracts failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub AddActionColumns()
        AddButtonColumn("btn_actions", "Actions", "Actions", 108)
    End Sub

    Private Sub AddButtonColumn(name As String, headerText As String, text As String, width As Integer)
        ' Skips the add if a column with this name already exists, so the grid never ends up with
        ' two Actions columns.
        If _grid.Columns.Contains(name) Then
            Return
        End If

        Dim column As New DataGridViewButtonColumn() With {
            .Name = name,
            .HeaderText = headerText,
            .Text = text,
            .UseColumnTextForButtonValue = True,
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
            .Width = width,
            .MinimumWidth = width
        }
        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        _grid.Columns.Add(column)
    End Sub

    Private Sub ApplyColumnHeaders()
        SetHeader("contract_id", "Contract ID")
        SetHeader("supp_code", "Supplier Code")
        SetHeader("supplier_name", "Supplier Name")
        SetHeader("supplier_short_name", "Short Name")
        SetHeader("mobile", "Mobile")
        SetHeader("contract_no", "Contract No")
        SetHeader("status", "Status")
        SetHeader("start_date", "Start")
        SetHeader("end_date", "End")
        SetHeader("commission_percent", "Commission %")
        SetHeader("shelf_rent_amount", "Shelf Rent")
        SetHeader("supplier_group_code", "Group Code")
        SetHeader("group_name", "POS Group")
        SetHeader("item_count", "Items")
    End Sub

    Private Sub ApplyGridColumnLayout()
        ' An empty grid has nothing to lay out.
        If _grid.Columns.Count = 0 Then
            Return
        End If

        _grid.SuspendLayout()
        Try
            ' Column-level sizing is used instead of grid-wide autosize, so the widths below stick
            ' and only supplier_name stretches to fill the remaining space.
            _grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            _grid.RowTemplate.Height = 34

            ' Hidden columns stay bound to the data, so SelectedContractId and the statement
            ' actions can still read contract_id and other values from them.
            HideColumn("contract_id")
            HideColumn("mobile")
            HideColumn("start_date")
            HideColumn("end_date")
            HideColumn("commission_percent")
            HideColumn("shelf_rent_amount")
            HideColumn("supplier_group_code")
            HideColumn("group_name")

            ' Display indexes 0 to 6 fix the visible order, with the Actions button always last;
            ' supplier_name gets Fill with a 100-pixel minimum.
            ConfigureTextColumn("supp_code", 0, 88, 88, DataGridViewAutoSizeColumnMode.None)
            ConfigureTextColumn("supplier_short_name", 1, 132, 132, DataGridViewAutoSizeColumnMode.None)
            ConfigureTextColumn("supplier_name", 2, 220, 100, DataGridViewAutoSizeColumnMode.Fill)
            ConfigureTextColumn("contract_no", 3, 96, 96, DataGridViewAutoSizeColumnMode.None)
            ConfigureTextColumn("status", 4, 82, 82, DataGridViewAutoSizeColumnMode.None)
            ConfigureTextColumn("item_count", 5, 58, 58, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleCenter)
            ConfigureButtonColumn("btn_actions", 6, 108)
        Finally
            _grid.ResumeLayout()
        End Try
    End Sub

    Private Sub SetHeader(columnName As String, headerText As String)
        ' Columns the query did not return are silently skipped, so a narrower result set does not
        ' throw here or in the helpers below.
        If _grid.Columns.Contains(columnName) Then
            _grid.Columns(columnName).HeaderText = headerText
        End If
    End Sub

    Private Sub HideColumn(columnName As String)
        If _grid.Columns.Contains(columnName) Then
            _grid.Columns(columnName).Visible = False
        End If
    End Sub

    Private Sub ConfigureTextColumn(columnName As String, displayIndex As Integer, width As Integer, minimumWidth As Integer, autoSizeMode As DataGridViewAutoSizeColumnMode,
                                    Optional alignment As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        If Not _grid.Columns.Contains(columnName) Then
            Return
        End If

        Dim column As DataGridViewColumn = _grid.Columns(columnName)
        ' Visible is forced on in case the column was hidden by an earlier configuration.
        column.Visible = True
        column.DisplayIndex = displayIndex
        column.Width = width
        column.MinimumWidth = minimumWidth
        column.AutoSizeMode = autoSizeMode
        column.DefaultCellStyle.Alignment = alignment
    End Sub

    Private Sub ConfigureButtonColumn(columnName As String, displayIndex As Integer, width As Integer)
        If Not _grid.Columns.Contains(columnName) Then
            Return
        End If

        Dim column As DataGridViewColumn = _grid.Columns(columnName)
        column.Visible = True
        column.DisplayIndex = displayIndex
        column.Width = width
        column.MinimumWidth = width
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    End Sub

    ''' <summary>
    ''' Returns 0 for a bad row, an empty cell or non-numeric text; for example "42" gives 42, while
    ''' "" gives 0, which ExecuteRowAction treats as no contract.
    ''' </summary>
    Private Function SelectedContractId(rowIndex As Integer) As Integer
        Dim value As String = SelectedRowText(rowIndex, "contract_id")
        Dim id As Integer
        If Integer.TryParse(value, id) Then
            Return id
        End If
        Return 0
    End Function

    Private Function SelectedRowText(rowIndex As Integer, columnName As String) As String
        ' An out-of-range row or missing column returns empty text instead of throwing; null and
        ' DBNull are also mapped to empty, and real values are trimmed.
        If rowIndex < 0 OrElse rowIndex >= _grid.Rows.Count OrElse Not _grid.Columns.Contains(columnName) Then
            Return String.Empty
        End If
        Dim value As Object = _grid.Rows(rowIndex).Cells(columnName).Value
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return String.Empty
        End If
        Return Convert.ToString(value).Trim()
    End Function

    Private Sub Grid_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles _grid.CellContentClick
        ' Header-row and row-header clicks come through with negative indexes and are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
            Return
        End If

        Dim columnName As String = _grid.Columns(e.ColumnIndex).Name
        ' Only the Actions button column opens the menu; clicks on other cell content do nothing.
        If columnName = "btn_actions" Then
            ShowActionsMenu(e.RowIndex, e.ColumnIndex)
        End If
    End Sub

    Private Sub ShowActionsMenu(rowIndex As Integer, columnIndex As Integer)
        If _actionsMenu Is Nothing Then
            Return
        End If

        If rowIndex < 0 OrElse rowIndex >= _grid.Rows.Count Then
            Return
        End If

        _actionMenuRowIndex = rowIndex
        ' The row is selected and made current so the user sees which contract the menu applies
        ' to.
        _grid.ClearSelection()
        _grid.Rows(rowIndex).Selected = True
        _grid.CurrentCell = _grid.Rows(rowIndex).Cells(columnIndex)
        ' The menu opens at the bottom-left corner of the cell; passing True clips the rectangle
        ' to the visible part of a partly scrolled cell.
        Dim rect As Rectangle = _grid.GetCellDisplayRectangle(columnIndex, rowIndex, True)
        _actionsMenu.Show(_grid, New Point(rect.Left, rect.Bottom))
    End Sub

    Private Sub ActionMenuItem_Click(sender As Object, e As EventArgs)
        Dim item As ToolStripItem = TryCast(sender, ToolStripItem)
        ' An item with no Tag gives an empty action name, which matches no Case and so does
        ' nothing.
        Dim actionName As String = If(item Is Nothing OrElse item.Tag Is Nothing, String.Empty, item.Tag.ToString())
        ExecuteRowAction(_actionMenuRowIndex, actionName)
        ' Reset after the action runs so a later click cannot reuse a stale row.
        _actionMenuRowIndex = -1
    End Sub

    Private Sub ExecuteRowAction(rowIndex As Integer, actionName As String)
        Dim contractId As Integer = SelectedContractId(rowIndex)
        ' Every action needs a valid contract ID, including Info and Statement, which do not pass
        ' the ID on.
        If contractId <= 0 Then
            Return
        End If

        Select Case actionName
            Case ActionSupplierInfo
                OpenSupplierInfo()
            Case ActionEditContract
                EditContract(contractId)
            Case ActionDeactivateContract
                DeactivateContract(contractId)
            Case ActionDeleteDraft
                DeleteDraftContract(contractId)
            Case ActionItems
                OpenItems(contractId)
            Case ActionRecalculateStock
                RecalculateStock(contractId, rowIndex)
            Case ActionStatement
                OpenSupplierStatement(rowIndex)
        End Select
    End Sub

    Private Sub NewSupplier_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        ' The grid is reloaded only when the contract dialog reports OK; a cancelled dialog leaves
        ' it unchanged.
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_contract_edit", True) Then
            Return
        End If
        Using dialog As New frm_business_incubator_contract()
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                LoadContracts()
            End If
        End Using
    End Sub

    Private Sub OpenSupplierInfo()
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_supplier_edit", True) Then
            Return
        End If
        ' The dialog opens with no contract or supplier passed in, and the grid is not reloaded
        ' afterwards.
        Using dialog As New supp()
            dialog.ShowDialog(Me)
        End Using
    End Sub

    Private Sub EditContract(contractId As Integer)
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_contract_edit", True) Then
            Return
        End If

        Using dialog As New frm_business_incubator_contract(contractId)
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                LoadContracts()
            End If
        End Using
    End Sub

    Private Sub DeactivateContract(contractId As Integer)
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_contract_deactivate", True) Then
            Return
        End If

        Using dialog As New frm_business_incubator_deactivate(contractId)
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                LoadContracts()
            End If
        End Using
    End Sub

    Private Sub DeleteDraftContract(contractId As Integer)
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_contract_delete", True) Then
            Return
        End If

        ' The deletion runs only on an explicit Yes answer.
        If Code.MsgBox("Delete this draft incubator contract?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then
            Return
        End If

        Try
            ' The current user ID is passed along with the contract, and the grid reloads only if
            ' the delete succeeds.
            BusinessIncubatorRepository.DeleteDraftContract(contractId, Code.usr_id)
            LoadContracts()
        Catch ex As Exception
            Code.MsgBox("Deleting draft contract failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub OpenItems(contractId As Integer)
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_item_view", True) Then
            Return
        End If

        Using dialog As New frm_business_incubator_items(contractId)
            dialog.ShowDialog(Me)
        End Using
    End Sub

    Private Sub RecalculateStock(contractId As Integer, rowIndex As Integer)
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_item_add", True) Then
            Return
        End If

        Dim supplierCode As String = SelectedRowText(rowIndex, "supp_code")
        Dim supplierName As String = SelectedRowText(rowIndex, "supplier_name")
        ' Builds the confirmation label: code "A1" with name "Shop" gives "A1 - Shop". A blank
        ' code with a name gives " - Shop", so the generic fallback below is used only when both
        ' are blank.
        If supplierName <> String.Empty Then
            supplierCode += " - " & supplierName
        End If
        If supplierCode = String.Empty Then
            supplierCode = "selected supplier"
        End If

        If Code.MsgBox("Recalculate Business Incubator stock for " & supplierCode & " from receive/damage history?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then
            Return
        End If

        ' The previous cursor is saved so the Finally block can restore it whether the
        ' recalculation succeeds or throws.
        Dim oldCursor As Cursor = Cursor
        Try
            Cursor = Cursors.WaitCursor
            Dim result As BusinessIncubatorStockRecalculateResult = BusinessIncubatorRepository.RecalculateContractStock(contractId, Code.usr_id)
            ' The grid is reloaded before the summary message so the refreshed rows are already
            ' behind it.
            LoadContracts()
            ' The "0.###" format shows up to three decimals without padding, so 2.5 shows as "2.5"
            ' and 3 shows as "3".
            Dim message As String = "Stock recalculated. Actions: " & result.ActionCount.ToString() &
                " | Batch rows rebuilt: " & result.BatchHistoryRowsRebuilt.ToString() &
                " | Item locations: " & result.ItemLocationCount.ToString() &
                " | Net adjustment: " & result.NetStockAdjustment.ToString("0.###")
            ' The skipped count is added only when it is nonzero.
            If result.SkippedActionCount > 0 Then
                message += " | Skipped: " & result.SkippedActionCount.ToString()
            End If
            Code.MsgBox(message, Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            Code.MsgBox("Recalculating Business Incubator stock failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            Cursor = oldCursor
        End Try
    End Sub

    Private Sub OpenSupplierStatement(rowIndex As Integer)
        Dim supplierCode As String = SelectedRowText(rowIndex, "supp_code")
        Dim supplierName As String = SelectedRowText(rowIndex, "supplier_name")
        ' A supplier code is required, while a blank supplier name is passed through as is.
        If supplierCode = String.Empty Then
            Code.MsgBox("Please select a supplier before opening the statement.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If

        Dim fromDate As Date? = Nothing
        Dim toDate As Date? = Nothing
        ' These are placeholders; TryGetStatementOptions overwrites all three.
        Dim layout As BusinessIncubatorStatementLayout = BusinessIncubatorStatementLayout.Thermal
        If Not TryGetStatementOptions("Supplier Statement Options", fromDate, toDate, layout) Then
            Return
        End If

        Try
            ' The shelf-rent and item-history tables are loaded for the same supplier and date
            ' range, and both go into a single HTML document.
            Dim shelfRentDt As DataTable = BusinessIncubatorRepository.LoadShelfRentStatement(supplierCode, fromDate, toDate)
            Dim itemHistoryDt As DataTable = BusinessIncubatorRepository.LoadSupplierItemHistory(supplierCode, fromDate, toDate)
            Dim html As String = BusinessIncubatorShelfRentStatementHtmlBuilder.BuildSupplierStatementHtml(shelfRentDt, itemHistoryDt, supplierCode, supplierName, fromDate, toDate, layout)
            ShowStatementPreview("Shelf Rent Statement - " & supplierCode, html, layout)
        Catch ex As Exception
            Code.MsgBox("Opening supplier shelf-rent statement failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub OpenManagementStatement()
        Dim fromDate As Date? = Nothing
        Dim toDate As Date? = Nothing
        Dim layout As BusinessIncubatorStatementLayout = BusinessIncubatorStatementLayout.Thermal
        If Not TryGetStatementOptions("Management Statement Options", fromDate, toDate, layout) Then
            Return
        End If

        Try
            ' The management statement covers every supplier, so only the date range and layout
            ' are passed on.
            Dim dt As DataTable = BusinessIncubatorRepository.LoadShelfRentManagementStatement(fromDate, toDate)
            Dim html As String = BusinessIncubatorShelfRentStatementHtmlBuilder.BuildManagementStatementHtml(dt, fromDate, toDate, layout)
            ShowStatementPreview("Business Incubator Management Statement", html, layout)
        Catch ex As Exception
            Code.MsgBox("Opening Business Incubator management statement failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Function TryGetStatementOptions(caption As String, ByRef fromDate As Date?, ByRef toDate As Date?, ByRef layout As BusinessIncubatorStatementLayout) As Boolean
        ' The outputs are reset first, so a False return leaves the dates as Nothing and the
        ' layout as the remembered one.
        fromDate = Nothing
        toDate = Nothing
        layout = _statementLayout

        Try
            ' The dialog is seeded from the date pickers, including whether each bound is enabled,
            ' and from the last layout used.
            Using dialog As New frm_business_incubator_statement_options(caption, _dtpFrom.Checked, _dtpFrom.Value.Date, _dtpTo.Checked, _dtpTo.Value.Date, _statementLayout)
                If dialog.ShowDialog(Me) <> DialogResult.OK Then
                    Return False
                End If
                fromDate = dialog.SelectedFromDate
                toDate = dialog.SelectedToDate
                layout = dialog.SelectedReportLayout
                ' The layout is remembered and the dates are written back to the pickers, so the
                ' next statement dialog opens with the same choices.
                _statementLayout = layout
                SyncStatementDateFilters(fromDate, toDate)
            End Using
        Catch ex As Exception
            ' Any exception while building or reading the dialog is reported and treated as a
            ' cancel.
            Code.MsgBox("Statement options are not valid: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try

        Return True
    End Function

    Private Sub SyncStatementDateFilters(fromDate As Date?, toDate As Date?)
        ' A Nothing date unchecks its picker but leaves the picker's old Value in place.
        _dtpFrom.Checked = fromDate.HasValue
        If fromDate.HasValue Then
            _dtpFrom.Value = fromDate.Value.Date
        End If
        _dtpTo.Checked = toDate.HasValue
        If toDate.HasValue Then
            _dtpTo.Value = toDate.Value.Date
        End If
    End Sub

    Private Sub ShowStatementPreview(title As String, html As String, layout As BusinessIncubatorStatementLayout)
        ' A blank result is reported instead of opening an empty preview.
        If String.IsNullOrWhiteSpace(html) Then
            Code.MsgBox("Statement HTML could not be generated.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return
        End If

        Using preview As New frm_html_preview()
            preview.Text = title
            ' The A4 layout opens at 100 percent zoom, and every other layout, Thermal included,
            ' opens at 200 percent.
            preview.InitialZoomPercent = If(layout = BusinessIncubatorStatementLayout.A4, 100, 200)
            preview.WebBrowser1.DocumentText = html
            preview.ShowDialog(Me)
        End Using
    End Sub
End Class
