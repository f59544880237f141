''' <summary>
''' Maintains insurance companies: the grid shows every company from InsuranceService, a chosen row
''' is copied into the edit controls, and those controls are sent back through InsuranceService to
''' save or delete. The two flags are shared by the handlers so that grid rebinding and form
''' clearing done by code do not fire SelectionChanged and overwrite the fields. After a save, the
''' form rereads the stored record, rebuilds the grid and reselects that record by id.
''' CurrentCompanyId reads the id from the code textbox, so an empty or non-numeric code gives 0.
''' </summary>
Public Class frm_dental_insurance_company
    Inherits MyFrmStyle

    ''' <summary>
    ''' True only while Load_grid runs; it blocks both row loading on selection change and the
    ''' form's keyboard shortcuts.
    ''' </summary>
    Private _isLoading As Boolean
    ''' <summary>
    ''' Raised around any grid selection change made by code, so DataGridView1_SelectionChanged
    ''' skips it and does not copy a row into the fields.
    ''' </summary>
    Private _suppressSelectionLoad As Boolean

    Public Sub ClearForm()
        ' The flag is set before the selection is cleared, so that clearing does not reload a row
        ' into the fields being emptied; Finally resets it even if a control throws.
        _suppressSelectionLoad = True
        Try
            txt_code.Clear()
            txt_en_name.Clear()
            txt_ar_name.Clear()
            txt_acc_ref.Clear()
            ' Tag is cleared with the text because the loaders and account pickers keep Tag equal
            ' to the chosen reference.
            txt_acc_ref.Tag = Nothing
            txt_acc_name.Clear()
            chk_active.Checked = True
            ' New records default to 30 due days and zero deductions; SetNumericValue clamps these
            ' to the control's range.
            SetNumericValue(num_due_days, 30D)
            SetNumericValue(num_deduct_amt, 0D)
            SetNumericValue(num_deduct_perc, 0D)
            chk_require_member_no.Checked = False
            chk_require_policy_no.Checked = False
            txt_writeoff_acc_ref.Clear()
            txt_writeoff_acc_ref.Tag = Nothing

            If DataGridView1 IsNot Nothing Then
                DataGridView1.ClearSelection()
                If DataGridView1.Rows.Count > 0 Then
                    ' With no current cell, CurrentRow becomes Nothing, so Delete on a cleared
                    ' form shows the "select" message instead of falling back to a grid row.
                    DataGridView1.CurrentCell = Nothing
                End If
            End If
        Finally
            _suppressSelectionLoad = False
        End Try

        txt_en_name.Focus()
    End Sub

    Private Sub NewBtn_Click(sender As Object, e As EventArgs) Handles NewBtn.Click
        ClearForm()
    End Sub

    Public Sub Load_grid()
        ' An id of 0 makes SelectGridCompany select nothing after the reload.
        Load_grid(0)
    End Sub

    Private Sub Load_grid(selectedCompanyId As Integer)
        Try
            _isLoading = True
            _suppressSelectionLoad = True
            ' Rebinding raises SelectionChanged; both flags are set above so that event leaves the
            ' fields untouched.
            DataGridView1.DataSource = InsuranceService.LoadCompanies(False, Nothing, Nothing)
            ConfigureGrid()
            SelectGridCompany(selectedCompanyId)
        Catch ex As Exception
            ' Errors are shown, not rethrown, and Finally still resets both flags.
            Code.MsgBox(ex, Nothing, "Insurance Companies", MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            _suppressSelectionLoad = False
            _isLoading = False
        End Try
    End Sub

    Private Sub ConfigureGrid()
        With DataGridView1
            .AutoGenerateColumns = True
            .ReadOnly = True
            .MultiSelect = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .RowHeadersVisible = False
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .ScrollBars = ScrollBars.Both
            .EnableHeadersVisualStyles = False
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .ColumnHeadersHeight = 34
            ' Every column starts hidden, so only columns later passed to SetColumn with visible
            ' True are shown; any other column returned by the service stays hidden.
            For Each col As DataGridViewColumn In .Columns
                col.Visible = False
                col.SortMode = DataGridViewColumnSortMode.Automatic
            Next
        End With

        SetColumn("ins_com_id", "Code", 70, True, DataGridViewContentAlignment.MiddleLeft)
        SetColumn("ins_en_name", "English Name", 210, True, DataGridViewContentAlignment.MiddleLeft)
        SetColumn("ins_ar_name", "Arabic Name", 210, True, DataGridViewContentAlignment.MiddleLeft)
        SetColumn("acc_name", "Account", 260, True, DataGridViewContentAlignment.MiddleLeft)
        SetColumn("active", "Active", 70, True, DataGridViewContentAlignment.MiddleCenter)
        SetColumn("default_claim_due_days", "Due Days", 90, True, DataGridViewContentAlignment.MiddleRight)
        SetColumn("default_deduct_amt", "Deduct Amt", 110, True, DataGridViewContentAlignment.MiddleRight, "N3")
        SetColumn("default_deduct_perc", "Deduct %", 95, True, DataGridViewContentAlignment.MiddleRight, "N3")
        SetColumn("require_member_no", "Member Req.", 105, True, DataGridViewContentAlignment.MiddleCenter)
        SetColumn("require_policy_no", "Policy Req.", 100, True, DataGridViewContentAlignment.MiddleCenter)
        ' These hidden columns stay bound because LoadCompanyFromRow reads acc_ref and
        ' writeoff_acc_ref from the row through SafeCell.
        SetColumn("acc_ref", "Account Ref", 110, False, DataGridViewContentAlignment.MiddleLeft)
        SetColumn("cust_code", "Customer Code", 80, False, DataGridViewContentAlignment.MiddleLeft)
        SetColumn("writeoff_acc_ref", "Write-off Acc", 120, False, DataGridViewContentAlignment.MiddleLeft)
    End Sub

    Private Sub SetColumn(columnName As String,
                          headerText As String,
                          width As Integer,
                          visible As Boolean,
                          Optional alignment As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft,
                          Optional format As String = Nothing)
        ' A column absent from the data source is skipped silently, not raised as an error.
        If Not DataGridView1.Columns.Contains(columnName) Then Return
        With DataGridView1.Columns(columnName)
            .HeaderText = headerText
            .Width = width
            ' Caps the minimum width at 60; for example, width 210 gives a minimum of 60, and a
            ' width of 50 would give 50.
            .MinimumWidth = Math.Min(width, 60)
            .Visible = visible
            .DefaultCellStyle.Alignment = alignment
            ' A format is set only when one is given; "N3" shows the deduction values with three
            ' decimals and group separators.
            If Not String.IsNullOrWhiteSpace(format) Then
                .DefaultCellStyle.Format = format
            End If
        End With
    End Sub

    Private Sub SaveBtn_Click(sender As Object, e As EventArgs) Handles SaveBtn.Click
        ' Validation runs before the Try, so a failed check shows only its own message.
        If Not ValidateCompanyInput() Then Return

        Try
            ' An empty or non-numeric code gives 0 here, and that 0 is sent as the company id.
            Dim companyId As Integer = CurrentCompanyId()
            Dim info As New InsuranceService.InsuranceCompanyInfo With {
                .InsuranceCompanyId = companyId,
                .EnglishName = txt_en_name.Text.Trim(),
                .ArabicName = txt_ar_name.Text.Trim(),
                .AccountRef = NormalizeOptionalAccountRef(txt_acc_ref.Text),
                .IsActive = chk_active.Checked,
                .DefaultClaimDueDays = CInt(num_due_days.Value),
                .DefaultDeductAmount = num_deduct_amt.Value,
                .DefaultDeductPercentage = num_deduct_perc.Value,
                .RequireMemberNo = chk_require_member_no.Checked,
                .RequirePolicyNo = chk_require_policy_no.Checked,
                .WriteOffAccountRef = NormalizeOptionalAccountRef(txt_writeoff_acc_ref.Text)
            }

            Dim savedCompanyId As Integer = InsuranceService.SaveCompany(info, True, Nothing, Nothing)
            ' The saved record is reread so the form shows stored values, including the account
            ' name, instead of what was typed.
            Dim savedCompany As InsuranceService.InsuranceCompanyInfo = InsuranceService.GetCompany(savedCompanyId, Nothing, Nothing)
            If savedCompany IsNot Nothing Then
                LoadCompanyIntoForm(savedCompany)
            Else
                ' If the reread returns nothing, the returned id is still put in the code box, so
                ' a further Save sends that id.
                txt_code.Text = savedCompanyId.ToString()
            End If

            ' The grid is rebuilt with the saved row selected; the suppression flags keep the
            ' values just loaded from being replaced by the row.
            Load_grid(savedCompanyId)
            Code.MsgBox("Insurance company saved successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            Code.MsgBox(ex, Nothing, "Save Insurance Company", MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Function ValidateCompanyInput() As Boolean
        ' Either name alone is enough; only both blank is rejected.
        If String.IsNullOrWhiteSpace(txt_en_name.Text) AndAlso
           String.IsNullOrWhiteSpace(txt_ar_name.Text) Then
            Code.MsgBox("Please enter the English or Arabic insurance company name.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_en_name.Focus()
            Return False
        End If

        Return True
    End Function

    Private Sub frm_dental_insurance_company_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The grid is loaded first and the form then cleared, so it opens with nothing selected
        ' and blank fields.
        Load_grid()
        ClearForm()
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) _
        Handles DataGridView1.CellDoubleClick
        ' A RowIndex of -1 is the column header row.
        If e.RowIndex < 0 Then Return
        LoadCompanyFromRow(DataGridView1.Rows(e.RowIndex))
    End Sub

    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) _
        Handles DataGridView1.SelectionChanged
        ' Only selection changes made by the user reach LoadCompanyFromRow.
        If _isLoading OrElse _suppressSelectionLoad Then Return
        If DataGridView1.CurrentRow Is Nothing Then Return
        LoadCompanyFromRow(DataGridView1.CurrentRow)
    End Sub

    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        If e.KeyCode = Keys.Enter AndAlso DataGridView1.CurrentRow IsNot Nothing Then
            ' Marking the key as handled keeps the grid's own Enter behaviour from running before
            ' the row is loaded.
            e.Handled = True
            LoadCompanyFromRow(DataGridView1.CurrentRow)
        End If
    End Sub

    Private Sub LoadCompanyFromRow(row As DataGridViewRow)
        ' The grid does not allow added rows, so IsNewRow is only a guard.
        If row Is Nothing OrElse row.IsNewRow Then Return

        txt_code.Text = SafeCell(row, "ins_com_id")
        txt_en_name.Text = SafeCell(row, "ins_en_name")
        txt_ar_name.Text = SafeCell(row, "ins_ar_name")
        txt_acc_ref.Text = NormalizeOptionalAccountRef(SafeCell(row, "acc_ref"))
        ' Tag is set to the normalised reference, matching what the account picker stores.
        txt_acc_ref.Tag = txt_acc_ref.Text
        txt_acc_name.Text = SafeCell(row, "acc_name")
        ' Empty or unparseable cells fall back to the same defaults ClearForm uses: active, 30
        ' days, zero deductions, not required.
        chk_active.Checked = ToBool(SafeCell(row, "active"), True)
        SetNumericValue(num_due_days, ToDecimal(SafeCell(row, "default_claim_due_days"), 30D))
        SetNumericValue(num_deduct_amt, ToDecimal(SafeCell(row, "default_deduct_amt"), 0D))
        SetNumericValue(num_deduct_perc, ToDecimal(SafeCell(row, "default_deduct_perc"), 0D))
        chk_require_member_no.Checked = ToBool(SafeCell(row, "require_member_no"), False)
        chk_require_policy_no.Checked = ToBool(SafeCell(row, "require_policy_no"), False)
        txt_writeoff_acc_ref.Text = NormalizeOptionalAccountRef(SafeCell(row, "writeoff_acc_ref"))
        txt_writeoff_acc_ref.Tag = txt_writeoff_acc_ref.Text

        txt_en_name.Focus()
        txt_en_name.SelectAll()
    End Sub

    ''' <summary>
    ''' Fills the same controls as LoadCompanyFromRow, but from a service object and without moving
    ''' focus.
    ''' </summary>
    Private Sub LoadCompanyIntoForm(company As InsuranceService.InsuranceCompanyInfo)
        txt_code.Text = company.InsuranceCompanyId.ToString()
        txt_en_name.Text = Convert.ToString(company.EnglishName)
        txt_ar_name.Text = Convert.ToString(company.ArabicName)
        txt_acc_ref.Text = NormalizeOptionalAccountRef(company.AccountRef)
        txt_acc_ref.Tag = txt_acc_ref.Text
        txt_acc_name.Text = Convert.ToString(company.AccountName)
        chk_active.Checked = company.IsActive
        SetNumericValue(num_due_days, company.DefaultClaimDueDays)
        SetNumericValue(num_deduct_amt, company.DefaultDeductAmount)
        SetNumericValue(num_deduct_perc, company.DefaultDeductPercentage)
        chk_require_member_no.Checked = company.RequireMemberNo
        chk_require_policy_no.Checked = company.RequirePolicyNo
        txt_writeoff_acc_ref.Text = NormalizeOptionalAccountRef(company.WriteOffAccountRef)
        txt_writeoff_acc_ref.Tag = txt_writeoff_acc_ref.Text
    End Sub

    Private Sub SelectGridCompany(companyId As Integer)
        ' Ids of zero or below, such as the 0 from the public Load_grid, leave the grid with
        ' nothing selected.
        If companyId <= 0 OrElse DataGridView1.Rows.Count = 0 Then Return
        If Not DataGridView1.Columns.Contains("ins_com_id") Then Return

        For Each row As DataGridViewRow In DataGridView1.Rows
            ' Linear scan where the first match wins; a blank or non-numeric cell gives 0, which
            ' never equals a positive id.
            If ToInt(SafeCell(row, "ins_com_id")) = companyId Then
                row.Selected = True
                ' The current cell is placed in the English name column so the grid scrolls to the
                ' row and CurrentRow points at it.
                DataGridView1.CurrentCell = row.Cells("ins_en_name")
                Exit For
            End If
        Next
    End Sub

    Private Sub btn_account_Click(sender As Object, e As EventArgs) Handles btn_account.Click
        Using frm As New frm_choose_acount()
            If frm.ShowDialog(Me) = DialogResult.OK Then
                If frm.TreeView1.SelectedNode IsNot Nothing Then
                    ' The chosen tree node's Text is shown as the account name, and its Name is
                    ' kept as the account reference.
                    txt_acc_name.Text = frm.TreeView1.SelectedNode.Text
                    txt_acc_ref.Text = frm.TreeView1.SelectedNode.Name
                    txt_acc_ref.Tag = frm.TreeView1.SelectedNode.Name
                End If
            End If
        End Using
    End Sub

    Private Sub btn_writeoff_account_Click(sender As Object, e As EventArgs) Handles btn_writeoff_account.Click
        Using frm As New frm_choose_acount()
            If frm.ShowDialog(Me) = DialogResult.OK Then
                If frm.TreeView1.SelectedNode IsNot Nothing Then
                    ' The write-off account stores only the reference; no name field is filled.
                    txt_writeoff_acc_ref.Text = frm.TreeView1.SelectedNode.Name
                    txt_writeoff_acc_ref.Tag = frm.TreeView1.SelectedNode.Name
                End If
            End If
        End Using
    End Sub

    Private Sub DeleteBtn_Click(sender As Object, e As EventArgs) Handles DeleteBtn.Click
        Dim companyId As Integer = CurrentCompanyId()
        ' With no id in the code box, the grid's current row is used and loaded, so the
        ' confirmation names the record being deleted.
        If companyId <= 0 AndAlso DataGridView1.CurrentRow IsNot Nothing Then
            companyId = ToInt(SafeCell(DataGridView1.CurrentRow, "ins_com_id"))
            If companyId > 0 Then LoadCompanyFromRow(DataGridView1.CurrentRow)
        End If

        If companyId <= 0 Then
            Code.MsgBox("Please select an insurance company to delete.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If

        Dim companyName As String = CurrentCompanyName()
        Dim confirmation As String = "Delete insurance company " & companyName & "?"
        ' Only a Yes answer goes on to delete; any other reply returns with nothing changed.
        If Code.MsgBox(confirmation, vbQuestion Or vbYesNo, "Confirm Delete", MsgBoxStyle.Question, MsgBoxStyle.OkOnly) <> vbYes Then
            Return
        End If

        Try
            ' A False result is reported as not found; both outcomes then clear the form and
            ' reload the grid.
            If InsuranceService.DeleteCompany(companyId, Nothing, Nothing) Then
                Code.MsgBox("Insurance company deleted successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            Else
                Code.MsgBox("The selected insurance company was not found.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
            ClearForm()
            Load_grid()
        Catch ex As ApplicationException
            Code.MsgBox(ex.Message, Nothing, "Delete Blocked", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            Code.MsgBox(ex, Nothing, "Delete Insurance Company", MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Function CurrentCompanyId() As Integer
        Return ToInt(txt_code.Text)
    End Function

    Private Function CurrentCompanyName() As String
        Dim name As String = txt_en_name.Text.Trim()
        If String.IsNullOrWhiteSpace(name) Then name = txt_ar_name.Text.Trim()
        ' With both names blank, the id is used instead; for example, id 12 gives "#12".
        If String.IsNullOrWhiteSpace(name) Then name = "#" & CurrentCompanyId().ToString()
        Return name
    End Function

    Private Function NormalizeOptionalAccountRef(value As Object) As String
        Dim accountRef As String = Convert.ToString(value).Trim()
        ' A reference of "0", including " 0 " after trimming, is treated as no account and
        ' returned as an empty string.
        If String.Equals(accountRef, "0", StringComparison.OrdinalIgnoreCase) Then
            Return String.Empty
        End If
        Return accountRef
    End Function

    Private Function SafeCell(row As DataGridViewRow, columnName As String) As String
        If row Is Nothing OrElse row.DataGridView Is Nothing OrElse
           Not row.DataGridView.Columns.Contains(columnName) Then Return String.Empty
        Dim value As Object = row.Cells(columnName).Value
        ' Missing columns, Nothing and DBNull all become an empty string, so the parsers below see
        ' "" and return their defaults.
        If value Is Nothing OrElse value Is DBNull.Value Then Return String.Empty
        Return Convert.ToString(value).Trim()
    End Function

    Private Function ToInt(value As Object) As Integer
        Dim result As Integer
        ' Anything that is not a whole number in the current culture, such as "" or "12.5", gives
        ' 0.
        If Integer.TryParse(Convert.ToString(value), result) Then Return result
        Return 0
    End Function

    Private Function ToDecimal(value As Object, defaultValue As Decimal) As Decimal
        Dim text As String = Convert.ToString(value)
        Dim result As Decimal
        ' The current culture is tried first, and the invariant culture only if that fails; text
        ' neither can parse returns defaultValue.
        If Decimal.TryParse(text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture,
                            result) Then Return result
        If Decimal.TryParse(text, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture,
                            result) Then Return result
        Return defaultValue
    End Function

    Private Function ToBool(value As Object, defaultValue As Boolean) As Boolean
        If value Is Nothing OrElse value Is DBNull.Value Then Return defaultValue
        ' A real Boolean is returned as is; after that, numeric text wins, so "0" gives False and
        ' "2" gives True, and "true" or "False" goes through Boolean.TryParse.
        If TypeOf value Is Boolean Then Return DirectCast(value, Boolean)
        Dim numeric As Integer
        If Integer.TryParse(Convert.ToString(value), numeric) Then Return numeric <> 0
        Dim parsed As Boolean
        If Boolean.TryParse(Convert.ToString(value), parsed) Then Return parsed
        Return defaultValue
    End Function

    Private Sub SetNumericValue(control As NumericUpDown, value As Decimal)
        ' Clamping keeps out-of-range values from being rejected by NumericUpDown.Value; for
        ' example, 500 with a Maximum of 100 is stored as 100.
        If value < control.Minimum Then value = control.Minimum
        If value > control.Maximum Then value = control.Maximum
        control.Value = value
    End Sub

    Private Sub frm_dental_insurance_company_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Shortcuts are ignored while the grid is being reloaded.
        If _isLoading Then Return
        If e.Control AndAlso e.KeyCode = Keys.S Then
            e.Handled = True
            ' Calls the button handlers directly, so Ctrl+S runs the same validation and save as
            ' the Save button.
            SaveBtn_Click(SaveBtn, EventArgs.Empty)
        ElseIf e.Control AndAlso e.KeyCode = Keys.N Then
            e.Handled = True
            NewBtn_Click(NewBtn, EventArgs.Empty)
        ElseIf e.KeyCode = Keys.Escape Then
            e.Handled = True
            Me.Close()
        End If
    End Sub

    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

End Class
