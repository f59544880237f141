' A Windows Forms workbench that loads insurance claim rows from InsuranceService using the filter
' controls, shows them in a read-only grid with summary totals, and lets a permitted user move the
' selected row to a new claim status, reverse its last action or preview the grid as HTML. Load
' runs filter setup, button permissions and the first data load in that order. LoadClaims is the
' one refresh path: it rebuilds the grid and the summary labels, and every saved status change or
' reversal calls it again. Privilege answers come from HasPrivilege and are cached per code for
' the life of the form, so grants changed elsewhere appear only when the form is opened again.
Imports System.Data.SqlClient
Imports System.Text

Public Class frm_insurance_claim_workbench
    ''' <summary>
    ''' Privilege codes checked by ApplyPermissions, the action options and the click paths. Some
    ''' codes cover several buttons: PrivAcceptReject gates accept, partial accept and reject, and
    ''' PrivCorrectResubmit gates correct, resubmit and close.
    ''' </summary>
    Private Const PrivReview As String = "INSCLM002"
    Private Const PrivSubmit As String = "INSCLM003"
    Private Const PrivAcceptReject As String = "INSCLM004"
    Private Const PrivSettle As String = "INSCLM005"
    Private Const PrivWriteOff As String = "INSCLM006"
    Private Const PrivCorrectResubmit As String = "INSCLM007"
    Private Const PrivPrintExport As String = "INSCLM008"
    Private Const PrivReverse As String = "INSCLM009"
    ''' <summary>
    ''' Result of the latest LoadClaims, bound to the grid and read by the summary sums and
    ''' BuildHtml; it is Nothing until the first load, and the readers then return zero or skip
    ''' their rows.
    ''' </summary>
    Private _claims As DataTable
    ''' <summary>
    ''' Holds denials as well as grants, keyed case-insensitively so "insclm002" and "INSCLM002"
    ''' share one entry.
    ''' </summary>
    Private ReadOnly _permissionCache As Dictionary(Of String, Boolean) = New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Order matters: BuildFilter reads the combo boxes and pickers, so they must be filled before
    ''' LoadClaims. An exception at any step skips the later steps, so a failed company load leaves
    ''' the buttons unset and the grid empty.
    ''' </summary>
    Private Sub frm_insurance_claim_workbench_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            InitializeFilters()
            ApplyPermissions()
            LoadClaims()
        Catch ex As Exception
            Code.MsgBox("Insurance claim workbench load failed: " & ex.Message, MsgBoxStyle.Critical, "Insurance Claims", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub InitializeFilters()
        ' The connection is only held while the company list is fetched; display and value members
        ' are set afterwards on the bound list.
        Using con As SqlConnection = Code.GetConnection(60)
            cmbCompany.DataSource = InsuranceService.LoadCompanies(True, con, Nothing)
        End Using
        cmbCompany.DisplayMember = "ins_en_name"
        cmbCompany.ValueMember = "ins_com_id"
        ' Index 0 is an empty entry and the default, so BuildFilter sends an empty Status until
        ' the user picks one.
        cmbStatus.Items.Clear()
        cmbStatus.Items.Add("")
        cmbStatus.Items.Add("Draft")
        cmbStatus.Items.Add("Reviewed")
        cmbStatus.Items.Add("Submitted")
        cmbStatus.Items.Add("Accepted")
        cmbStatus.Items.Add("PartiallyAccepted")
        cmbStatus.Items.Add("Rejected")
        cmbStatus.Items.Add("Paid")
        cmbStatus.Items.Add("Closed")
        cmbStatus.Items.Add("Corrected")
        cmbStatus.Items.Add("Resubmitted")
        cmbStatus.Items.Add("WrittenOff")
        cmbStatus.SelectedIndex = 0
        ' The view mode goes to the service unchanged; action methods later refuse rows whose
        ' table has no claim_detail_id column.
        cmbViewMode.Items.Clear()
        cmbViewMode.Items.Add("Detail")
        cmbViewMode.Items.Add("ClaimList")
        cmbViewMode.Items.Add("Aging")
        cmbViewMode.Items.Add("Settlement")
        cmbViewMode.SelectedIndex = 0
        ' The branch filter starts at the session branch held in Code.
        txtBranch.Text = Code.Branch_Code
        dtDateFrom.Value = Date.Today.AddMonths(-1)
        dtDateTo.Value = Date.Today
        dtDueFrom.Value = Date.Today.AddMonths(-1)
        dtDueTo.Value = Date.Today.AddMonths(1)
        ' The due-date range is filled in but unchecked, so BuildFilter sends Nothing for both
        ' ends until the user ticks a picker.
        dtDueFrom.Checked = False
        dtDueTo.Checked = False
    End Sub

    ''' <summary>
    ''' Runs once at load. A missing privilege both hides and disables the button; the click paths
    ''' still recheck through RequirePrivilege.
    ''' </summary>
    Private Sub ApplyPermissions()
        SetButtonPermission(btnReview, PrivReview)
        SetButtonPermission(btnSubmit, PrivSubmit)
        SetButtonPermission(btnAccept, PrivAcceptReject)
        SetButtonPermission(btnPartAccept, PrivAcceptReject)
        SetButtonPermission(btnReject, PrivAcceptReject)
        SetButtonPermission(btnSettle, PrivSettle)
        SetButtonPermission(btnWriteOff, PrivWriteOff)
        SetButtonPermission(btnCorrect, PrivCorrectResubmit)
        SetButtonPermission(btnResubmit, PrivCorrectResubmit)
        SetButtonPermission(btnCloseClaim, PrivCorrectResubmit)
        SetButtonPermission(btnReverse, PrivReverse)
        SetButtonPermission(btnPrint, PrivPrintExport)
    End Sub

    Private Sub SetButtonPermission(button As Button, privilegeCode As String)
        ' The first call for a code may query the database; later calls read the cache.
        Dim allowed = HasPrivilege(privilegeCode)
        button.Enabled = allowed
        button.Visible = allowed
    End Sub

    ''' <summary>
    ''' An empty or whitespace code is treated as granted. Otherwise the lookup order is the cache,
    ''' then a row in Code.dst_pages "pages" whose page_id equals the code, then a count in
    ''' dbo.ROLE_PRIV for the current role. The result, true or false, is stored before returning.
    ''' </summary>
    Private Function HasPrivilege(privilegeCode As String) As Boolean
        If String.IsNullOrWhiteSpace(privilegeCode) Then
            Return True
        End If
        If _permissionCache.ContainsKey(privilegeCode) Then
            Return _permissionCache(privilegeCode)
        End If
        Dim allowed As Boolean = False
        If Code.dst_pages IsNot Nothing AndAlso Code.dst_pages.Tables.Contains("pages") Then
            ' Apostrophes are doubled so a code containing one still forms a valid
            ' DataTable.Select expression.
            Dim rows() As DataRow = Code.dst_pages.Tables("pages").Select("page_id = '" & privilegeCode.Replace("'", "''") & "'")
            allowed = rows.Length > 0
        End If
        ' The database is consulted only when the in-memory pages table gave no grant.
        If Not allowed Then
            Using con As SqlConnection = Code.GetConnection(60)
                Using cmd As New SqlCommand("SELECT COUNT(1) FROM dbo.ROLE_PRIV WHERE ROLE_CODE = @role_code AND PRIV_CODE = @priv_code;", con)
                    cmd.CommandType = CommandType.Text
                    ' A CommandTimeout of 0 lets the count query wait without a time limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@role_code", SqlDbType.VarChar, 50).Value = Convert.ToString(Code.role)
                    cmd.Parameters.Add("@priv_code", SqlDbType.VarChar, 50).Value = privilegeCode
                    ' Any positive count grants access; two matching rows give the same result as
                    ' one.
                    allowed = Convert.ToInt32(cmd.ExecuteScalar()) > 0
                End Using
            End Using
        End If
        ' Denials are cached too, so a user lacking a code causes at most one query per form
        ' instance.
        _permissionCache(privilegeCode) = allowed
        Return allowed
    End Function

    ''' <summary>
    ''' Shows a denial built from actionName, for example "You do not have permission to settle
    ''' insurance claims.", and returns False so the caller can stop.
    ''' </summary>
    Private Function RequirePrivilege(privilegeCode As String, actionName As String) As Boolean
        If HasPrivilege(privilegeCode) Then
            Return True
        End If
        Code.MsgBox("You do not have permission to " & actionName & ".", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Return False
    End Function

    ''' <summary>
    ''' Builds the service filter from the controls: company 0 when nothing is selected or the value
    ''' is not an integer, text fields trimmed, and each date bound included only when its picker is
    ''' checked, with the time part dropped.
    ''' </summary>
    Private Function BuildFilter() As InsuranceService.ClaimReportFilter
        Dim companyId As Integer = 0
        If cmbCompany.SelectedValue IsNot Nothing Then
            ' A failed parse leaves companyId at 0.
            Integer.TryParse(Convert.ToString(cmbCompany.SelectedValue), companyId)
        End If
        Return New InsuranceService.ClaimReportFilter() With {
            .InsuranceCompanyId = companyId,
            .BranchCode = txtBranch.Text.Trim(),
            .CustomerCode = txtPatient.Text.Trim(),
            .DocRef = txtInvoice.Text.Trim(),
            .Status = Convert.ToString(cmbStatus.SelectedItem),
            .ViewMode = Convert.ToString(cmbViewMode.SelectedItem),
            .DateFrom = If(dtDateFrom.Checked, dtDateFrom.Value.Date, CType(Nothing, Date?)),
            .DateTo = If(dtDateTo.Checked, dtDateTo.Value.Date, CType(Nothing, Date?)),
            .DueDateFrom = If(dtDueFrom.Checked, dtDueFrom.Value.Date, CType(Nothing, Date?)),
            .DueDateTo = If(dtDueTo.Checked, dtDueTo.Value.Date, CType(Nothing, Date?))
        }
    End Function

    ''' <summary>
    ''' Replaces _claims entirely, rebinds the grid and reapplies column settings, since setting
    ''' DataSource can regenerate the columns. The summary then reads the new table.
    ''' </summary>
    Private Sub LoadClaims()
        Using con As SqlConnection = Code.GetConnection(60)
            _claims = InsuranceService.LoadClaimWorkbench(BuildFilter(), con, Nothing)
        End Using
        dgvClaims.DataSource = _claims
        ConfigureGrid()
        UpdateSummary()
    End Sub

    ''' <summary>
    ''' Column rules are chosen by name suffix and value type. Columns ending in _id are hidden,
    ''' claim_detail_id included, although the row still carries it for the actions. Right alignment
    ''' set here is also what marks numeric cells in BuildHtml.
    ''' </summary>
    Private Sub ConfigureGrid()
        If dgvClaims.Columns.Count = 0 Then
            Return
        End If
        For Each column As DataGridViewColumn In dgvClaims.Columns
            column.ReadOnly = True
            column.SortMode = DataGridViewColumnSortMode.Automatic
            If column.Name.EndsWith("_id", StringComparison.OrdinalIgnoreCase) Then
                column.Visible = False
            End If
            ' Decimal or _amt columns get the currency format; a decimal named balance_date would
            ' match both this rule and the date rule, and the date format, applied second, wins.
            If column.ValueType Is GetType(Decimal) OrElse column.Name.EndsWith("_amt", StringComparison.OrdinalIgnoreCase) Then
                column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                column.DefaultCellStyle.Format = Code.Currency_Format
            End If
            If column.ValueType Is GetType(Date) OrElse column.Name.EndsWith("_date", StringComparison.OrdinalIgnoreCase) Then
                column.DefaultCellStyle.Format = Code.GlobalDatedFromat
            End If
        Next
        ' Headers are renamed only when the current view mode returns that column.
        If dgvClaims.Columns.Contains("claim_status") Then
            dgvClaims.Columns("claim_status").HeaderText = "Status"
        End If
        If dgvClaims.Columns.Contains("insurance_company") Then
            dgvClaims.Columns("insurance_company").HeaderText = "Insurance Company"
        End If
        If dgvClaims.Columns.Contains("patient_name") Then
            dgvClaims.Columns("patient_name").HeaderText = "Patient"
        End If
        If dgvClaims.Columns.Contains("balance_amt") Then
            dgvClaims.Columns("balance_amt").HeaderText = "Balance"
        End If
    End Sub

    ''' <summary>
    ''' All totals cover every loaded row, not just visible or selected ones. Submitted counts
    ''' insurance_amt only on rows whose status is Submitted. Rejected adds rejected_amt and
    ''' writeoff_amt, so 100 rejected plus 50 written off shows 150. A column missing in the current
    ''' view mode contributes 0.
    ''' </summary>
    Private Sub UpdateSummary()
        Dim openBalance As Decimal = SumColumn("balance_amt")
        Dim submitted As Decimal = SumRowsByStatus("insurance_amt", "Submitted")
        Dim accepted As Decimal = SumColumn("accepted_amt")
        Dim rejected As Decimal = SumColumn("rejected_amt") + SumColumn("writeoff_amt")
        Dim paid As Decimal = SumColumn("paid_amt")
        Dim rows As Integer = If(_claims Is Nothing, 0, _claims.Rows.Count)
        lblOpenBalance.Text = "Open Balance: " & Code.Currency(openBalance, False)
        lblSubmitted.Text = "Submitted: " & Code.Currency(submitted, False)
        lblAccepted.Text = "Accepted: " & Code.Currency(accepted, False)
        lblRejected.Text = "Rejected/W.O: " & Code.Currency(rejected, False)
        lblPaid.Text = "Paid: " & Code.Currency(paid, False)
        lblRows.Text = "Rows: " & rows.ToString()
    End Sub

    ''' <summary>
    ''' Returns 0 when nothing is loaded or the column is absent; null and unparseable cells count
    ''' as 0 through ToDecimal.
    ''' </summary>
    Private Function SumColumn(columnName As String) As Decimal
        If _claims Is Nothing OrElse Not _claims.Columns.Contains(columnName) Then
            Return 0D
        End If
        Dim total As Decimal = 0D
        For Each row As DataRow In _claims.Rows
            total += ToDecimal(row(columnName))
        Next
        Return total
    End Function

    ''' <summary>
    ''' Matches the status case-insensitively, so "submitted" and "Submitted" both count; needs both
    ''' the amount column and claim_status.
    ''' </summary>
    Private Function SumRowsByStatus(columnName As String, status As String) As Decimal
        If _claims Is Nothing OrElse Not _claims.Columns.Contains(columnName) OrElse Not _claims.Columns.Contains("claim_status") Then
            Return 0D
        End If
        Dim total As Decimal = 0D
        For Each row As DataRow In _claims.Rows
            If String.Equals(Convert.ToString(row("claim_status")), status, StringComparison.OrdinalIgnoreCase) Then
                total += ToDecimal(row(columnName))
            End If
        Next
        Return total
    End Function

    ''' <summary>
    ''' Requires exactly one selected grid row; none or several throw, and the thrown message
    ''' reaches the user through the caller's catch. The row must be bound to a DataRowView whose
    ''' table has claim_detail_id, which excludes view modes that lack that column.
    ''' </summary>
    Private Function SelectedClaimRow() As DataRowView
        If dgvClaims.SelectedRows Is Nothing OrElse dgvClaims.SelectedRows.Count <> 1 Then
            Throw New ApplicationException("Please select one claim invoice row.")
        End If
        Dim view As DataRowView = TryCast(dgvClaims.SelectedRows(0).DataBoundItem, DataRowView)
        If view Is Nothing Then
            Throw New ApplicationException("Please select one claim invoice row.")
        End If
        If view Is Nothing OrElse Not view.Row.Table.Columns.Contains("claim_detail_id") Then
            Throw New ApplicationException("Actions are available on Detail, Aging, or Settlement rows only.")
        End If
        Return view
    End Function

    ''' <summary>
    ''' A null, non-numeric, zero or negative id throws. A DBNull cell converts to an empty string,
    ''' fails TryParse, stays 0 and is rejected.
    ''' </summary>
    Private Function SelectedClaimDetailId(view As DataRowView) As Integer
        If view Is Nothing Then
            Throw New ApplicationException("Please select one claim invoice row.")
        End If
        Dim id As Integer = 0
        Integer.TryParse(Convert.ToString(view.Row("claim_detail_id")), id)
        If id <= 0 Then
            Throw New ApplicationException("Selected row does not have a claim detail id.")
        End If
        Return id
    End Function

    ''' <summary>
    ''' The list is filtered only by privilege, not by the row's current status, and keeps this
    ''' fixed order. Reason is required for Rejected, Corrected and WrittenOff; an amount is used by
    ''' Accepted, PartiallyAccepted, Rejected, Paid and WrittenOff.
    ''' </summary>
    Private Function BuildPermittedActionOptions() As List(Of InsuranceClaimActionOption)
        Dim options As New List(Of InsuranceClaimActionOption)()
        AddActionOption(options, "Reviewed", "Reviewed", PrivReview, False, False, "Internal review is complete. The claim can be submitted to the insurance company next.")
        AddActionOption(options, "Submitted", "Submitted", PrivSubmit, False, False, "The claim has been sent to the insurance company and will be tracked for response.")
        AddActionOption(options, "Accepted", "Accepted", PrivAcceptReject, False, True, "The insurance company accepted the open amount. Amount defaults to the selected row balance.")
        AddActionOption(options, "PartiallyAccepted", "Partially Accepted", PrivAcceptReject, False, True, "Part of the claim is accepted. Use the amount field for the accepted portion.")
        AddActionOption(options, "Rejected", "Rejected", PrivAcceptReject, True, True, "Rejects an amount and posts it through the shared accounting service to the insurance write-off account.")
        ' Paid is the only option that passes True for requiresSettlementAccount.
        AddActionOption(options, "Paid", "Paid / Settled", PrivSettle, False, True, "Records payment received from the insurance company. Choose the settlement cash/bank account for the accounting entry.", True)
        AddActionOption(options, "Corrected", "Corrected", PrivCorrectResubmit, True, False, "The submitted claim needs correction before resubmission. A reason is required.")
        AddActionOption(options, "Resubmitted", "Resubmitted", PrivCorrectResubmit, False, False, "A corrected or rejected claim has been sent again to the insurance company.")
        AddActionOption(options, "WrittenOff", "Written Off", PrivWriteOff, True, True, "Writes off the selected amount and posts it through the shared accounting service to the insurance write-off account.")
        AddActionOption(options, "Closed", "Closed", PrivCorrectResubmit, False, False, "Closes a zero-balance claim. The system blocks closure while an open balance remains.")
        Return options
    End Function

    ''' <summary>
    ''' Options whose privilege the user lacks are left out, so the dialog never offers them.
    ''' </summary>
    Private Sub AddActionOption(options As List(Of InsuranceClaimActionOption), status As String, caption As String, privilegeCode As String, requiresReason As Boolean, usesAmount As Boolean, description As String, Optional requiresSettlementAccount As Boolean = False)
        If Not HasPrivilege(privilegeCode) Then
            Return
        End If
        options.Add(New InsuranceClaimActionOption() With {
            .StatusValue = status,
            .Caption = caption,
            .PrivilegeCode = privilegeCode,
            .RequiresReason = requiresReason,
            .UsesAmount = usesAmount,
            .RequiresSettlementAccount = requiresSettlementAccount,
            .Description = description
        })
    End Sub

    ''' <summary>
    ''' Returns the first option whose status matches case-insensitively, or Nothing when the list
    ''' is null or has no match.
    ''' </summary>
    Private Function FindActionOption(options As List(Of InsuranceClaimActionOption), status As String) As InsuranceClaimActionOption
        If options Is Nothing Then
            Return Nothing
        End If
        For Each item In options
            If item IsNot Nothing AndAlso String.Equals(item.StatusValue, status, StringComparison.OrdinalIgnoreCase) Then
                Return item
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Labels only non-blank values: doc_ref "INV1", empty branch and company "X" give "Invoice:
    ''' INV1 | Company: X". Columns missing from the row are skipped.
    ''' </summary>
    Private Function BuildClaimCaption(row As DataRow) As String
        Dim parts As New List(Of String)()
        AddCaptionPart(parts, "Invoice", RowText(row, "doc_ref"))
        AddCaptionPart(parts, "Branch", RowText(row, "branch_code"))
        AddCaptionPart(parts, "Company", RowText(row, "insurance_company"))
        AddCaptionPart(parts, "Patient", RowText(row, "patient_name"))
        Return String.Join(" | ", parts.ToArray())
    End Function

    Private Sub AddCaptionPart(parts As List(Of String), label As String, value As String)
        If String.IsNullOrWhiteSpace(value) Then
            Return
        End If
        parts.Add(label & ": " & value)
    End Sub

    ''' <summary>
    ''' A missing column gives an empty string; a DBNull cell also becomes empty through
    ''' Convert.ToString.
    ''' </summary>
    Private Function RowText(row As DataRow, columnName As String) As String
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then
            Return String.Empty
        End If
        Return Convert.ToString(row(columnName))
    End Function

    ''' <summary>
    ''' A missing column gives 0, as do null or unparseable cells through ToDecimal.
    ''' </summary>
    Private Function RowDecimal(row As DataRow, columnName As String) As Decimal
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then
            Return 0D
        End If
        Return ToDecimal(row(columnName))
    End Function

    ''' <summary>
    ''' newStatus only preselects an option in the dialog; the user may pick any permitted status,
    ''' so the chosen option's privilege is checked again before saving. Selection errors and
    ''' service failures are all reported by the catch at the end.
    ''' </summary>
    Private Sub ChangeStatus(newStatus As String, privilegeCode As String, actionName As String)
        Try
            If Not RequirePrivilege(privilegeCode, actionName) Then
                Return
            End If
            Dim claimRow As DataRowView = SelectedClaimRow()
            Dim claimDetailId As Integer = SelectedClaimDetailId(claimRow)
            Dim currentStatus As String = RowText(claimRow.Row, "claim_status")
            Dim balanceAmount As Decimal = RowDecimal(claimRow.Row, "balance_amt")
            Dim options As List(Of InsuranceClaimActionOption) = BuildPermittedActionOptions()
            If options.Count = 0 Then
                Code.MsgBox("No permitted claim actions are available for this user.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If
            Dim saved As Boolean = False
            Using dialog As New frm_insurance_claim_action_dialog()
                ' The dialog gets the caption, current status, row balance, the permitted options
                ' and the status to preselect.
                dialog.Configure(BuildClaimCaption(claimRow.Row), currentStatus, balanceAmount, options, newStatus)
                If dialog.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If
                Dim selectedOption As InsuranceClaimActionOption = FindActionOption(options, dialog.SelectedStatus)
                If selectedOption Is Nothing Then
                    Throw New ApplicationException("Selected claim status is not available.")
                End If
                ' The denial text comes from the caption: "Partially Accepted" becomes "partially
                ' accepted insurance claims".
                If Not RequirePrivilege(selectedOption.PrivilegeCode, selectedOption.Caption.ToLowerInvariant() & " insurance claims") Then
                    Return
                End If
                ' The row is identified by claim detail id alone. Amount, reason and settlement
                ' account come from the dialog, and user and branch come from the session values
                ' in Code, not from the branch filter box.
                saved = InsuranceService.ChangeClaimStatus(New InsuranceService.ClaimStatusChangeRequest() With {
                    .ClaimDetailId = claimDetailId,
                    .NewStatus = dialog.SelectedStatus,
                    .Amount = dialog.ActionAmount,
                    .Reason = dialog.ReasonText,
                    .SettlementReference = dialog.ReasonText,
                    .SettlementAccountRef = dialog.SettlementAccountRef,
                    .UserId = Code.usr_id,
                    .BranchCode = Code.Branch_Code
                }, Nothing, Nothing)
            End Using
            ' Reload only when the service reports a save; the refetch uses the current filters,
            ' so the row may drop out if its new status no longer matches the status filter.
            If saved Then
                LoadClaims()
            End If
        Catch ex As Exception
            Code.MsgBox("Claim action failed: " & ex.Message, MsgBoxStyle.Critical, "Insurance Claims", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The service picks the last reversible action for the row; the dialog only shows it and
    ''' collects a reason. The request carries the id and reason, not the log entry itself.
    ''' </summary>
    Private Sub ReverseLastAction()
        Try
            If Not RequirePrivilege(PrivReverse, "reverse insurance claim actions") Then
                Return
            End If
            Dim claimRow As DataRowView = SelectedClaimRow()
            Dim claimDetailId As Integer = SelectedClaimDetailId(claimRow)
            Dim lastLog As InsuranceService.ClaimStatusLogInfo = InsuranceService.LoadLastReversibleClaimAction(claimDetailId, Nothing, Nothing)
            ' No reversible action is an informational message, not an error.
            If lastLog Is Nothing Then
                Code.MsgBox("There is no reversible action for the selected claim row.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                Return
            End If
            Dim saved As Boolean = False
            Using dialog As New frm_insurance_claim_reverse_dialog()
                dialog.Configure(BuildClaimCaption(claimRow.Row), lastLog)
                If dialog.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If
                saved = InsuranceService.ReverseLastClaimStatus(New InsuranceService.ClaimStatusReverseRequest() With {
                    .ClaimDetailId = claimDetailId,
                    .Reason = dialog.ReasonText,
                    .UserId = Code.usr_id,
                    .BranchCode = Code.Branch_Code
                }, Nothing, Nothing)
            End Using
            ' As in ChangeStatus, the grid is refetched only after a reported save.
            If saved Then
                LoadClaims()
            End If
        Catch ex As Exception
            Code.MsgBox("Reverse claim action failed: " & ex.Message, MsgBoxStyle.Critical, "Insurance Claims", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Refetches with the filters exactly as they stand.
    ''' </summary>
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        LoadClaims()
    End Sub

    ''' <summary>
    ''' Restores the load-time defaults, and additionally ticks both invoice-date pickers, so the
    ''' one-month invoice range is applied after a reset.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        txtPatient.Clear()
        txtInvoice.Clear()
        txtBranch.Text = Code.Branch_Code
        cmbStatus.SelectedIndex = 0
        cmbViewMode.SelectedIndex = 0
        ' Guarded because setting SelectedIndex 0 on an empty list throws.
        If cmbCompany.Items.Count > 0 Then
            cmbCompany.SelectedIndex = 0
        End If
        dtDateFrom.Value = Date.Today.AddMonths(-1)
        dtDateTo.Value = Date.Today
        dtDateFrom.Checked = True
        dtDateTo.Checked = True
        dtDueFrom.Checked = False
        dtDueTo.Checked = False
        LoadClaims()
    End Sub

    ''' <summary>
    ''' Each status button passes its preselected status, its privilege and the phrase used in a
    ''' denial message to ChangeStatus.
    ''' </summary>
    Private Sub btnReview_Click(sender As Object, e As EventArgs) Handles btnReview.Click
        ChangeStatus("Reviewed", PrivReview, "review insurance claims")
    End Sub

    Private Sub btnSubmit_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        ChangeStatus("Submitted", PrivSubmit, "submit insurance claims")
    End Sub

    Private Sub btnAccept_Click(sender As Object, e As EventArgs) Handles btnAccept.Click
        ChangeStatus("Accepted", PrivAcceptReject, "accept insurance claims")
    End Sub

    Private Sub btnPartAccept_Click(sender As Object, e As EventArgs) Handles btnPartAccept.Click
        ChangeStatus("PartiallyAccepted", PrivAcceptReject, "partially accept insurance claims")
    End Sub

    Private Sub btnReject_Click(sender As Object, e As EventArgs) Handles btnReject.Click
        ChangeStatus("Rejected", PrivAcceptReject, "reject insurance claims")
    End Sub

    Private Sub btnSettle_Click(sender As Object, e As EventArgs) Handles btnSettle.Click
        ChangeStatus("Paid", PrivSettle, "settle insurance claims")
    End Sub

    Private Sub btnWriteOff_Click(sender As Object, e As EventArgs) Handles btnWriteOff.Click
        ChangeStatus("WrittenOff", PrivWriteOff, "write off insurance claims")
    End Sub

    Private Sub btnCorrect_Click(sender As Object, e As EventArgs) Handles btnCorrect.Click
        ChangeStatus("Corrected", PrivCorrectResubmit, "correct insurance claims")
    End Sub

    Private Sub btnResubmit_Click(sender As Object, e As EventArgs) Handles btnResubmit.Click
        ChangeStatus("Resubmitted", PrivCorrectResubmit, "resubmit insurance claims")
    End Sub

    ''' <summary>
    ''' Closing uses the correct/resubmit privilege rather than a separate code.
    ''' </summary>
    Private Sub btnCloseClaim_Click(sender As Object, e As EventArgs) Handles btnCloseClaim.Click
        ChangeStatus("Closed", PrivCorrectResubmit, "close insurance claims")
    End Sub

    Private Sub btnReverse_Click(sender As Object, e As EventArgs) Handles btnReverse.Click
        ReverseLastAction()
    End Sub

    ''' <summary>
    ''' Nothing happens when no rows are loaded, without any message.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Try
            If Not RequirePrivilege(PrivPrintExport, "print insurance claims") Then
                Return
            End If
            If _claims Is Nothing OrElse _claims.Rows.Count = 0 Then
                Return
            End If
            Using dialog As New frm_html_preview()
                dialog.Text = "Insurance Claims Preview"
                dialog.WebBrowser1.DocumentText = BuildHtml()
                dialog.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Code.MsgBox("Print preview failed: " & ex.Message, MsgBoxStyle.Critical, "Insurance Claims", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Columns follow the grid's visible columns in collection order with the grid's header texts.
    ''' Rows come from _claims in table order, so sorting by a grid header does not change the
    ''' printed order. Cell values are raw Convert.ToString text, without the grid's currency or
    ''' date formats.
    ''' </summary>
    Private Function BuildHtml() As String
        Dim sb As New StringBuilder()
        sb.AppendLine("<html><head><meta charset='utf-8'><style>")
        sb.AppendLine("@page{size:A4 landscape;margin:8mm;}body{font-family:Segoe UI,Tahoma;font-size:10px;color:#172333;}h2{margin:0 0 10px;color:#16324f;}table{width:100%;border-collapse:collapse;}th,td{border:1px solid #d8e0ea;padding:4px 6px;white-space:nowrap;}th{background:#eef3f9;text-align:center;}td.num{text-align:right;}</style></head><body>")
        sb.AppendLine("<h2>Insurance Claims - " & HtmlEncode(Convert.ToString(cmbViewMode.SelectedItem)) & "</h2>")
        sb.AppendLine("<table><thead><tr>")
        For Each column As DataGridViewColumn In dgvClaims.Columns
            If column.Visible Then
                sb.AppendLine("<th>" & HtmlEncode(column.HeaderText) & "</th>")
            End If
        Next
        sb.AppendLine("</tr></thead><tbody>")
        If _claims IsNot Nothing Then
            For Each row As DataRow In _claims.Rows
                sb.AppendLine("<tr>")
                For Each column As DataGridViewColumn In dgvClaims.Columns
                    If Not column.Visible Then
                        Continue For
                    End If
                    ' Cells of right-aligned grid columns get the num class so they print
                    ' right-aligned.
                    Dim cssClass As String = If(column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight, " class='num'", "")
                    ' Values are read by DataPropertyName, so each visible column must be bound to
                    ' a column of _claims.
                    sb.AppendLine("<td" & cssClass & ">" & HtmlEncode(Convert.ToString(row(column.DataPropertyName))) & "</td>")
                Next
                sb.AppendLine("</tr>")
            Next
        End If
        sb.AppendLine("</tbody></table></body></html>")
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Null becomes an empty string. The ampersand is replaced first so the entities added by the
    ''' later replacements are not encoded twice.
    ''' </summary>
    Private Function HtmlEncode(value As String) As String
        If value Is Nothing Then
            Return ""
        End If
        Return value.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
    End Function

    ''' <summary>
    ''' Null and DBNull give 0. Text is tried in the current culture, then in the invariant culture;
    ''' anything neither accepts, such as "abc", gives 0, so such cells add nothing to the summary
    ''' sums.
    ''' </summary>
    Private Function ToDecimal(value As Object) As Decimal
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return 0D
        End If
        Dim parsed As Decimal
        If Decimal.TryParse(Convert.ToString(value), Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, parsed) Then
            Return parsed
        End If
        If Decimal.TryParse(Convert.ToString(value), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, parsed) Then
            Return parsed
        End If
        Return 0D
    End Function

    ''' <summary>
    ''' F5 reloads with the current filters and Escape closes the form; both mark the key handled.
    ''' </summary>
    Private Sub frm_insurance_claim_workbench_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F5 Then
            LoadClaims()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
            e.Handled = True
        End If
    End Sub
End Class
