' Records, edits and deletes damage stock actions for one item under one contract, each tied to a
' batch chosen from the item's batch list. On load it checks a right, sets the title from the
' repository's item info, then binds two grids: the item's batches and its existing DAMAGE
' actions, which get Edit and Delete button columns. The target batch and the action being edited
' are held in _selectedBatchRef and _editingActionId; Save passes both, with the quantity, to
' SaveStockAction. After every save or delete, ReloadAll runs before ClearEdit, so the grids show
' the change and the form returns to new-entry mode.
Partial Public Class frm_business_incubator_damage_stock
    Inherits MyFrmStyle

    ''' <summary>
    ''' Fixed at construction; together with _itemCode it keys every repository call the form makes.
    ''' </summary>
    Private ReadOnly _contractId As Integer
    Private ReadOnly _itemCode As String
    ''' <summary>
    ''' Zero while entering a new action. EditAction sets it from a row's stock_action_id, Save
    ''' sends it as StockActionId, and Delete_Click ignores the button while it is zero or below.
    ''' </summary>
    Private _editingActionId As Integer
    ''' <summary>
    ''' Kept apart from the grid's current row because GridBatches_SelectionChanged ignores rows
    ''' with no usable batch_ref, so the last valid batch stays. An empty value means no batch, and
    ''' Save refuses it.
    ''' </summary>
    Private _selectedBatchRef As String = String.Empty

    Public Sub New(ByVal contractId As Integer, ByVal itemCode As String)
        _contractId = contractId
        ' A null item code becomes empty and surrounding spaces are trimmed, so lookups and the
        ' fallback title use the bare code.
        _itemCode = (If(itemCode, String.Empty)).Trim()
        InitializeComponent()
        ' Runs after InitializeComponent because it moves designer-created controls into the input
        ' grid; its Nothing checks let it run safely from OnResize as well.
        ApplyProjectFormRules()
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ' titlePanel's width follows the action bar's left panel, so the layout is redone on every
        ' resize.
        ApplyProjectFormRules()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' The right is checked before any data loads. On refusal the close is posted with
        ' BeginInvoke, so it runs after OnLoad has returned.
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_item_add", False) Then
            Code.MsgBox("Sorry, no authorization to issue incubator damage stock.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
            Return
        End If
        ' Order matters: ReloadAll's SelectFirstBatch picks a batch, and ClearEdit then resets
        ' quantity, buttons and edit id without touching that batch.
        LoadItemInfo()
        ReloadAll()
        ClearEdit()
    End Sub

    Private Sub ApplyProjectFormRules()
        If titlePanel IsNot Nothing AndAlso actionBar IsNot Nothing AndAlso actionBar.LeftPanel IsNot Nothing Then
            ' Width is the left panel's client width minus 4, never below 320; for example 300
            ' gives 320 and 500 gives 496. Height stays at 46.
            titlePanel.Size = New Size(Math.Max(320, actionBar.LeftPanel.ClientSize.Width - 4), 46)
        End If

        If inputGrid Is Nothing OrElse inputGrid.GridPanel Is Nothing Then
            Return
        End If

        Dim panel As TableLayoutPanel = inputGrid.GridPanel
        ' Layout is suspended so the moves and style changes settle in one pass; the Finally block
        ' resumes it even if a step throws.
        panel.SuspendLayout()
        Try
            panel.AutoSize = True
            panel.BackColor = Color.White
            ConfigureInputGridStyles(panel)
            ' Each control spans all 12 columns on its own row. Minimum heights 36, 50 and 34 plus
            ' the 4-pixel top and bottom margins give 44, 58 and 42, which match the three row
            ' heights.
            MountInputField(panel, lblSelectedBatch, 0, 0, 12, 36)
            MountInputField(panel, _numQty, 0, 1, 12, 50)
            MountInputField(panel, lblEditState, 0, 2, 12, 34)
            inputGrid.MinimumSize = New Size(340, 158)
            inputGrid.Visible = True
        Finally
            panel.ResumeLayout(False)
        End Try
    End Sub

    Private Shared Sub ConfigureInputGridStyles(ByVal panel As TableLayoutPanel)
        If panel Is Nothing Then
            Return
        End If

        ' Styles are rebuilt only when the column or style count is wrong, so repeated resize
        ' calls leave them alone. Each column gets 100/12, about 8.33 percent.
        If panel.ColumnCount <> 12 OrElse panel.ColumnStyles.Count <> 12 Then
            panel.ColumnStyles.Clear()
            panel.ColumnCount = 12
            For i As Integer = 0 To panel.ColumnCount - 1
                panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / panel.ColumnCount))
            Next
        End If

        ' The three fixed rows total 44+58+42 = 144 pixels, which is inside the 158-pixel minimum
        ' set on inputGrid.
        If panel.RowCount <> 3 OrElse panel.RowStyles.Count <> 3 Then
            panel.RowStyles.Clear()
            panel.RowCount = 3
            panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 44.0F))
            panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 58.0F))
            panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
        End If
    End Sub

    Private Shared Sub MountInputField(ByVal panel As TableLayoutPanel, ByVal field As Control, ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal columnSpan As Integer, ByVal minimumHeight As Integer)
        If panel Is Nothing OrElse field Is Nothing OrElse field.IsDisposed Then
            Return
        End If

        ' Row and column are clamped into the grid, and the span is cut so the column plus the
        ' span never passes ColumnCount, with a minimum of 1. For example, column 10 with span 12
        ' in a 12-column grid gives span 2.
        Dim safeColumn As Integer = Math.Max(0, Math.Min(columnIndex, Math.Max(0, panel.ColumnCount - 1)))
        Dim safeRow As Integer = Math.Max(0, Math.Min(rowIndex, Math.Max(0, panel.RowCount - 1)))
        Dim safeSpan As Integer = Math.Max(1, Math.Min(columnSpan, panel.ColumnCount - safeColumn))

        ' A control has only one parent, so it is taken out of its current container before being
        ' added. If it is already in the panel, only its cell moves, so repeated calls never add
        ' it twice.
        If Not Object.ReferenceEquals(field.Parent, panel) Then
            If field.Parent IsNot Nothing Then
                field.Parent.Controls.Remove(field)
            End If
            panel.Controls.Add(field, safeColumn, safeRow)
        Else
            panel.SetCellPosition(field, New TableLayoutPanelCellPosition(safeColumn, safeRow))
        End If

        panel.SetColumnSpan(field, safeSpan)
        field.Dock = DockStyle.Fill
        field.Margin = New Padding(4)
        field.MinimumSize = New Size(0, minimumHeight)
        field.Visible = True
    End Sub

    Private Sub LoadItemInfo()
        Try
            ' Only the first row is read, and an empty result leaves the designer's labels as they
            ' are. Any exception falls back to the trimmed item code and a fixed subtitle.
            Dim dt As DataTable = BusinessIncubatorRepository.LoadStockActionItemInfo(_contractId, _itemCode)
            If dt.Rows.Count = 0 Then
                Return
            End If
            Dim r As DataRow = dt.Rows(0)
            lblTitle.Text = "Damage / Expiry Stock - " & Convert.ToString(r("item_code"))
            lblSubtitle.Text = Convert.ToString(r("item_name")) & " | " & Convert.ToString(r("supplier_short_name"))
        Catch
            lblTitle.Text = "Damage / Expiry Stock - " & _itemCode
            lblSubtitle.Text = "Business Incubator"
        End Try
    End Sub

    Private Sub ReloadAll()
        LoadBatches()
        LoadActions()
    End Sub

    Private Sub LoadBatches()
        Try
            ' Columns are cleared before rebinding so the generated columns match the new table.
            ' SelectFirstBatch then resets the target batch, so a reload drops any batch the user
            ' had picked.
            _gridBatches.Columns.Clear()
            _gridBatches.DataSource = BusinessIncubatorRepository.LoadItemBatches(_contractId, _itemCode)
            ApplyBatchGridLayout()
            SelectFirstBatch()
        Catch ex As Exception
            Code.MsgBox("Loading batches failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub LoadActions()
        Try
            _gridActions.Columns.Clear()
            ' Clearing the columns also removes the button columns, so they are re-added after
            ' each bind. Then ApplyActionGridLayout moves them to display positions 5 and 6.
            _gridActions.DataSource = BusinessIncubatorRepository.LoadStockActions(_contractId, _itemCode, "DAMAGE")
            AddHistoryButtons()
            ApplyActionGridLayout()
        Catch ex As Exception
            Code.MsgBox("Loading damage actions failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Save_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Try
            If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_item_add", True) Then
                Return
            End If
            ' Batch is validated before quantity, and each failure moves focus to the control that
            ' needs input.
            If String.IsNullOrWhiteSpace(_selectedBatchRef) Then
                Code.MsgBox("Select a batch first.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                _gridBatches.Focus()
                Return
            End If
            If _numQty.Value <= 0 Then
                Code.MsgBox("Enter damage quantity.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                _numQty.Focus()
                Return
            End If

            Dim input As New BusinessIncubatorStockActionInput() With {
                .StockActionId = _editingActionId,
                .ContractId = _contractId,
                .ItemCode = _itemCode,
                .ActionType = "DAMAGE",
                .BatchRef = _selectedBatchRef,
                .Qty = _numQty.Value
            }
            ' The returned id is shown to the user. ReloadAll then ClearEdit leave the form in
            ' new-entry mode with the first batch selected.
            Dim id As Integer = BusinessIncubatorRepository.SaveStockAction(input, Code.usr_id)
            Code.MsgBox("Damage stock saved. Action #" & id.ToString(), Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            ReloadAll()
            ClearEdit()
        Catch ex As Exception
            Code.MsgBox("Saving damage stock failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub New_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        ClearEdit()
        ' ClearEdit leaves the batch alone, so New also moves the selection back to the first
        ' batch.
        SelectFirstBatch()
    End Sub

    Private Sub Delete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        If _editingActionId <= 0 Then
            Return
        End If
        DeleteAction(_editingActionId)
    End Sub

    Private Sub Close_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        ' Setting DialogResult closes a form shown with ShowDialog and reports OK to the caller.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub GridBatches_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _gridBatches.SelectionChanged
        Dim selectedBatch As String = SelectedBatchRef()
        ' A row with no usable batch_ref leaves the previous target batch and label unchanged.
        If selectedBatch = String.Empty Then
            Return
        End If
        _selectedBatchRef = selectedBatch
        lblSelectedBatch.Text = "Selected batch: " & _selectedBatchRef
    End Sub

    Private Sub GridActions_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles _gridActions.CellContentClick
        ' Clicks on header cells arrive with index -1 and are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
            Return
        End If
        Dim columnName As String = _gridActions.Columns(e.ColumnIndex).Name
        ' Rows without a stock_action_id are skipped before either button is handled.
        Dim actionId As Integer = SelectedActionId(e.RowIndex)
        If actionId <= 0 Then
            Return
        End If
        If columnName = "btn_edit_action" Then
            EditAction(e.RowIndex)
        ElseIf columnName = "btn_delete_action" Then
            DeleteAction(actionId)
        End If
    End Sub

    Private Sub EditAction(ByVal rowIndex As Integer)
        ' The action's values become the edit state. SelectBatchRow moves the grid to the matching
        ' batch; if no batch row matches, the stored batch_ref is still used and shown in the
        ' label.
        Dim rowView As DataRowView = TryCast(_gridActions.Rows(rowIndex).DataBoundItem, DataRowView)
        If rowView Is Nothing Then
            Return
        End If
        _editingActionId = Convert.ToInt32(rowView("stock_action_id"))
        _selectedBatchRef = Convert.ToString(rowView("batch_ref")).Trim()
        _numQty.Value = Convert.ToDecimal(rowView("qty"))
        SelectBatchRow(_selectedBatchRef)
        lblSelectedBatch.Text = "Selected batch: " & _selectedBatchRef
        btnSave.Text = "Update"
        btnDelete.Enabled = True
        lblEditState.Text = "Editing action #" & _editingActionId.ToString()
    End Sub

    Private Sub DeleteAction(ByVal actionId As Integer)
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_item_add", True) Then
            Return
        End If
        ' The second button, No, is the default, so pressing Enter cancels the delete.
        If MessageBox.Show("Delete this damage stock action?", "Business Incubator", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
            Return
        End If
        Try
            ' ClearEdit runs after the reload, so an edit id that pointed to the deleted action
            ' does not remain.
            BusinessIncubatorRepository.DeleteStockAction(actionId, Code.usr_id)
            ReloadAll()
            ClearEdit()
        Catch ex As Exception
            Code.MsgBox("Deleting damage stock failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub ClearEdit()
        _editingActionId = 0
        _numQty.Value = 0D
        btnSave.Text = "Save"
        btnDelete.Enabled = False
        lblEditState.Text = "New damage action"
    End Sub

    Private Sub SelectFirstBatch()
        ' An empty batch grid clears the target batch, so Save will refuse until batches exist.
        If _gridBatches.Rows.Count = 0 Then
            _selectedBatchRef = String.Empty
            lblSelectedBatch.Text = "Selected batch: none"
            Return
        End If
        _gridBatches.ClearSelection()
        _gridBatches.Rows(0).Selected = True
        ' Setting CurrentCell makes row 0 the CurrentRow, which SelectedBatchRef reads. The bound
        ' table needs a batch_ref column for this.
        _gridBatches.CurrentCell = _gridBatches.Rows(0).Cells("batch_ref")
        ' Unlike the selection handler, this stores an empty value when row 0's batch_ref is null.
        _selectedBatchRef = SelectedBatchRef()
        lblSelectedBatch.Text = "Selected batch: " & _selectedBatchRef
    End Sub

    Private Sub SelectBatchRow(ByVal batchRef As String)
        If String.IsNullOrWhiteSpace(batchRef) Then
            Return
        End If
        For Each row As DataGridViewRow In _gridBatches.Rows
            Dim rowView As DataRowView = TryCast(row.DataBoundItem, DataRowView)
            ' Both sides are trimmed and case is ignored, so " b1 " matches "B1". The first
            ' matching row wins.
            If rowView IsNot Nothing AndAlso String.Equals(Convert.ToString(rowView("batch_ref")).Trim(), batchRef.Trim(), StringComparison.OrdinalIgnoreCase) Then
                _gridBatches.ClearSelection()
                row.Selected = True
                _gridBatches.CurrentCell = row.Cells("batch_ref")
                Return
            End If
        Next
    End Sub

    Private Function SelectedBatchRef() As String
        If _gridBatches.CurrentRow Is Nothing Then
            Return String.Empty
        End If
        Dim rowView As DataRowView = TryCast(_gridBatches.CurrentRow.DataBoundItem, DataRowView)
        ' A null batch_ref gives an empty string, which every caller treats as no batch.
        If rowView Is Nothing OrElse Convert.IsDBNull(rowView("batch_ref")) Then
            Return String.Empty
        End If
        Return Convert.ToString(rowView("batch_ref")).Trim()
    End Function

    Private Function SelectedActionId(ByVal rowIndex As Integer) As Integer
        Dim rowView As DataRowView = TryCast(_gridActions.Rows(rowIndex).DataBoundItem, DataRowView)
        If rowView Is Nothing OrElse Convert.IsDBNull(rowView("stock_action_id")) Then
            Return 0
        End If
        Return Convert.ToInt32(rowView("stock_action_id"))
    End Function

    Private Sub AddHistoryButtons()
        AddButtonColumn("btn_edit_action", "Edit", "Edit", 72)
        AddButtonColumn("btn_delete_action", "Delete", "Delete", 78)
    End Sub

    Private Sub AddButtonColumn(ByVal name As String, ByVal headerText As String, ByVal text As String, ByVal width As Integer)
        ' The guard stops a second copy of the column being added when the grid is reloaded.
        If _gridActions.Columns.Contains(name) Then
            Return
        End If
        Dim column As New DataGridViewButtonColumn()
        column.Name = name
        column.HeaderText = headerText
        column.Text = text
        ' Every button in the column shows the same fixed caption instead of a cell value.
        column.UseColumnTextForButtonValue = True
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        column.Width = width
        column.MinimumWidth = width
        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        _gridActions.Columns.Add(column)
    End Sub

    Private Sub ApplyBatchGridLayout()
        ApplyCommonGridLayout(_gridBatches)
        SetHeader(_gridBatches, "batch_ref", "Batch")
        SetHeader(_gridBatches, "barcode", "Barcode")
        SetHeader(_gridBatches, "product_date", "Product Date")
        SetHeader(_gridBatches, "expire_date", "Expire Date")
        SetHeader(_gridBatches, "on_hand", "On Hand")
        ' loc_code is hidden. The listed columns are ordered left to right through their display
        ' indices 0 to 4.
        HideColumn(_gridBatches, "loc_code")
        ConfigureColumn(_gridBatches, "batch_ref", 0, 110, DataGridViewAutoSizeColumnMode.None)
        ConfigureColumn(_gridBatches, "barcode", 1, 120, DataGridViewAutoSizeColumnMode.None)
        ConfigureColumn(_gridBatches, "product_date", 2, 110, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleLeft, "d")
        ConfigureColumn(_gridBatches, "expire_date", 3, 110, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleLeft, "d")
        ' on_hand takes the leftover width and shows three decimal places.
        ConfigureColumn(_gridBatches, "on_hand", 4, 92, DataGridViewAutoSizeColumnMode.Fill, DataGridViewContentAlignment.MiddleRight, "N3")
    End Sub

    Private Sub ApplyActionGridLayout()
        ApplyCommonGridLayout(_gridActions)
        ' These bookkeeping columns are hidden if present; ConfigureColumn below makes its listed
        ' columns visible again.
        HideColumn(_gridActions, "action_type")
        HideColumn(_gridActions, "item_code")
        HideColumn(_gridActions, "loc_code")
        HideColumn(_gridActions, "created_by")
        HideColumn(_gridActions, "modified_by")
        HideColumn(_gridActions, "action_name")
        SetHeader(_gridActions, "stock_action_id", "ID")
        SetHeader(_gridActions, "batch_ref", "Batch")
        SetHeader(_gridActions, "qty", "Qty")
        SetHeader(_gridActions, "expire_date", "Expire Date")
        SetHeader(_gridActions, "created_date", "Created")
        ConfigureColumn(_gridActions, "stock_action_id", 0, 64, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleCenter)
        ConfigureColumn(_gridActions, "batch_ref", 1, 112, DataGridViewAutoSizeColumnMode.None)
        ConfigureColumn(_gridActions, "qty", 2, 82, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleRight, "N3")
        ConfigureColumn(_gridActions, "expire_date", 3, 112, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleLeft, "d")
        ' created_date uses the general date with short time pattern and takes the leftover width.
        ConfigureColumn(_gridActions, "created_date", 4, 132, DataGridViewAutoSizeColumnMode.Fill, DataGridViewContentAlignment.MiddleLeft, "g")
        ConfigureColumn(_gridActions, "btn_edit_action", 5, 72, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleCenter)
        ConfigureColumn(_gridActions, "btn_delete_action", 6, 78, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleCenter)
    End Sub

    Private Shared Sub ApplyCommonGridLayout(ByVal grid As DataGridView)
        grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        grid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        grid.RowTemplate.Height = 44
        grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
        grid.ColumnHeadersHeight = 38
        grid.DefaultCellStyle.Padding = New Padding(4, 3, 4, 3)
    End Sub

    Private Shared Sub SetHeader(ByVal grid As DataGridView, ByVal columnName As String, ByVal headerText As String)
        If grid.Columns.Contains(columnName) Then
            grid.Columns(columnName).HeaderText = headerText
        End If
    End Sub

    Private Shared Sub HideColumn(ByVal grid As DataGridView, ByVal columnName As String)
        If grid.Columns.Contains(columnName) Then
            grid.Columns(columnName).Visible = False
        End If
    End Sub

    Private Shared Sub ConfigureColumn(ByVal grid As DataGridView, ByVal columnName As String, ByVal displayIndex As Integer, ByVal width As Integer, ByVal autoSizeMode As DataGridViewAutoSizeColumnMode, Optional ByVal alignment As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft, Optional ByVal format As String = "")
        ' Missing columns are skipped, so layout works with a table that lacks some of them.
        If Not grid.Columns.Contains(columnName) Then
            Return
        End If
        Dim column As DataGridViewColumn = grid.Columns(columnName)
        ' Forced visible, so a configured column always shows even if it was hidden earlier.
        column.Visible = True
        column.DisplayIndex = displayIndex
        column.Width = width
        column.MinimumWidth = width
        column.AutoSizeMode = autoSizeMode
        column.DefaultCellStyle.Alignment = alignment
        column.DefaultCellStyle.Format = format
        If autoSizeMode = DataGridViewAutoSizeColumnMode.Fill Then
            ' FillWeight equals the width, so Fill columns share spare space in proportion to
            ' their widths. Each grid here has only one Fill column, so that column takes all of
            ' it.
            column.FillWeight = CSng(width)
        End If
    End Sub

End Class
