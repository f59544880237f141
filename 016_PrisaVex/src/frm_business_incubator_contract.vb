' A dialog for creating or editing one incubator supplier contract, where a contract id of 0 means
' a new record. The constructor lays out the fields in a 12-column grid and sets defaults. OnLoad
' checks the edit right, fills the tax combos and, for an existing id, copies the stored row into
' the controls. Save_Click validates the form, builds a BusinessIncubatorContractInput, saves it
' through BusinessIncubatorRepository, keeps the returned id in _contractId and can start a
' shelf-rent POS invoice. The form closes by setting DialogResult.
Imports Newtonsoft.Json
Imports MaxPlusZatcaCore
Imports zatca
Imports syslic
Imports PrisaVex.sharedModule
Imports PrisaVex.aashared
Imports MaxBootstrapWinFormsControls
Public Class frm_business_incubator_contract
    Inherits MyFrmStyle

    ''' <summary>
    ''' Holds 0 until a contract exists; Save_Click overwrites it with the id returned by the
    ''' repository, so later saves from the same dialog send that id instead of 0.
    ''' </summary>
    Private _contractId As Integer

    Public Sub New()
        Me.New(0)
    End Sub

    ''' <summary>
    ''' The id is stored first, and the layout runs only after InitializeComponent has created the
    ''' controls. ConfigureDefaults runs before OnLoad, so LoadContract can overwrite those defaults
    ''' with stored values.
    ''' </summary>
    Public Sub New(contractId As Integer)
        _contractId = contractId
        InitializeComponent()
        ApplyProjectFormRules()
        Me.Text = If(contractId > 0, "Edit Incubator Contract", "New Incubator Supplier Contract")
        ConfigureDefaults()
    End Sub

    ''' <summary>
    ''' The layout is rebuilt on every resize so the title width follows the action bar. Rebuilding
    ''' again is harmless because fields already in the grid are only moved and styles are rebuilt
    ''' only when the counts differ.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ApplyProjectFormRules()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_contract_edit", False) Then
            MsgBox("Sorry, no authorization to edit incubator contracts.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Close is queued with BeginInvoke rather than called here, so it runs after the load
            ' handler has returned.
            Me.BeginInvoke(New MethodInvoker(AddressOf Close))
        Else
            ' Tax headers must be loaded before LoadContract, because SelectTaxHeader can only
            ' match stored ids against combo items that already exist.
            LoadTaxHeaders()
            If _contractId > 0 Then LoadContract()
        End If
    End Sub

    Private Sub ConfigureDefaults()
        _cmbStatus.BeginUpdate()
        Try
            _cmbStatus.Items.Clear()
            _cmbStatus.Items.AddRange(BusinessIncubatorStatuses.All())
            ' Save_Click falls back to "ACTIVE" whenever no status is selected, so the default
            ' holds even if the list lacks that entry.
            _cmbStatus.SelectedItem = "ACTIVE"
        Finally
            _cmbStatus.EndUpdate()
        End Try
        ConfigureSettlementCycle()

        _dtpStart.Value = DateTime.Today
        ' An unchecked end date means no end date: Save_Click sets EndDate only when this box is
        ' checked, and LoadContract checks it only for a non-null stored end_date.
        _dtpEnd.Checked = False
    End Sub

    Private Sub ApplyProjectFormRules()
        If titlePanel IsNot Nothing AndAlso actionBar IsNot Nothing AndAlso actionBar.LeftPanel IsNot Nothing Then
            ' The title takes the action bar's left-panel width less 4 px, with a floor of 320. A
            ' width of 500 gives 496, and a width of 300 gives 320.
            titlePanel.Size = New Size(Math.Max(320, actionBar.LeftPanel.ClientSize.Width - 4), 46)
        End If

        ' Each row's spans add up to 12 columns. Row 0 uses 3+4+5, rows 1 to 4 use four 3-column
        ' fields, and row 5 holds the two 6-column multi-line fields with a 170 px minimum height.
        If contractFieldsGrid Is Nothing OrElse contractFieldsGrid.GridPanel Is Nothing Then Exit Sub
        Dim panel = contractFieldsGrid.GridPanel
        panel.SuspendLayout()
        Try
            panel.AutoSize = True
            panel.BackColor = Color.White
            ConfigureContractGridStyles(panel)
            MountContractField(panel, _txtSuppCode, 0, 0, 3, 50)
            MountContractField(panel, _txtSupplierName, 3, 0, 4, 50)
            MountContractField(panel, _txtSupplierShortName, 7, 0, 5, 50)
            MountContractField(panel, _txtMobile, 0, 1, 3, 50)
            MountContractField(panel, _txtTel, 3, 1, 3, 50)
            MountContractField(panel, _txtSupplierCrNo, 6, 1, 3, 50)
            MountContractField(panel, _txtVatRef, 9, 1, 3, 50)
            MountContractField(panel, _txtEmail, 0, 2, 3, 50)
            MountContractField(panel, _txtContractNo, 3, 2, 3, 50)
            MountContractField(panel, _cmbStatus, 6, 2, 3, 50)
            MountContractField(panel, _dtpStart, 9, 2, 3, 50)
            MountContractField(panel, _dtpEnd, 0, 3, 3, 50)
            MountContractField(panel, _numCommission, 3, 3, 3, 50)
            MountContractField(panel, _numRent, 6, 3, 3, 50)
            MountContractField(panel, _cmbCommissionTax, 9, 3, 3, 50)
            MountContractField(panel, _cmbRentTax, 0, 4, 3, 50)
            MountContractField(panel, _cmbSettlementCycle, 3, 4, 3, 50)
            MountContractField(panel, _txtShelfCode, 6, 4, 3, 50)
            MountContractField(panel, _txtShelfName, 9, 4, 3, 50)
            MountContractField(panel, _txtAddress, 0, 5, 6, 170)
            MountContractField(panel, _txtNotes, 6, 5, 6, 170)
            contractFieldsGrid.MinimumSize = New Size(760, 486)
            contractFieldsGrid.Visible = True
        Finally
            ' Passing False skips an immediate layout pass, so the new placements take effect on
            ' the next layout.
            panel.ResumeLayout(False)
        End Try
    End Sub

    Private Shared Sub ConfigureContractGridStyles(panel As TableLayoutPanel)
        If panel Is Nothing Then Exit Sub
        ' Styles are recreated only when the counts are wrong, so repeated calls from OnResize do
        ' not pile up styles. Each column gets 100/12, about 8.33 percent.
        If panel.ColumnCount <> 12 OrElse panel.ColumnStyles.Count <> 12 Then
            panel.ColumnStyles.Clear()
            panel.ColumnCount = 12
            For index = 0 To panel.ColumnCount - 1
                panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / panel.ColumnCount))
            Next
        End If
        If panel.RowCount <> 6 OrElse panel.RowStyles.Count <> 6 Then
            panel.RowStyles.Clear()
            panel.RowCount = 6
            ' Rows 0 to 4 are fixed at 58 px for single-line fields; the last row gets 184 px for
            ' address and notes.
            For index = 0 To 4
                panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 58))
            Next
            panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 184))
        End If
    End Sub

    Private Shared Sub MountContractField(panel As TableLayoutPanel, field As Control, columnIndex As Integer, rowIndex As Integer, columnSpan As Integer, minimumHeight As Integer)
        If panel Is Nothing OrElse field Is Nothing OrElse field.IsDisposed Then Exit Sub
        ' Cell positions are clamped into the grid, and the span is cut to the columns left. For
        ' example, column 9 with span 4 on 12 columns gives span 3, and a negative column becomes
        ' 0.
        Dim safeColumn = Math.Max(0, Math.Min(columnIndex, Math.Max(0, panel.ColumnCount - 1)))
        Dim safeRow = Math.Max(0, Math.Min(rowIndex, Math.Max(0, panel.RowCount - 1)))
        Dim safeSpan = Math.Max(1, Math.Min(columnSpan, panel.ColumnCount - safeColumn))

        ' A control already in the panel is only moved, because adding it again would fail. A
        ' control elsewhere is first removed from its current parent.
        If field.Parent IsNot panel Then
            If field.Parent IsNot Nothing Then field.Parent.Controls.Remove(field)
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

    Private Sub ConfigureSettlementCycle()
        _cmbSettlementCycle.BeginUpdate()
        Try
            _cmbSettlementCycle.Items.Clear()
            ' A loaded cycle outside this list is appended by SelectSettlementCycle, so stored
            ' values survive a load and save.
            _cmbSettlementCycle.Items.AddRange(New Object() {"DAILY", "WEEKLY", "BIWEEKLY", "MONTHLY", "QUARTERLY"})
            _cmbSettlementCycle.SelectedItem = "MONTHLY"
        Finally
            _cmbSettlementCycle.EndUpdate()
        End Try
    End Sub

    Private Sub LoadTaxHeaders()
        Try
            Code.LoadTaxHeaders(_cmbCommissionTax.ComboBoxControl)
            Code.LoadTaxHeaders(_cmbRentTax.ComboBoxControl)
            ' Id 0 is requested for both combos. If no item has that value, SelectTaxHeader falls
            ' back to the first item.
            SelectTaxHeader(_cmbCommissionTax, 0)
            SelectTaxHeader(_cmbRentTax, 0)
        Catch ex As Exception
            MsgBox("Loading tax profiles failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub LoadContract()
        Try
            Dim table = BusinessIncubatorRepository.LoadContract(_contractId)
            ' With no matching row, the controls keep their defaults while _contractId stays
            ' nonzero, so a save still sends the requested id.
            If table.Rows.Count = 0 Then Exit Sub
            Dim row = table.Rows(0)
            _txtSuppCode.Text = ValueText(row, "supp_code")
            _txtSupplierName.Text = ValueText(row, "master_supplier_name")
            _txtSupplierShortName.Text = ValueText(row, "supplier_short_name")
            _txtMobile.Text = ValueText(row, "master_mobile")
            _txtTel.Text = ValueText(row, "master_tel")
            _txtEmail.Text = ValueText(row, "master_email")
            _txtSupplierCrNo.Text = ValueText(row, "master_cr_no")
            _txtVatRef.Text = ValueText(row, "master_vat_ref")
            _txtAddress.Text = ValueText(row, "master_address")
            _txtContractNo.Text = ValueText(row, "contract_no")
            _cmbStatus.SelectedItem = BusinessIncubatorStatuses.Normalize(ValueText(row, "status"))
            If Not IsDBNull(row("start_date")) Then _dtpStart.Value = Convert.ToDateTime(row("start_date"))
            ' The column check lets result sets without end_date load; when the value is absent or
            ' null, the picker stays unchecked from ConfigureDefaults.
            If table.Columns.Contains("end_date") AndAlso Not IsDBNull(row("end_date")) Then
                _dtpEnd.Checked = True
                _dtpEnd.Value = Convert.ToDateTime(row("end_date"))
            End If
            ' SafeDecimal returns 0 for missing or unparsable values and caps values at
            ' 100,000,000.
            _numCommission.Value = SafeDecimal(row, "commission_percent")
            _numRent.Value = SafeDecimal(row, "shelf_rent_amount")
            SelectTaxHeader(_cmbCommissionTax, SafeInteger(row, "commission_tax_header_id"))
            SelectTaxHeader(_cmbRentTax, SafeInteger(row, "rent_tax_header_id"))
            SelectSettlementCycle(ValueText(row, "settlement_cycle"))
            _txtShelfCode.Text = ValueText(row, "shelf_code")
            _txtShelfName.Text = ValueText(row, "shelf_name")
            _txtNotes.Text = ValueText(row, "notes")
        Catch ex As Exception
            MsgBox("Loading contract failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Save_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            ' The right is checked again at save time, independently of the check in OnLoad.
            If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_contract_edit", True) Then Exit Sub
            If String.IsNullOrWhiteSpace(_txtSupplierName.Text) Then
                MsgBox("Supplier name is required.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                FocusTextField(_txtSupplierName)
                Exit Sub
            End If
            If String.IsNullOrWhiteSpace(_txtSupplierShortName.Text) Then
                MsgBox("Supplier Short Name is required. الاسم المختصر للمورد", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                FocusTextField(_txtSupplierShortName)
                Exit Sub
            End If
            ' Text goes to the repository exactly as typed, without trimming. Status falls back to
            ' "ACTIVE", tax ids fall back to 0, and the cycle falls back to "MONTHLY" through the
            ' helper functions.
            Dim input As New BusinessIncubatorContractInput With {
                .ContractId = _contractId,
                .SuppCode = _txtSuppCode.Text,
                .SupplierName = _txtSupplierName.Text,
                .SupplierShortName = _txtSupplierShortName.Text,
                .Mobile = _txtMobile.Text,
                .Tel = _txtTel.Text,
                .Email = _txtEmail.Text,
                .Address = _txtAddress.Text,
                .CrNo = _txtSupplierCrNo.Text,
                .VatRef = _txtVatRef.Text,
                .ContractNo = _txtContractNo.Text,
                .Status = If(_cmbStatus.SelectedItem Is Nothing, "ACTIVE", _cmbStatus.SelectedItem.ToString()),
                .StartDate = _dtpStart.Value.Date,
                .CommissionPercent = _numCommission.Value,
                .ShelfRentAmount = _numRent.Value,
                .CommissionTaxHeaderId = SelectedTaxHeaderId(_cmbCommissionTax),
                .RentTaxHeaderId = SelectedTaxHeaderId(_cmbRentTax),
                .SettlementCycle = SelectedSettlementCycle(),
                .ShelfCode = _txtShelfCode.Text,
                .ShelfName = _txtShelfName.Text,
                .Notes = _txtNotes.Text
            }
            If _dtpEnd.Checked Then input.EndDate = _dtpEnd.Value.Date
            Dim contractId = BusinessIncubatorRepository.SaveSupplierContract(input, usr_id)
            ' Any failure after this point, such as in ProcessShelfRent, skips DialogResult.OK and
            ' leaves the dialog open. A retry then saves with the stored id.
            _contractId = contractId
            MsgBox("Incubator contract saved. Contract ID: " & contractId.ToString(), Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            ' The invoice prompt appears only when the saved rent is positive, and it runs after
            ' saving so the service gets a real contract id.
            If input.ShelfRentAmount > 0 AndAlso MsgBox("Create shelf rent POS invoice now?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                BusinessIncubatorShelfRentPosService.ProcessShelfRent(contractId, Me)
            End If
            ' Setting DialogResult on a modal form closes it and reports OK to the caller.
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            MsgBox("Saving incubator contract failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Shared Sub FocusTextField(field As usrBsTextField)
        If field Is Nothing Then Exit Sub
        ' The inner TextBox gets focus when the wrapper exposes one, so the caret lands in the
        ' editable box.
        If field.TextBoxControl IsNot Nothing Then
            field.TextBoxControl.Focus()
        Else
            field.Focus()
        End If
    End Sub

    Private Function ValueText(row As DataRow, columnName As String) As String
        ' A null row, a missing column and DBNull all give an empty string, so optional columns
        ' never throw here.
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse row(columnName) Is DBNull.Value Then Return String.Empty
        Return Convert.ToString(row(columnName))
    End Function

    Private Function SafeDecimal(row As DataRow, columnName As String) As Decimal
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse row(columnName) Is DBNull.Value Then Return 0D
        Dim parsed As Decimal
        ' The value goes through a string and TryParse under the current culture. "250000000"
        ' becomes 100000000, and text like "abc" gives 0.
        If Decimal.TryParse(Convert.ToString(row(columnName)), parsed) Then Return Math.Min(parsed, CDec(100000000))
        Return 0D
    End Function

    Private Function SafeInteger(row As DataRow, columnName As String) As Integer
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse row(columnName) Is DBNull.Value Then Return 0
        Dim parsed As Integer
        ' Only whole-number text parses, so a stored "12.0" gives 0 here.
        If Integer.TryParse(Convert.ToString(row(columnName)), parsed) Then Return parsed
        Return 0
    End Function

    Private Sub SelectTaxHeader(combo As usrBsComboField, taxHeaderId As Integer)
        If combo Is Nothing Then Exit Sub
        Try
            ' Three fallbacks apply in order: the requested id, then id 0, then the first item.
            ' Any exception from assigning SelectedValue also ends on the first item.
            combo.SelectedValue = taxHeaderId
            If combo.SelectedIndex < 0 Then combo.SelectedValue = 0
            If combo.SelectedIndex < 0 AndAlso combo.Items.Count > 0 Then combo.SelectedIndex = 0
        Catch
            If combo.Items.Count > 0 Then combo.SelectedIndex = 0
        End Try
    End Sub

    Private Function SelectedTaxHeaderId(combo As usrBsComboField) As Integer
        If combo Is Nothing Then Return 0
        Dim value = combo.SelectedValue
        ' A missing selection or non-numeric value gives 0, the same value SelectTaxHeader uses as
        ' its default.
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0
        Dim parsed As Integer
        If Integer.TryParse(Convert.ToString(value), parsed) Then Return parsed
        Return 0
    End Function

    Private Sub SelectSettlementCycle(cycle As String)
        ' Null becomes empty and the value is trimmed and upper-cased, so " weekly " selects
        ' "WEEKLY". Empty text becomes "MONTHLY", and an unknown value such as "YEARLY" is added
        ' as a new item so it stays selected.
        Dim normalized = (If(cycle, String.Empty)).Trim().ToUpperInvariant()
        If normalized = String.Empty Then normalized = "MONTHLY"
        If Not _cmbSettlementCycle.Items.Contains(normalized) Then _cmbSettlementCycle.Items.Add(normalized)
        _cmbSettlementCycle.SelectedItem = normalized
    End Sub

    Private Function SelectedSettlementCycle() As String
        If _cmbSettlementCycle.SelectedItem Is Nothing Then Return "MONTHLY"
        ' The selection is normalised the same way as in SelectSettlementCycle, so an empty or
        ' whitespace item saves as "MONTHLY".
        Dim cycle = Convert.ToString(_cmbSettlementCycle.SelectedItem).Trim().ToUpperInvariant()
        If cycle = String.Empty Then Return "MONTHLY"
        Return cycle
    End Function

End Class
