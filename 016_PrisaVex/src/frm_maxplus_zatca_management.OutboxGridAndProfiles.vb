' Turns outbox query rows into list items, binds them into the table behind the outbox grid, and
' keeps the grid's action cells, sort glyphs, paging, busy state, device status blocks, profile
' list and service label in step. MapDashboardRow builds the items. BindOutboxGrid stores them in
' _dashboardItems and writes each item's position into the row's item_index column, so
' GetOutboxItem and the selection helpers can resolve a grid row back to its item. State shared
' across these methods includes _isBindingOutbox during a rebuild, _inlineOperationResults keyed
' by BuildOperationKey, the sort fields, and _pageNumber with _totalRows.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Globalization
Imports MaxBootstrapWinFormsControls
Imports MaxPlusZatcaCore
Imports PrisaVex.MaxPlusZatca

Partial Public Class frm_maxplus_zatca_management
    Inherits MyFrmStyle

    ''' <summary>
    ''' Reads each field by column name through the Read* helpers. CanRetry and CanEnqueue are set
    ''' True for every row; whether Retry and Upload are actually offered is decided later from
    ''' status in UpdateOutboxActionCells.
    ''' </summary>
    Private Function MapDashboardRow(row As DataRow) As OutboxCardListItem
        Return New OutboxCardListItem With {
            .OutboxId = ReadLong(row, "outbox_id"),
            .ProfileId = ReadInt(row, "profile_id"),
            .SourceModule = ReadString(row, "source_module"),
            .SourceTable = ReadString(row, "source_table"),
            .SourceDocRef = ReadString(row, "source_doc_ref"),
            .SourceDocType = ReadString(row, "source_doc_type"),
            .BranchCode = ReadString(row, "branch_code"),
            .InvoiceNo = ReadString(row, "invoice_no"),
            .InvoiceType = ReadString(row, "invoice_type"),
            .SubmissionModel = ReadString(row, "submission_model"),
            .IssueDate = ReadNullableDate(row, "issue_date"),
            .LocalStatus = ReadString(row, "local_status"),
            .TerminalStatus = ReadString(row, "terminal_status"),
            .MaxPlusRequestId = ReadString(row, "maxplus_request_id"),
            .RetryCount = ReadInt(row, "retry_count"),
            .LastError = ReadString(row, "last_error"),
            .UpdatedAt = ReadNullableDate(row, "updated_at"),
            .CanRetry = True,
            .CanEnqueue = True
        }
    End Function

    ''' <summary>
    ''' Rebuilds the item list and the backing table from scratch. ItemId is the item's position in
    ''' _dashboardItems, and the same number goes into item_index. For example, the third non-null
    ''' item gets ItemId 2 and item_index 2. Null items are skipped and use no index, so indexes
    ''' stay contiguous.
    ''' </summary>
    Private Sub BindOutboxGrid(items As IEnumerable(Of OutboxCardListItem))
        ' The flag is lowered in Finally, so an exception partway through the loop still clears
        ' it.
        _isBindingOutbox = True
        Try
            _dashboardItems.Clear()
            _outboxTable.Rows.Clear()
            If items IsNot Nothing Then
                For Each item In items
                    If item Is Nothing Then Continue For
                    item.ItemId = _dashboardItems.Count
                    _dashboardItems.Add(item)
                    ' Computed from the item's document identity rather than its grid position, so
                    ' the key stays the same across reloads.
                    Dim operationKey As String = BuildOperationKey(item)
                    Dim row = _outboxTable.NewRow()
                    row("selected") = False
                    row("item_index") = item.ItemId
                    row("invoice_no") = FirstNonEmpty(PreferredInvoiceNo(item), "-")
                    row("branch_code") = FirstNonEmpty(item.BranchCode, "-")
                    row("source_doc_type") = FirstNonEmpty(item.SourceDocType, FirstNonEmpty(item.InvoiceType, "-"))
                    row("issue_date") = If(item.IssueDate.HasValue, item.IssueDate.Value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture), "-")
                    ' A blank local status is shown as "not_uploaded" rather than "-", unlike the
                    ' other blank columns.
                    row("local_status") = FirstNonEmpty(item.LocalStatus, "not_uploaded")
                    row("source_module") = FirstNonEmpty(item.SourceModule, "-")
                    row("terminal_status") = FirstNonEmpty(item.TerminalStatus, "-")
                    row("retry_count") = item.RetryCount
                    row("updated_at") = If(item.UpdatedAt.HasValue, item.UpdatedAt.Value.ToString("yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture), "-")
                    ' The four operation columns start empty. The next call overwrites them when a
                    ' saved result exists for the key, so the outcome of an earlier operation
                    ' survives a refresh even though every row is rebuilt.
                    row("operation_step") = ""
                    row("operation_result") = ""
                    row("operation_message") = ""
                    row("operation_time") = ""
                    row("operation_key") = operationKey
                    ApplySavedInlineOperationResult(row, operationKey)
                    row("outbox_id") = If(item.OutboxId > 0, item.OutboxId.ToString(CultureInfo.InvariantCulture), "-")
                    row("last_error") = FirstNonEmpty(item.LastError, "")
                    _outboxTable.Rows.Add(row)
                Next
            End If
        Finally
            _isBindingOutbox = False
        End Try
        ' Runs after all rows are added, because UpdateOutboxActionCells walks dgvOutbox.Rows and
        ' resolves each row through the freshly filled _dashboardItems.
        ApplyOutboxSortGlyph()
        UpdateOutboxActionCells()
    End Sub

    ''' <summary>
    ''' Does nothing for a blank key, an unknown key or a null stored result, leaving the blanks set
    ''' by BindOutboxGrid. Null fields in a stored result become empty strings.
    ''' </summary>
    Private Sub ApplySavedInlineOperationResult(row As DataRow, operationKey As String)
        If row Is Nothing OrElse String.IsNullOrWhiteSpace(operationKey) Then Return
        Dim result As InlineOperationResultState = Nothing
        If Not _inlineOperationResults.TryGetValue(operationKey, result) OrElse result Is Nothing Then Return
        row("operation_step") = If(result.StepName, "")
        row("operation_result") = If(result.ResultName, "")
        row("operation_message") = If(result.Message, "")
        row("operation_time") = If(result.TimeText, "")
    End Sub

    ''' <summary>
    ''' Joins source module, branch, document type, document reference and preferred invoice number
    ''' with "|", substituting "-" for blanks. If stripping every "|" and "-" leaves nothing, all
    ''' parts are treated as blank. For example, "-|-|-|-|-" falls back to "outbox:42" for OutboxId
    ''' 42, and to "" when there is no id. A value made only of dashes also counts as blank.
    ''' </summary>
    Private Shared Function BuildOperationKey(item As OutboxCardListItem) As String
        If item Is Nothing Then Return ""
        Dim key As String = FirstNonEmpty(item.SourceModule, "-") & "|" &
            FirstNonEmpty(item.BranchCode, "-") & "|" &
            FirstNonEmpty(item.SourceDocType, "-") & "|" &
            FirstNonEmpty(item.SourceDocRef, "-") & "|" &
            FirstNonEmpty(PreferredInvoiceNo(item), "-")
        If key.Replace("|", "").Replace("-", "").Trim.Length > 0 Then Return key
        If item.OutboxId > 0 Then Return "outbox:" & item.OutboxId.ToString(CultureInfo.InvariantCulture)
        Return ""
    End Function

    ''' <summary>
    ''' Details is always enabled. Retry needs a stored outbox id (above 0) and a retryable status.
    ''' Upload needs a status that is not terminal success and a preferred invoice number. A
    ''' terminal success disables both. For example, OutboxId 0 with an invoice number and a
    ''' non-success status gives Upload enabled and Retry disabled.
    ''' </summary>
    Private Sub UpdateOutboxActionCells()
        If dgvOutbox Is Nothing OrElse dgvOutbox.Rows.Count = 0 Then Return

        For Each row As DataGridViewRow In dgvOutbox.Rows
            Dim item = GetOutboxItem(row)
            If item Is Nothing Then Continue For

            Dim canRetry As Boolean = item.OutboxId > 0 AndAlso IsRetryableStatus(item.LocalStatus)
            Dim canUpload As Boolean = Not IsTerminalSuccessStatus(item.LocalStatus) AndAlso Not String.IsNullOrWhiteSpace(PreferredInvoiceNo(item))
            Dim isSuccessful = IsTerminalSuccessStatus(item.LocalStatus)
            SetActionCellState(row, "details_action", True, "Details")
            SetActionCellState(row, "retry_action", If(isSuccessful, False, canRetry), "Retry")
            SetActionCellState(row, "upload_action", If(isSuccessful, False, canUpload), "Upload")
            ' Columns are checked first because the lookup by name would fail if the column were
            ' absent. The status tooltip shows the last error, or the row summary when no error is
            ' stored.
            If dgvOutbox.Columns.Contains("local_status") Then
                row.Cells("local_status").ToolTipText = FirstNonEmpty(item.LastError, BuildRowSummary(item))
            End If
            If dgvOutbox.Columns.Contains("operation_message") Then
                ' Mirrors the cell text into the tooltip so long messages can be read in full.
                row.Cells("operation_message").ToolTipText = Convert.ToString(row.Cells("operation_message").Value, CultureInfo.InvariantCulture)
            End If
        Next
    End Sub

    ''' <summary>
    ''' An enabled cell shows its label with Tag True. A disabled cell is blank with Tag False, so
    ''' the enabled state is recorded on the cell itself. Returns quietly for a detached row or a
    ''' missing column.
    ''' </summary>
    Private Shared Sub SetActionCellState(row As DataGridViewRow, columnName As String, enabled As Boolean, text As String)
        If row Is Nothing OrElse row.DataGridView Is Nothing OrElse Not row.DataGridView.Columns.Contains(columnName) Then Return
        Dim cell = row.Cells(columnName)
        If enabled Then
            cell.Value = text
            cell.Tag = True
            cell.Style.ForeColor = Color.FromArgb(21, 94, 153)
            cell.Style.BackColor = Color.White
            cell.ToolTipText = ""
        Else
            cell.Value = ""
            cell.Tag = False
            cell.Style.ForeColor = Color.Gray
            cell.Style.BackColor = Color.White
            cell.ToolTipText = ""
        End If
    End Sub

    ''' <summary>
    ''' Clears the glyph on every column, then sets one on the column mapped from _sortColumn. An
    ''' empty or unknown sort key maps to updated_at, so the glyph then appears on that column.
    ''' </summary>
    Private Sub ApplyOutboxSortGlyph()
        If dgvOutbox Is Nothing Then Return
        For Each column As DataGridViewColumn In dgvOutbox.Columns
            column.HeaderCell.SortGlyphDirection = System.Windows.Forms.SortOrder.None
        Next
        Dim columnName = OutboxColumnNameForSortKey(_sortColumn)
        If String.IsNullOrWhiteSpace(columnName) OrElse Not dgvOutbox.Columns.Contains(columnName) Then Return
        dgvOutbox.Columns(columnName).HeaderCell.SortGlyphDirection =
            If(_sortAscending, System.Windows.Forms.SortOrder.Ascending, System.Windows.Forms.SortOrder.Descending)
    End Sub

    ''' <summary>
    ''' Any column not listed, such as the operation or action columns, yields "", meaning the
    ''' column has no sort key.
    ''' </summary>
    Private Shared Function OutboxSortKeyForColumn(columnName As String) As String
        Select Case If(columnName, "")
            Case "invoice_no" : Return "InvoiceNo"
            Case "branch_code" : Return "BranchCode"
            Case "source_doc_type" : Return "SourceDocType"
            Case "issue_date" : Return "IssueDate"
            Case "local_status" : Return "LocalStatus"
            Case "terminal_status" : Return "TerminalStatus"
            Case "retry_count" : Return "RetryCount"
            Case "updated_at" : Return "UpdatedAt"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Unlike OutboxSortKeyForColumn, unknown or empty keys fall back to "updated_at" instead of
    ''' "", so the two mappings are not exact inverses.
    ''' </summary>
    Private Shared Function OutboxColumnNameForSortKey(sortKey As String) As String
        Select Case If(sortKey, "")
            Case "InvoiceNo" : Return "invoice_no"
            Case "BranchCode" : Return "branch_code"
            Case "SourceDocType" : Return "source_doc_type"
            Case "IssueDate" : Return "issue_date"
            Case "LocalStatus" : Return "local_status"
            Case "TerminalStatus" : Return "terminal_status"
            Case "RetryCount" : Return "retry_count"
            Case "UpdatedAt" : Return "updated_at"
            Case Else : Return "updated_at"
        End Select
    End Function

    ''' <summary>
    ''' Selection comes from the first of three sources that yields anything. First come rows whose
    ''' "selected" checkbox is ticked, then the grid's highlighted rows, then the current row when
    ''' includeCurrentRowIfNone is set. With two ticked rows and three highlighted, only the two
    ''' ticked items are returned. Duplicates are dropped by reference.
    ''' </summary>
    Private Function GetSelectedOutboxItems(Optional includeCurrentRowIfNone As Boolean = True) As List(Of OutboxCardListItem)
        Dim result As New List(Of OutboxCardListItem)
        If dgvOutbox Is Nothing Then Return result

        ' Commits a pending checkbox edit first; otherwise a box just clicked would still hold its
        ' old Value.
        CommitOutboxEdit()
        For Each row As DataGridViewRow In dgvOutbox.Rows
            If row.IsNewRow Then Continue For
            Dim selected As Boolean = False
            If dgvOutbox.Columns.Contains("selected") Then
                Dim selectedValue = row.Cells("selected").Value
                If selectedValue IsNot Nothing AndAlso Not IsDBNull(selectedValue) Then
                    ' Parses the invariant string form, so both Boolean True and "True" count.
                    ' Anything unparseable leaves selected False.
                    Boolean.TryParse(Convert.ToString(selectedValue, CultureInfo.InvariantCulture), selected)
                End If
            End If
            If Not selected Then Continue For
            Dim item = GetOutboxItem(row)
            If item IsNot Nothing AndAlso Not result.Contains(item) Then result.Add(item)
        Next
        If result.Count = 0 Then
            For Each row As DataGridViewRow In dgvOutbox.SelectedRows
                Dim item = GetOutboxItem(row)
                If item IsNot Nothing AndAlso Not result.Contains(item) Then result.Add(item)
            Next
        End If

        If result.Count = 0 AndAlso includeCurrentRowIfNone AndAlso dgvOutbox.CurrentRow IsNot Nothing Then
            Dim item = GetOutboxItem(dgvOutbox.CurrentRow)
            If item IsNot Nothing Then result.Add(item)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Uses the bound DataRowView's item_index rather than the grid row index, so the mapping holds
    ''' however the grid's rows are ordered. A missing, non-numeric or out-of-range index returns
    ''' Nothing, for example a row left over after _dashboardItems was cleared.
    ''' </summary>
    Private Function GetOutboxItem(row As DataGridViewRow) As OutboxCardListItem
        If row Is Nothing Then Return Nothing
        Dim rowView = TryCast(row.DataBoundItem, DataRowView)
        If rowView Is Nothing OrElse Not rowView.Row.Table.Columns.Contains("item_index") Then Return Nothing
        Dim index As Integer = 0
        Dim value = rowView.Row("item_index")
        If value Is Nothing OrElse IsDBNull(value) Then Return Nothing
        If Not Integer.TryParse(Convert.ToString(value, CultureInfo.InvariantCulture), NumberStyles.Any, CultureInfo.InvariantCulture, index) Then Return Nothing
        If index < 0 OrElse index >= _dashboardItems.Count Then Return Nothing
        Return _dashboardItems(index)
    End Function

    Private Sub CommitOutboxEdit()
        If dgvOutbox Is Nothing Then Return
        ' CommitEdit runs only when the cell is dirty; EndEdit then closes any open editor.
        If dgvOutbox.IsCurrentCellDirty Then dgvOutbox.CommitEdit(DataGridViewDataErrorContexts.Commit)
        dgvOutbox.EndEdit()
    End Sub

    ''' <summary>
    ''' Nothing means "no filter". It is returned for blank, "All" or the needs-processing filter
    ''' text, so that text is not passed on as a literal value. Other values are trimmed.
    ''' </summary>
    Private Function CleanFilterValue(value As String) As String
        If IsNeedsProcessingStatusFilter(value) Then Return Nothing
        If String.Equals(value, "All", StringComparison.OrdinalIgnoreCase) OrElse String.IsNullOrWhiteSpace(value) Then Return Nothing
        Return value.Trim()
    End Function

    Private Shared Function IsNeedsProcessingStatusFilter(value As String) As Boolean
        Return String.Equals((If(value, "")).Trim(), NeedsProcessingStatusFilterText, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Page count is ceiling(total / limit), with the limit held at 1 or more. For example, 45 rows
    ''' at limit 20 gives 3 pages, and a _pageNumber of 5 is clamped to 3. A zero total shows a
    ''' fixed label and disables both buttons without changing _pageNumber.
    ''' </summary>
    Private Sub UpdatePagingLabel()
        If _totalRows <= 0 Then
            lblPageInfo.Text = "Page 1 of 1 (0 records)"
            btnPrevPage.Enabled = False
            btnNextPage.Enabled = False
            Return
        End If
        Dim limit = CInt(Math.Max(1D, nudLimit.Value))
        Dim pageCount = CInt(Math.Ceiling(CDbl(_totalRows) / CDbl(limit)))
        If pageCount < 1 Then pageCount = 1
        If _pageNumber > pageCount Then _pageNumber = pageCount
        lblPageInfo.Text = "Page " & _pageNumber.ToString(CultureInfo.InvariantCulture) & " of " & pageCount.ToString(CultureInfo.InvariantCulture) & "  (" & _totalRows.ToString(CultureInfo.InvariantCulture) & " total)"
        btnPrevPage.Enabled = _pageNumber > 1
        btnNextPage.Enabled = _pageNumber < pageCount
    End Sub

    ''' <summary>
    ''' Locks every command and filter while busy. Cancel is enabled only while busy and a
    ''' cancellation source exists. The page buttons repeat UpdatePagingLabel's page count, with a
    ''' negative total treated as 0, but do not clamp _pageNumber.
    ''' </summary>
    Private Sub UpdateBusyState(isBusy As Boolean)
        btnRefresh.Enabled = Not isBusy
        btnQueueSelected.Enabled = Not isBusy
        btnUploadNow.Enabled = Not isBusy
        btnRetryQueue.Enabled = Not isBusy
        btnRetryNow.Enabled = Not isBusy
        btnDetails.Enabled = Not isBusy
        btnSettings.Enabled = Not isBusy
        btnRefreshService.Enabled = Not isBusy
        btnCancelOperation.Enabled = isBusy AndAlso _operationCts IsNot Nothing
        btnPrevPage.Enabled = Not isBusy AndAlso _pageNumber > 1
        Dim limit = CInt(Math.Max(1D, nudLimit.Value))
        Dim pageCount = CInt(Math.Ceiling(CDbl(Math.Max(0, _totalRows)) / CDbl(limit)))
        If pageCount < 1 Then pageCount = 1
        btnNextPage.Enabled = Not isBusy AndAlso _pageNumber < pageCount
        cmbProfile.Enabled = Not isBusy
        cmbStatus.Enabled = Not isBusy
        cmbSource.Enabled = Not isBusy
        cmbInvoiceType.Enabled = Not isBusy
        txtBranch.ReadOnly = isBusy
        dtFrom.Enabled = Not isBusy
        dtTo.Enabled = Not isBusy
        nudLimit.Enabled = Not isBusy
        dgvOutbox.Enabled = Not isBusy
        If documentToolStrip IsNot Nothing Then documentToolStrip.Enabled = Not isBusy
        ' Counts only explicit selections, with no current-row fallback. This call also commits
        ' any pending grid edit as a side effect.
        If tsActions IsNot Nothing Then tsActions.Enabled = Not isBusy AndAlso GetSelectedOutboxItems(False).Count > 0
        If tsCancelAutoSubmit IsNot Nothing Then tsCancelAutoSubmit.Enabled = Not isBusy AndAlso _autoSubmitCancellationSummary IsNot Nothing AndAlso _autoSubmitCancellationSummary.TotalCandidateCount > 0
    End Sub

    Private Sub LoadDeviceStatus(profileId As Integer)
        ' Does nothing if the repository is not ready. A failed load shows an error and leaves the
        ' blocks as they were.
        If Not EnsureRepositoryReady("Load device status") Then Return
        Try
            UpdateDeviceStatusBlocks(_repository.LoadDeviceStatus(profileId))
        Catch ex As Exception
            ShowSafeError("Load device status failed", ex)
        End Try
    End Sub

    Private Sub UpdateDeviceStatusBlocks(table As DataTable)
        ' Keeps a copy rather than the passed table, so later changes to that table do not alter
        ' the snapshot.
        _deviceStatusSnapshot = If(table Is Nothing, Nothing, table.Copy())
        ' No table, or no rows, shows the "not registered" and "no" defaults. Otherwise only the
        ' first row is used.
        If table Is Nothing OrElse table.Rows.Count = 0 Then
            SetDeviceStatusBlock(lblDeviceIdentityStatus, "Device", "not registered", Color.FromArgb(255, 241, 204), Color.FromArgb(117, 78, 16), "")
            SetDeviceStatusBlock(lblDeviceEnvironmentStatus, "Environment", "-", Color.FromArgb(246, 250, 255), Color.FromArgb(31, 47, 70), "")
            SetDeviceStatusBlock(lblDeviceLifecycleStatus, "Device status", "-", Color.FromArgb(246, 250, 255), Color.FromArgb(31, 47, 70), "")
            SetDeviceStatusBlock(lblDeviceCertificateStatus, "Certificate", "-", Color.FromArgb(246, 250, 255), Color.FromArgb(31, 47, 70), "")
            SetDeviceStatusBlock(lblDeviceReadyStatus, "Ready", "no", Color.FromArgb(255, 227, 220), Color.FromArgb(134, 41, 31), "")
            SetDeviceStatusBlock(lblDeviceCheckedStatus, "Last check", "-", Color.FromArgb(246, 250, 255), Color.FromArgb(31, 47, 70), "")
            Return
        End If

        Dim row = table.Rows(0)
        Dim ready = ReadBoolean(row, "ready")
        Dim deviceStatus = FirstNonEmpty(ReadString(row, "device_status"), "-")
        Dim certificateStatus = FirstNonEmpty(ReadString(row, "certificate_status"), "-")
        Dim checkedAt = ReadNullableDate(row, "last_checked_at")
        Dim checkedText = If(checkedAt.HasValue, checkedAt.Value.ToString("yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture), "-")
        ' The lifecycle and certificate blocks take their colours from their own status text; the
        ' other blocks use fixed colours.
        Dim statusBack = StatusBackColor(deviceStatus)
        Dim statusFore = StatusForeColor(deviceStatus)
        Dim certBack = StatusBackColor(certificateStatus)
        Dim certFore = StatusForeColor(certificateStatus)

        SetDeviceStatusBlock(lblDeviceIdentityStatus, "Device", CompactMiddle(ReadString(row, "device_identity_id"), 22), Color.FromArgb(238, 246, 255), Color.FromArgb(27, 95, 158), "")
        SetDeviceStatusBlock(lblDeviceEnvironmentStatus, "Environment", FirstNonEmpty(ReadString(row, "zatca_environment"), "-"), Color.FromArgb(240, 251, 250), Color.FromArgb(12, 116, 122), "")
        SetDeviceStatusBlock(lblDeviceLifecycleStatus, "Device status", deviceStatus, statusBack, statusFore, "")
        SetDeviceStatusBlock(lblDeviceCertificateStatus, "Certificate", certificateStatus, certBack, certFore, "")
        SetDeviceStatusBlock(lblDeviceReadyStatus, "Ready", If(ready, "yes", "no"), If(ready, Color.FromArgb(227, 248, 237), Color.FromArgb(255, 227, 220)), If(ready, Color.FromArgb(18, 132, 85), Color.FromArgb(134, 41, 31)), "")
        SetDeviceStatusBlock(lblDeviceCheckedStatus, "Last check", checkedText, Color.FromArgb(246, 250, 255), Color.FromArgb(31, 47, 70), "")
    End Sub

    ''' <summary>
    ''' Returns True only when the combo is bound and a profile id has been read back. A call made
    ''' while a load is in progress returns False at once instead of reloading.
    ''' </summary>
    Private Function LoadProfiles() As Boolean
        If Not EnsureRepositoryReady("Load profiles") Then
            Return False
        End If
        If _isLoadingProfiles Then
            Return False
        End If

        _isLoadingProfiles = True
        Dim beganControlUpdate = False
        Try
            Dim table = _repository.LoadProfiles()
            cmbProfile.BeginUpdate()
            beganControlUpdate = True
            ' Unbinds and clears the old list before rebinding, so no stale entries or selection
            ' remain.
            cmbProfile.DataSource = Nothing
            cmbProfile.Items.Clear()
            cmbProfile.SelectedIndex = -1
            ' With no rows or a missing id or name column, the combo is disabled and
            ' _currentProfileId becomes 0. Finally still ends the update.
            If table Is Nothing OrElse table.Rows.Count = 0 OrElse Not table.Columns.Contains("profile_id") OrElse Not table.Columns.Contains("profile_name") Then
                cmbProfile.Enabled = False
                _currentProfileId = 0
                SetStatus("No ZATCA profile found. Open Settings and register/save a profile first.", True)
                Return False
            End If

            cmbProfile.DisplayMember = "profile_name"
            cmbProfile.ValueMember = "profile_id"
            cmbProfile.DataSource = table.DefaultView
            cmbProfile.Enabled = True

            ' Picks the first row whose is_active is true, falling back to the first row. For
            ' example, rows with id 3 (inactive) and 7 (active) select 7.
            Dim selectedProfileId As Integer = 0
            If table.Columns.Contains("is_active") Then
                For i As Integer = 0 To table.Rows.Count - 1
                    If ReadBoolean(table.Rows(i), "is_active") Then
                        selectedProfileId = ReadInt(table.Rows(i), "profile_id")
                        Exit For
                    End If
                Next
            End If
            If selectedProfileId <= 0 Then selectedProfileId = ReadInt(table.Rows(0), "profile_id")
            If selectedProfileId > 0 Then cmbProfile.SelectedValue = selectedProfileId

            ' Read back from the combo rather than taken from selectedProfileId, so it reflects
            ' what the combo actually selected.
            _currentProfileId = ReadProfileId(cmbProfile)
            Return True
        Catch ex As Exception
            ShowSafeError("Load profiles failed", ex)
            Return False
        Finally
            ' EndUpdate runs only if BeginUpdate was reached, since the repository call before it
            ' can throw.
            If beganControlUpdate Then
                cmbProfile.EndUpdate()
            End If
            _isLoadingProfiles = False
        End Try
    End Function

    ''' <summary>
    ''' Leaves the selection alone when it is already active. Otherwise it selects the first active
    ''' item, and leaves the selection unchanged when none is active.
    ''' </summary>
    Private Sub SelectActiveProfile(combo As usrBsComboField)
        If combo Is Nothing OrElse combo.Items.Count = 0 OrElse combo.DataSource Is Nothing Then Return
        Dim selectedRowView = TryCast(combo.SelectedItem, DataRowView)
        If selectedRowView IsNot Nothing AndAlso ReadBoolean(selectedRowView.Row, "is_active") Then Return

        For i As Integer = 0 To combo.Items.Count - 1
            Dim rowView = TryCast(combo.Items(i), DataRowView)
            If rowView Is Nothing Then Continue For
            If ReadBoolean(rowView.Row, "is_active") Then
                If i >= 0 AndAlso i < combo.Items.Count Then combo.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Colours the label from the Windows service state: Running is green, Stopped or StopPending
    ''' is red, and any other state is amber. The label text is built first and the lease status, if
    ''' any, is appended afterwards.
    ''' </summary>
    Private Sub UpdateServiceStatus()
        Dim statusText = "Service: unknown"
        Dim backColor = Color.FromArgb(238, 242, 247)
        Dim foreColor = Color.FromArgb(49, 64, 85)
        Try
            Using controller As New ServiceProcess.ServiceController(ZatcaServiceName)
                Dim status = controller.Status
                statusText = "Service: " & status.ToString()
                Select Case status
                    Case ServiceProcess.ServiceControllerStatus.Running
                        backColor = Color.FromArgb(209, 244, 224)
                        foreColor = Color.FromArgb(20, 93, 55)
                    Case ServiceProcess.ServiceControllerStatus.Stopped, ServiceProcess.ServiceControllerStatus.StopPending
                        backColor = Color.FromArgb(255, 227, 220)
                        foreColor = Color.FromArgb(134, 41, 31)
                    Case Else
                        backColor = Color.FromArgb(255, 241, 204)
                        foreColor = Color.FromArgb(117, 78, 16)
                End Select
            End Using
        Catch ex As InvalidOperationException
            statusText = "Service: not installed"
            backColor = Color.FromArgb(255, 227, 220)
            foreColor = Color.FromArgb(134, 41, 31)
        Catch ex As Exception
            statusText = "Service: check blocked"
            backColor = Color.FromArgb(255, 241, 204)
            foreColor = Color.FromArgb(117, 78, 16)
            LogDashboardEvent("Service status check failed.", EventLogEntryType.Warning, ex)
        End Try

        ' The lease text is appended after " | " only when non-blank, whatever the outcome of the
        ' service check.
        Dim leaseStatus = RefreshAutoProcessingLeaseStatus()
        If Not String.IsNullOrWhiteSpace(leaseStatus) Then
            statusText &= " | " & leaseStatus
        End If

        lblServiceStatus.Text = statusText
        lblServiceStatus.BackColor = backColor
        lblServiceStatus.ForeColor = foreColor
        lblServiceStatus.Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)
    End Sub

End Class
