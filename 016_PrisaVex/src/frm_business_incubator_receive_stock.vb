''' <summary>
''' A window for recording stock receipts against one contract and item code, and for editing or
''' deleting earlier receipts. On load it checks the add right, fills the item header labels and
''' binds the grid of past RECEIVE actions from BusinessIncubatorRepository. The quantity and date
''' inputs share _editingActionId with the grid's Edit button: zero means the next save creates a
''' new action, and any other value makes Save_Click update that action. Every successful save or
''' delete reloads the grid and returns the inputs to new-entry mode through ClearEdit.
''' </summary>
Public Class frm_business_incubator_receive_stock
    Inherits MyFrmStyle

    Private ReadOnly _contractId As Integer
    Private ReadOnly _itemCode As String
    ''' <summary>
    ''' Id of the receipt being edited, or 0 for a new one. EditAction sets it, ClearEdit resets it,
    ''' and Save_Click sends it as StockActionId.
    ''' </summary>
    Private _editingActionId As Integer

    Public Sub New(contractId As Integer, itemCode As String)

        _contractId = contractId
        ' A Nothing item code becomes an empty string, and surrounding spaces are removed before
        ' the code is used in queries and titles.
        _itemCode = (If(itemCode, String.Empty)).Trim()
        InitializeComponent()
        ' Runs after InitializeComponent so the input controls exist before they are placed into
        ' the grid.
        ApplyProjectFormRules()
        _dtpProduct.Value = DateTime.Today
        _dtpExpire.Value = DateTime.Today
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ' The layout is applied again on each resize. ApplyProjectFormRules is written so that
        ' repeat calls move controls rather than add them again.
        ApplyProjectFormRules()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        ' The load-time right check passes False as its second argument, while Save_Click and
        ' DeleteAction pass True.
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_item_add", False) Then
            Code.MsgBox("Sorry, no authorization to receive incubator stock.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Close is queued through BeginInvoke, so it runs after OnLoad returns instead of
            ' closing the form in the middle of loading.
            BeginInvoke(New MethodInvoker(AddressOf Me.Close))
            Return
        End If

        LoadItemInfo()
        ReloadAll()
        ClearEdit()
    End Sub

    Private Sub ApplyProjectFormRules()
        ' These guards let the method run from OnResize, which can fire while InitializeComponent
        ' is still creating the controls. Example widths: a 300-pixel left panel gives the 320
        ' minimum, and a 500-pixel one gives 496.
        If titlePanel IsNot Nothing AndAlso actionBar IsNot Nothing AndAlso actionBar.LeftPanel IsNot Nothing Then
            titlePanel.Size = New Size(Math.Max(320, actionBar.LeftPanel.ClientSize.Width - 4), 46)
        End If

        If inputGrid Is Nothing OrElse inputGrid.GridPanel Is Nothing Then Return

        Dim grid As TableLayoutPanel = inputGrid.GridPanel
        grid.SuspendLayout()
        Try
            grid.AutoSize = True
            grid.BackColor = Color.White
            ConfigureInputGridStyles(grid)
            ' Layout on the 12-column grid: quantity fills row 0, the product and expire dates
            ' split row 1 into columns 0–5 and 6–11, the edit-state label fills row 2 and the
            ' action buttons fill row 3.
            MountInputField(grid, _numQty, 0, 0, 12, 50)
            MountInputField(grid, _dtpProduct, 0, 1, 6, 50)
            MountInputField(grid, _dtpExpire, 6, 1, 6, 50)
            MountInputField(grid, lblEditState, 0, 2, 12, 34)
            MountInputField(grid, inputActions, 0, 3, 12, 46)
            inputGrid.MinimumSize = New Size(320, 220)
            inputGrid.Visible = True
        Finally
            ' ResumeLayout(False) applies the suspended changes without forcing an immediate
            ' layout pass.
            grid.ResumeLayout(False)
        End Try
    End Sub

    Private Shared Sub ConfigureInputGridStyles(panel As TableLayoutPanel)
        If panel Is Nothing Then Return

        ' Styles are rebuilt only when the counts differ, so repeated resize calls don't stack
        ' duplicate styles. Each of the 12 columns gets 100/12, about 8.33 percent.
        If panel.ColumnCount <> 12 OrElse panel.ColumnStyles.Count <> 12 Then
            panel.ColumnStyles.Clear()
            panel.ColumnCount = 12
            For index As Integer = 0 To panel.ColumnCount - 1
                panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / panel.ColumnCount))
            Next
        End If

        If panel.RowCount <> 4 OrElse panel.RowStyles.Count <> 4 Then
            panel.RowStyles.Clear()
            panel.RowCount = 4
            ' Fixed row heights of 58, 58, 42 and 54 pixels match rows 0 to 3 as used by
            ' ApplyProjectFormRules.
            panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 58))
            panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 58))
            panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 42))
            panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 54))
        End If
    End Sub

    Private Shared Sub MountInputField(panel As TableLayoutPanel, field As Control, columnIndex As Integer, rowIndex As Integer, columnSpan As Integer, minimumHeight As Integer)
        If panel Is Nothing OrElse field Is Nothing OrElse field.IsDisposed Then Return

        ' The cell and span are clamped to the panel. For example, column 6 with span 12 on a
        ' 12-column panel gives span min(12, 12−6) = 6, so the field never runs past the last
        ' column.
        Dim cleanColumnIndex As Integer = Math.Max(0, Math.Min(columnIndex, Math.Max(0, panel.ColumnCount - 1)))
        Dim cleanRowIndex As Integer = Math.Max(0, Math.Min(rowIndex, Math.Max(0, panel.RowCount - 1)))
        Dim cleanColumnSpan As Integer = Math.Max(1, Math.Min(columnSpan, panel.ColumnCount - cleanColumnIndex))

        ' A control that sits elsewhere is detached from its old parent first. A control already
        ' in this panel is only moved to its cell, so repeat calls never add it twice.
        If field.Parent IsNot panel Then
            If field.Parent IsNot Nothing Then
                field.Parent.Controls.Remove(field)
            End If
            panel.Controls.Add(field, cleanColumnIndex, cleanRowIndex)
        Else
            panel.SetCellPosition(field, New TableLayoutPanelCellPosition(cleanColumnIndex, cleanRowIndex))
        End If

        panel.SetColumnSpan(field, cleanColumnSpan)
        field.Dock = DockStyle.Fill
        field.Margin = New Padding(4)
        ' The minimum height keeps each field at least as tall as its row slot needs, even when
        ' Dock.Fill would shrink it.
        field.MinimumSize = New Size(0, minimumHeight)
        field.Visible = True
    End Sub

    Private Sub LoadItemInfo()

        Try
            Dim table As DataTable = BusinessIncubatorRepository.LoadStockActionItemInfo(_contractId, _itemCode)
            ' An empty lookup result and a failed lookup (the Catch below) both show the same
            ' fallback: the item code as the title and name, with blank barcode and supplier.
            If table.Rows.Count = 0 Then
                lblTitle.Text = "Receive Stock - " & _itemCode
                lblSubtitle.Text = "Business Incubator"
                lblItemNameValue.Text = _itemCode
                lblBarcodeValue.Text = String.Empty
                lblSupplierNameValue.Text = String.Empty
                Return
            End If

            Dim row As DataRow = table.Rows(0)
            ' The title uses the item_code stored in the row rather than the trimmed constructor
            ' value.
            lblTitle.Text = "Receive Stock - " & Convert.ToString(row("item_code"))
            lblSubtitle.Text = "Business Incubator Receive Entry"
            lblItemNameValue.Text = ValueText(row, "item_name")
            lblBarcodeValue.Text = ValueText(row, "barcode")
            lblSupplierNameValue.Text = ValueText(row, "supplier_name")
        Catch
            lblTitle.Text = "Receive Stock - " & _itemCode
            lblSubtitle.Text = "Business Incubator"
            lblItemNameValue.Text = _itemCode
            lblBarcodeValue.Text = String.Empty
            lblSupplierNameValue.Text = String.Empty
        End Try
    End Sub

    Private Sub ReloadAll()

        LoadActions()
    End Sub

    Private Sub LoadActions()

        Try
            ' Clearing the columns before rebinding drops the old button columns and bound
            ' columns. AddHistoryButtons then adds the button columns after the data columns, and
            ' ApplyActionGridLayout sets the final display order.
            _gridActions.Columns.Clear()
            _gridActions.DataSource = BusinessIncubatorRepository.LoadStockActions(_contractId, _itemCode, "RECEIVE")
            AddHistoryButtons()
            ApplyActionGridLayout()
        Catch ex As Exception
            Code.MsgBox("Loading receive actions failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Save_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        Try
            ' The right is checked again on every save, not only at load.
            If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_item_add", True) Then Exit Sub
            ' Zero and negative quantities are rejected before any repository call.
            If _numQty.Value <= 0D Then
                Code.MsgBox("Enter receive quantity.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                _numQty.Focus()
                Exit Sub
            End If

            ' A StockActionId of 0 means a new action, and the editing id means an update. Taking
            ' .Date removes the time part from both pickers.
            Dim input As New BusinessIncubatorStockActionInput() With {
                .StockActionId = _editingActionId,
                .ContractId = _contractId,
                .ItemCode = _itemCode,
                .ActionType = "RECEIVE",
                .Qty = _numQty.Value,
                .ProductDate = CType(_dtpProduct.Value.Date, Date?),
                .ExpireDate = CType(_dtpExpire.Value.Date, Date?)
            }
            ' The id that SaveStockAction returns is shown to the user as the action number.
            Dim storeId As Integer = BusinessIncubatorRepository.SaveStockAction(input, Code.usr_id)
            Code.MsgBox("Receive stock saved. Action #" & storeId.ToString(), Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            ReloadAll()
            ' ClearEdit after ReloadAll leaves the form in new-entry mode, so a later save can't
            ' overwrite the action just updated.
            ClearEdit()
        Catch ex As Exception
            Code.MsgBox("Saving receive stock failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub New_Click(sender As Object, e As EventArgs) Handles btnNew.Click

        ClearEdit()
    End Sub

    Private Sub Close_Click(sender As Object, e As EventArgs) Handles btnClose.Click

        ' Setting DialogResult closes a form shown with ShowDialog and reports OK to the caller.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub GridActions_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles _gridActions.CellContentClick

        ' Header-row clicks (index −1) and row-header clicks are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

        Dim columnName As String = _gridActions.Columns(e.ColumnIndex).Name
        Dim actionId As Integer = SelectedActionId(e.RowIndex)
        ' Rows without a usable stock_action_id, which SelectedActionId reports as 0, ignore
        ' clicks on both button columns.
        If actionId <= 0 Then Exit Sub

        If columnName = "btn_edit_action" Then
            ' Edit gets the row index because it reads the whole row. Delete needs only the id.
            EditAction(e.RowIndex)
        ElseIf columnName = "btn_delete_action" Then
            DeleteAction(actionId)
        End If
    End Sub

    Private Sub EditAction(rowIndex As Integer)

        Dim view As DataRowView = TryCast(_gridActions.Rows(rowIndex).DataBoundItem, DataRowView)
        If view Is Nothing Then Exit Sub

        _editingActionId = Convert.ToInt32(view("stock_action_id"))
        _numQty.Value = Convert.ToDecimal(view("qty"))
        ' A NULL date in the row leaves that picker at its current value rather than clearing it.
        If Not Convert.IsDBNull(view("product_date")) Then _dtpProduct.Value = Convert.ToDateTime(view("product_date"))
        If Not Convert.IsDBNull(view("expire_date")) Then _dtpExpire.Value = Convert.ToDateTime(view("expire_date"))
        btnSave.Text = "Update"
        ' The button caption and the label show that the next save will update this action rather
        ' than create one.
        lblEditState.Text = "Editing action #" & _editingActionId.ToString()
    End Sub

    Private Sub DeleteAction(actionId As Integer)

        ' The prompt defaults to No (Button2), so pressing Enter doesn't delete.
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_item_add", True) Then Exit Sub
        If MessageBox.Show("Delete this receive stock action?", "Business Incubator",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
            Exit Sub
        End If

        Try
            BusinessIncubatorRepository.DeleteStockAction(actionId, Code.usr_id)
            ReloadAll()
            ' ClearEdit runs after the delete so _editingActionId can't still point at the removed
            ' action.
            ClearEdit()
        Catch ex As Exception
            Code.MsgBox("Deleting receive stock failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub ClearEdit()

        _editingActionId = 0
        _numQty.Value = 0D
        _dtpProduct.Value = DateTime.Today
        _dtpExpire.Value = DateTime.Today
        btnSave.Text = "Save"
        lblEditState.Text = "New receive action"
    End Sub

    ''' <summary>
    ''' Returns 0 as a "no id" value for unbound rows and NULL ids. Both callers treat 0 or less as
    ''' nothing to act on.
    ''' </summary>
    Private Function SelectedActionId(rowIndex As Integer) As Integer

        Dim view As DataRowView = TryCast(_gridActions.Rows(rowIndex).DataBoundItem, DataRowView)
        If view Is Nothing OrElse Convert.IsDBNull(view("stock_action_id")) Then Return 0
        Return Convert.ToInt32(view("stock_action_id"))
    End Function

    Private Sub AddHistoryButtons()

        AddButtonColumn("btn_edit_action", "Edit", "Edit", 72)
        AddButtonColumn("btn_delete_action", "Delete", "Delete", 78)
    End Sub

    Private Sub AddButtonColumn(name As String, headerText As String, text As String, width As Integer)

        ' The Contains check lets this run on every reload without adding a second button column
        ' of the same name.
        If _gridActions.Columns.Contains(name) Then Exit Sub

        Dim column As New DataGridViewButtonColumn()
        column.Name = name
        column.HeaderText = headerText
        column.Text = text
        ' Every row's button shows the column Text rather than a per-cell value.
        column.UseColumnTextForButtonValue = True
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        column.Width = width
        column.MinimumWidth = width
        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        _gridActions.Columns.Add(column)
    End Sub

    Private Sub ApplyActionGridLayout()

        ApplyCommonGridLayout(_gridActions)

        ' Hiding a column only works if it exists. HideColumn and SetHeader skip names the query
        ' didn't return.
        HideColumn(_gridActions, "action_type")
        HideColumn(_gridActions, "item_code")
        HideColumn(_gridActions, "barcode")
        HideColumn(_gridActions, "loc_code")
        HideColumn(_gridActions, "created_by")
        HideColumn(_gridActions, "modified_by")
        HideColumn(_gridActions, "modified_date")
        HideColumn(_gridActions, "action_name")
        SetHeader(_gridActions, "stock_action_id", "ID")
        SetHeader(_gridActions, "batch_ref", "Batch")
        SetHeader(_gridActions, "qty", "Qty")
        SetHeader(_gridActions, "product_date", "Product Date")
        SetHeader(_gridActions, "expire_date", "Expire Date")
        SetHeader(_gridActions, "created_user_name", "Created By")
        SetHeader(_gridActions, "created_date", "Created")

        ' ConfigureColumn also makes each named column visible and sets display order 0 to 8: the
        ' Edit and Delete buttons first, then ID, batch, quantity, dates, creator and created
        ' time. Formats: N3 shows three decimals, d a short date and g a short date with time.
        ConfigureColumn(_gridActions, "btn_edit_action", 0, 72, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleCenter, "")
        ConfigureColumn(_gridActions, "btn_delete_action", 1, 78, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleCenter, "")
        ConfigureColumn(_gridActions, "stock_action_id", 2, 64, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleCenter, "")
        ConfigureColumn(_gridActions, "batch_ref", 3, 104, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleLeft, "")
        ConfigureColumn(_gridActions, "qty", 4, 82, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleRight, "N3")
        ConfigureColumn(_gridActions, "product_date", 5, 104, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleLeft, "d")
        ConfigureColumn(_gridActions, "expire_date", 6, 104, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleLeft, "d")
        ' created_user_name is the only Fill column here, so it takes the width the fixed columns
        ' leave and never shrinks below 150.
        ConfigureColumn(_gridActions, "created_user_name", 7, 150, DataGridViewAutoSizeColumnMode.Fill, DataGridViewContentAlignment.MiddleLeft, "")
        ConfigureColumn(_gridActions, "created_date", 8, 132, DataGridViewAutoSizeColumnMode.None, DataGridViewContentAlignment.MiddleLeft, "g")
    End Sub

    Private Shared Sub ApplyCommonGridLayout(grid As DataGridView)

        grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        grid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        ' Rows are 44 pixels tall and autosizing is off, so the row and header sizes set here stay
        ' as given.
        grid.RowTemplate.Height = 44
        grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
        grid.ColumnHeadersHeight = 38
        grid.DefaultCellStyle.Padding = New Padding(4, 3, 4, 3)
    End Sub

    Private Shared Sub SetHeader(grid As DataGridView, columnName As String, headerText As String)

        If Not grid.Columns.Contains(columnName) Then Exit Sub
        grid.Columns(columnName).HeaderText = headerText
    End Sub

    Private Shared Sub HideColumn(grid As DataGridView, columnName As String)

        If grid.Columns.Contains(columnName) Then
            grid.Columns(columnName).Visible = False
        End If
    End Sub

    Private Shared Sub ConfigureColumn(grid As DataGridView, columnName As String, displayIndex As Integer, width As Integer, autoSizeMode As DataGridViewAutoSizeColumnMode, Optional alignment As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft, Optional format As String = "")

        If Not grid.Columns.Contains(columnName) Then Exit Sub
        Dim column As DataGridViewColumn = grid.Columns(columnName)
        column.Visible = True
        column.DisplayIndex = displayIndex
        column.Width = width
        column.MinimumWidth = width
        column.AutoSizeMode = autoSizeMode
        column.DefaultCellStyle.Alignment = alignment
        column.DefaultCellStyle.Format = format
        ' Only Fill columns use FillWeight, and the width doubles as the weight.
        If autoSizeMode = DataGridViewAutoSizeColumnMode.Fill Then
            column.FillWeight = CType(width, Single)
        End If
    End Sub

    Private Shared Function ValueText(row As DataRow, columnName As String) As String

        ' A NULL row, a missing column or a DBNull value all give an empty string, so the label
        ' fills never throw on a partial lookup result.
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse Convert.IsDBNull(row(columnName)) Then Return String.Empty
        Return Convert.ToString(row(columnName)).Trim()
    End Function
End Class
