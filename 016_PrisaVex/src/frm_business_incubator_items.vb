''' <summary>
''' Shows a stock-movement summary, one row per item, for a single contract over a chosen date
''' range. OnLoad checks the view right and then fills the title from the contract row before
''' loading the summary. LoadSummary binds the grid to a DataView over the fetched table, re-adds
''' the action button columns, sets headers and layout, and reapplies the current search. Typing in
''' the search box rewrites the view's RowFilter after a short timer pause. Grid buttons open
''' receive or damage dialogs, and the add and attach buttons change the item list; each of these
''' can end by reloading the summary.
''' </summary>
Public Class frm_business_incubator_items
    Inherits MyFrmStyle

    ''' <summary>
    ''' Fixed at construction and passed to every repository call and child dialog in this form.
    ''' </summary>
    Private ReadOnly _contractId As Integer
    ''' <summary>
    ''' Replaced on each successful LoadSummary; its row count is the total shown in the summary
    ''' text.
    ''' </summary>
    Private _itemsTable As DataTable
    ''' <summary>
    ''' Wraps _itemsTable so searching only changes RowFilter and never re-queries; its Count is the
    ''' visible total.
    ''' </summary>
    Private _itemsView As DataView
    ''' <summary>
    ''' Set from the contract row in LoadHeader; stays empty if the contract has no row or loading
    ''' fails.
    ''' </summary>
    Private _supplierCode As String = String.Empty

    Public Sub New(contractId As Integer)
        _contractId = contractId
        InitializeComponent()
        ApplyProjectFormRules()
        ' The default range is the 30 days ending today; LoadSummary later drops the time part of
        ' both pickers.
        _dtpFrom.Value = DateTime.Today.AddDays(-30)
        _dtpTo.Value = DateTime.Today
    End Sub

    ''' <summary>
    ''' Re-running the rule on every resize keeps the title panel tracking the action bar's width.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ApplyProjectFormRules()
    End Sub

    Private Sub ApplyProjectFormRules()
        ' The controls are checked for Nothing because resize handling can run before
        ' InitializeComponent has created them.
        If titlePanel IsNot Nothing AndAlso actionBar IsNot Nothing AndAlso actionBar.LeftPanel IsNot Nothing Then
            ' The width follows the left panel less 4 pixels, with a floor of 320: a 500-pixel
            ' panel gives 496 and a 300-pixel panel gives 320. The height is always 46.
            titlePanel.Size = New Size(Math.Max(320, actionBar.LeftPanel.ClientSize.Width - 4), 46)
        End If
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_item_view", False) Then
            Code.MsgBox("Sorry, no authorization to view incubator items.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' BeginInvoke defers Close until after the load handler returns, and the Return skips
            ' loading any data.
            BeginInvoke(New MethodInvoker(AddressOf Close))
            Return
        End If
        LoadHeader()
        LoadSummary()
    End Sub

    Private Sub Refresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        LoadSummary()
    End Sub

    Private Sub SearchChanged(sender As Object, e As EventArgs) Handles _txtSearch.TextChanged
        ' Restarting the timer on each keystroke means the filter runs only once typing pauses for
        ' a full timer interval.
        _searchTimer.Stop()
        _searchTimer.Start()
    End Sub

    Private Sub SearchTimer_Tick(sender As Object, e As EventArgs) Handles _searchTimer.Tick
        ' Stopping first makes each pause produce a single filter pass.
        _searchTimer.Stop()
        ApplySearchFilter()
    End Sub

    Private Sub Close_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub LoadHeader()
        Try
            Dim dt As DataTable = BusinessIncubatorRepository.LoadContract(_contractId)
            ' With no contract row, the labels keep their designer text.
            If dt.Rows.Count = 0 Then
                Return
            End If

            Dim row As DataRow = dt.Rows(0)
            _supplierCode = Convert.ToString(row("supp_code"))
            lblTitle.Text = Convert.ToString(row("supp_code")) & " - " & Convert.ToString(row("master_supplier_name"))
            lblSubtitle.Text = "Incubator group: " & Convert.ToString(row("supplier_short_name"))
        Catch
            lblTitle.Text = "Supplier Items"
            lblSubtitle.Text = "Review stock movement grouped by item code"
        End Try
    End Sub

    Private Sub LoadSummary()
        Try
            ' Only the date part of each picker is sent, so the time of day never narrows the
            ' range.
            _itemsTable = BusinessIncubatorRepository.LoadSupplierItemSummary(_contractId, _dtpFrom.Value.Date, _dtpTo.Value.Date)
            _itemsView = New DataView(_itemsTable)
            ' Clearing removes the old button and generated columns so the new DataSource
            ' regenerates its data columns. The later steps need those columns to exist, and
            ' filtering runs last so the summary text counts the new rows.
            _grid.Columns.Clear()
            _grid.DataSource = _itemsView
            AddActionColumns()
            ApplyColumnHeaders()
            ApplyGridColumnLayout()
            ApplySearchFilter()
        Catch ex As Exception
            ' On failure the grid is not rebound, so whatever was shown before stays on screen.
            Code.MsgBox("Loading item summary failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub AddActionColumns()
        AddButtonColumn("btn_receive_stock", "Receive", "Receive", 92)
        AddButtonColumn("btn_stock_action", "Damage", "Damage", 94)
    End Sub

    Private Sub AddButtonColumn(name As String, headerText As String, text As String, width As Integer)
        ' The name check prevents a second copy if this runs without the columns having been
        ' cleared first.
        If _grid.Columns.Contains(name) Then
            Return
        End If

        Dim column As New DataGridViewButtonColumn()
        column.Name = name
        column.HeaderText = headerText
        column.Text = text
        ' Every row shows the same caption instead of a cell value.
        column.UseColumnTextForButtonValue = True
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        column.Width = width
        column.MinimumWidth = width
        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        _grid.Columns.Add(column)
    End Sub

    Private Sub ApplyColumnHeaders()
        ' SetHeader skips any column the summary query did not return, so missing fields cause no
        ' error.
        SetHeader("item_code", "Item Code")
        SetHeader("item_name", "EN Name")
        SetHeader("item_ar_name", "AR Name")
        SetHeader("barcode", "Barcode")
        SetHeader("group_code", "Group")
        SetHeader("group_name", "Group Name")
        SetHeader("on_hand", "On Hand")
        SetHeader("in_qty", "In")
        SetHeader("pos_sold_qty", "POS Out")
        SetHeader("sales_invoice_qty", "Invoice Out")
        SetHeader("return_qty", "Return")
        SetHeader("damage_qty", "Damage")
        SetHeader("net_out_qty", "Net Out")
        SetHeader("sales_amount", "Sales")
        SetHeader("vat_amount", "VAT")
    End Sub

    Private Sub SetHeader(columnName As String, headerText As String)
        If _grid.Columns.Contains(columnName) Then
            _grid.Columns(columnName).HeaderText = headerText
        End If
    End Sub

    Private Sub ApplyGridColumnLayout()
        ' An empty grid means loading produced no columns, and there is nothing to lay out.
        If _grid.Columns.Count = 0 Then
            Return
        End If

        ' Layout is suspended while many properties change, and it is resumed in Finally even if a
        ' step throws.
        _grid.SuspendLayout()
        Try
            _grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            _grid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            _grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
            _grid.ColumnHeadersHeight = 38
            _grid.RowTemplate.Height = 42
            _grid.DefaultCellStyle.Padding = New Padding(4, 3, 4, 3)

            ' Hidden columns stay in the DataView; the search filter does not look at any of them.
            HideColumn("group_code")
            HideColumn("group_name")
            HideColumn("pos_sold_qty")
            HideColumn("sales_invoice_qty")
            HideColumn("sales_amount")
            HideColumn("vat_amount")

            ' The display indexes 0 to 10 fix the visible order. The two Fill columns share the
            ' spare width by FillWeight 180:160, so 340 spare pixels become 180 and 160.
            ConfigureTextColumn("item_code", 0, 104, 96, DataGridViewAutoSizeColumnMode.None)
            ConfigureTextColumn("barcode", 1, 132, 120, DataGridViewAutoSizeColumnMode.None)
            ConfigureTextColumn("item_name", 2, 180, 120, DataGridViewAutoSizeColumnMode.Fill)
            ConfigureTextColumn("item_ar_name", 3, 160, 120, DataGridViewAutoSizeColumnMode.Fill, DataGridViewContentAlignment.MiddleRight)
            ' "N3" shows three decimals with group separators, for example 1234.5 as 1,234.500 in
            ' an English culture.
            ConfigureTextColumn("on_hand", 4, 82, 76, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleRight, "N3")
            ConfigureTextColumn("in_qty", 5, 70, 66, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleRight, "N3")
            ConfigureTextColumn("return_qty", 6, 74, 70, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleRight, "N3")
            ConfigureTextColumn("damage_qty", 7, 78, 74, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleRight, "N3")
            ConfigureTextColumn("net_out_qty", 8, 82, 76, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleRight, "N3")
            ' These widths match the ones given in AddActionColumns.
            ConfigureButtonColumn("btn_receive_stock", 9, 92)
            ConfigureButtonColumn("btn_stock_action", 10, 94)
        Finally
            _grid.ResumeLayout()
        End Try
    End Sub

    Private Sub HideColumn(columnName As String)
        If _grid.Columns.Contains(columnName) Then
            _grid.Columns(columnName).Visible = False
        End If
    End Sub

    Private Sub ConfigureTextColumn(columnName As String, displayIndex As Integer, width As Integer, minimumWidth As Integer,
                                    autoSizeMode As DataGridViewAutoSizeColumnMode,
                                    Optional alignment As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft,
                                    Optional format As String = "")
        If Not _grid.Columns.Contains(columnName) Then
            Return
        End If

        Dim column As DataGridViewColumn = _grid.Columns(columnName)
        column.Visible = True
        column.DisplayIndex = displayIndex
        column.Width = width
        column.MinimumWidth = minimumWidth
        column.AutoSizeMode = autoSizeMode
        column.DefaultCellStyle.Alignment = alignment
        column.DefaultCellStyle.Format = format
        ' FillWeight only affects Fill columns, and using the width makes the preferred widths the
        ' share ratio.
        If autoSizeMode = DataGridViewAutoSizeColumnMode.Fill Then
            column.FillWeight = width
        End If
    End Sub

    ''' <summary>
    ''' Pins button columns to a fixed width so the Fill columns cannot squeeze them.
    ''' </summary>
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

    Private Sub ApplySearchFilter()
        ' There is no view before the first successful load, so there is nothing to filter.
        If _itemsView Is Nothing Then
            Return
        End If

        ' An empty or blank search clears the filter and shows all rows.
        Dim searchText As String = If(_txtSearch.Text, String.Empty).Trim()
        If searchText = String.Empty Then
            _itemsView.RowFilter = String.Empty
        Else
            Dim escaped As String = EscapeRowFilterValue(searchText)
            ' Converting each field to a string lets LIKE work on numeric columns too; a row is
            ' kept when any of the four fields contains the text.
            _itemsView.RowFilter =
                "Convert(item_code, 'System.String') LIKE '%" & escaped & "%' OR " &
                "Convert(barcode, 'System.String') LIKE '%" & escaped & "%' OR " &
                "Convert(item_name, 'System.String') LIKE '%" & escaped & "%' OR " &
                "Convert(item_ar_name, 'System.String') LIKE '%" & escaped & "%'"
        End If

        ' The summary text is refreshed for both cleared and applied filters.
        UpdateSummaryText(searchText)
    End Sub

    Private Sub UpdateSummaryText(searchText As String)
        ' Both counts fall back to 0 when nothing has been loaded.
        Dim visibleCount As Integer = If(_itemsView Is Nothing, 0, _itemsView.Count)
        Dim totalCount As Integer = If(_itemsTable Is Nothing, 0, _itemsTable.Rows.Count)
        ' With no search it shows the total and the date range; with a search it reads, for
        ' example, "Items: 3 of 40 | Search: abc".
        If String.IsNullOrWhiteSpace(searchText) Then
            itemsGridCard.SummaryText = "Items: " & totalCount.ToString() & " | From " & _dtpFrom.Value.ToShortDateString() & " to " & _dtpTo.Value.ToShortDateString()
        Else
            itemsGridCard.SummaryText = "Items: " & visibleCount.ToString() & " of " & totalCount.ToString() & " | Search: " & searchText
        End If
    End Sub

    ''' <summary>
    ''' Prepares text for a LIKE filter on a DataView. Single quotes are doubled, and brackets, %
    ''' and * are wrapped in brackets so they match literally; for example "a'b%" becomes "a''b[%]".
    ''' </summary>
    Private Shared Function EscapeRowFilterValue(value As String) As String
        Dim result As String = If(value, String.Empty).Trim()
        result = result.Replace("'", "''")
        ' Brackets are escaped before % and * so the brackets added for those are not wrapped
        ' again.
        result = System.Text.RegularExpressions.Regex.Replace(result, "[\[\]]", "[$0]")
        result = result.Replace("%", "[%]")
        result = result.Replace("*", "[*]")
        Return result
    End Function

    Private Sub Grid_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles _grid.CellContentClick
        ' Clicks on the header row or row headers arrive with index -1 and are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
            Return
        End If

        ' The button columns are matched by name because they are recreated on each reload.
        Dim columnName As String = _grid.Columns(e.ColumnIndex).Name
        If columnName = "btn_receive_stock" Then
            OpenReceiveStock(e.RowIndex)
        ElseIf columnName = "btn_stock_action" Then
            OpenDamageStock(e.RowIndex)
        End If
    End Sub

    Private Sub OpenReceiveStock(rowIndex As Integer)
        ' If the right is refused, the method returns without opening the dialog.
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_item_add", True) Then
            Return
        End If

        ' A row without an item code opens nothing.
        Dim itemCode As String = SelectedItemText(rowIndex, "item_code")
        If itemCode = String.Empty Then
            Return
        End If

        Using dialog As New frm_business_incubator_receive_stock(_contractId, itemCode)
            dialog.ShowDialog(Me)
        End Using
        ' The summary reloads whatever the dialog result, unlike AddItem_Click, which reloads only
        ' on OK.
        LoadSummary()
    End Sub

    Private Sub OpenDamageStock(rowIndex As Integer)
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_item_add", True) Then
            Return
        End If

        Dim itemCode As String = SelectedItemText(rowIndex, "item_code")
        If itemCode = String.Empty Then
            Return
        End If

        Using dialog As New frm_business_incubator_damage_stock(_contractId, itemCode)
            dialog.ShowDialog(Me)
        End Using
        LoadSummary()
    End Sub

    Private Function SelectedItemText(rowIndex As Integer, columnName As String) As String
        ' An out-of-range index yields an empty string, which the callers treat as "no item".
        If rowIndex < 0 OrElse rowIndex >= _grid.Rows.Count Then
            Return String.Empty
        End If

        ' The bound DataRowView is tried first because it reads the underlying row, including
        ' columns hidden in the grid. The grid cell is the fallback.
        Dim rowView As DataRowView = TryCast(_grid.Rows(rowIndex).DataBoundItem, DataRowView)
        If rowView IsNot Nothing AndAlso rowView.Row.Table.Columns.Contains(columnName) Then
            ' A DBNull value converts to an empty string, so a null code also counts as no item.
            Return Convert.ToString(rowView(columnName)).Trim()
        End If

        If _grid.Columns.Contains(columnName) Then
            Return Convert.ToString(_grid.Rows(rowIndex).Cells(columnName).Value).Trim()
        End If

        Return String.Empty
    End Function

    Private Sub AddItem_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_item_add", True) Then
            Return
        End If
        Using dialog As New frm_business_incubator_quick_item(_contractId)
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                LoadSummary()
            End If
        End Using
    End Sub

    Private Sub Attach_Click(sender As Object, e As EventArgs) Handles btnAttach.Click
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_item_group_attach", True) Then
            Return
        End If

        ' InputBox returns an empty string on cancel, which the blank check below treats as doing
        ' nothing.
        Dim input As String = InputBox("Enter item codes separated by comma.", "Attach Existing Items")
        If String.IsNullOrWhiteSpace(input) Then
            Return
        End If

        Dim itemCodes As New List(Of String)()
        ' For example, " A1, ,B2," yields A1 and B2; blanks are skipped but duplicates are kept.
        For Each part As String In input.Split(","c)
            Dim itemCode As String = If(part, String.Empty).Trim()
            If itemCode <> String.Empty Then
                itemCodes.Add(itemCode)
            End If
        Next

        If itemCodes.Count = 0 Then
            Return
        End If

        Try
            ' The summary reloads only after the attach succeeds; otherwise the error message is
            ' shown and the grid is left as it was.
            BusinessIncubatorRepository.AttachItemsToSupplierGroup(_contractId, itemCodes, Code.usr_id)
            LoadSummary()
        Catch ex As Exception
            Code.MsgBox("Attaching items failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
