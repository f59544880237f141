' Operates the outbox grid and its direct ZATCA actions from this form. It builds a read-only
' status popup from the lease status and the device snapshot, turns clicks on selection checkboxes
' into immediate value commits, and paints the action columns as buttons. It also runs an
' operation lifecycle (BeginOperation, AdvanceOperationProgress, EndOperation) around a
' CancellationTokenSource. Per-row step, result and message text is written to `_outboxTable` and
' mirrored into `_inlineOperationResults` under each row's operation_key. The `_isBusy` and
' `_isBindingOutbox` flags shared by these methods gate toolbar items and silence grid events
' while rows are changed in code.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports System.Security.Cryptography
Imports System.Threading
Imports System.Windows.Forms
Imports MaxBootstrapWinFormsControls
Imports MaxPlusZatca.Core
Imports MaxPlusZatca.Data
Imports MaxPlusZatca.Security
Imports MaxPlusZatca.Services
Imports PrisaVex.MaxPlusZatca

Partial Public Class frm_maxplus_zatca_management
    Inherits MyFrmStyle

    ''' <summary>
    ''' Lists status as disabled menu items, so only "Refresh status" can be clicked; the popup
    ''' opens just below btnRefreshService.
    ''' </summary>
    Private Sub ShowSystemStatusPopup()
        Dim statusMenu = New ContextMenuStrip()
        statusMenu.ShowImageMargin = False
        statusMenu.Font = New Font("Segoe UI", 9.0F)

        ' Called only to refresh `_autoProcessingLeaseStatus` before its Message is read below;
        ' the returned owner text is discarded here.
        RefreshAutoProcessingLeaseStatus()

        statusMenu.Items.Add(New ToolStripMenuItem(lblServiceStatus.Text) With {.Enabled = False})

        If _autoProcessingLeaseStatus IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_autoProcessingLeaseStatus.Message) Then
            statusMenu.Items.Add(New ToolStripMenuItem(_autoProcessingLeaseStatus.Message) With {.Enabled = False})
        End If

        statusMenu.Items.Add(New ToolStripSeparator())

        ' Only the first snapshot row is shown; a missing or empty snapshot yields a single "not
        ' registered" line.
        If _deviceStatusSnapshot Is Nothing OrElse _deviceStatusSnapshot.Rows.Count = 0 Then
            statusMenu.Items.Add(New ToolStripMenuItem("Device: not registered") With {.Enabled = False})
        Else
            Dim row = _deviceStatusSnapshot.Rows(0)
            AddStatusPopupLine(statusMenu, "Device", CompactMiddle(ReadString(row, "device_identity_id"), 32))
            AddStatusPopupLine(statusMenu, "Environment", FirstNonEmpty(ReadString(row, "zatca_environment"), "-"))
            AddStatusPopupLine(statusMenu, "Device status", FirstNonEmpty(ReadString(row, "device_status"), "-"))
            AddStatusPopupLine(statusMenu, "Certificate", FirstNonEmpty(ReadString(row, "certificate_status"), "-"))
            AddStatusPopupLine(statusMenu, "Ready", If(ReadBoolean(row, "ready"), "Yes", "No"))

            Dim lastChecked = ReadNullableDate(row, "last_checked_at")
            ' Invariant culture keeps the timestamp format the same on every regional setting.
            AddStatusPopupLine(statusMenu, "Last check", If(lastChecked.HasValue, lastChecked.Value.ToString("yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture), "-"))
        End If

        statusMenu.Items.Add(New ToolStripSeparator())
        Dim refreshItem = New ToolStripMenuItem("Refresh status")
        AddHandler refreshItem.Click, AddressOf RefreshSystemStatus
        statusMenu.Items.Add(refreshItem)

        statusMenu.Show(btnRefreshService, New Point(0, btnRefreshService.Height))
    End Sub

    ''' <summary>
    ''' Checks run in order: no repository gives "", a missing status or table gives setup needed,
    ''' and an empty or expired owner gives "none". The owner is then compared with this machine,
    ''' ignoring case; owner "POS-01" seen from "POS-02" gives "Standby: POS-01". If loading throws,
    ''' the field keeps its previous value, so the popup can still show an older message.
    ''' </summary>
    Private Function RefreshAutoProcessingLeaseStatus() As String
        Try
            If _repository Is Nothing Then Return ""
            _autoProcessingLeaseStatus = _repository.LoadAutoProcessingLeaseStatus(Nothing)
            If _autoProcessingLeaseStatus Is Nothing OrElse Not _autoProcessingLeaseStatus.TableExists Then Return "Owner: setup needed"
            If String.IsNullOrWhiteSpace(_autoProcessingLeaseStatus.OwnerMachine) OrElse _autoProcessingLeaseStatus.IsExpired Then
                Return "Owner: none"
            End If
            If String.Equals(_autoProcessingLeaseStatus.OwnerMachine, Environment.MachineName, StringComparison.OrdinalIgnoreCase) Then
                Return "Owner: " & _autoProcessingLeaseStatus.OwnerMachine
            End If
            Return "Standby: " & _autoProcessingLeaseStatus.OwnerMachine
        Catch ex As Exception
            LogDashboardEvent("Automatic service owner status check failed.", EventLogEntryType.Warning, ex)
            Return "Owner: unavailable"
        End Try
    End Function

    ''' <summary>
    ''' Blank values are shown as "-" so every line keeps the "caption: value" shape.
    ''' </summary>
    Private Shared Sub AddStatusPopupLine(menu As ContextMenuStrip, caption As String, value As String)
        menu.Items.Add(New ToolStripMenuItem(caption & ": " & FirstNonEmpty(value, "-")) With {.Enabled = False})
    End Sub

    ''' <summary>
    ''' Sends the same count text to the card header and the toolbar label, then re-gates the
    ''' selection-dependent actions.
    ''' </summary>
    Private Sub UpdateSelectionSummary(selectedCount As Integer)
        Dim summaryText = selectedCount.ToString(CultureInfo.InvariantCulture) & " selected on this page"
        outboxGridCard.SummaryText = summaryText
        If tsSelectedCount IsNot Nothing Then tsSelectedCount.Text = summaryText
        UpdateActionAvailability(selectedCount)
    End Sub

    ''' <summary>
    ''' A null summary counts as zero candidates, which leaves the item labelled "(0)" and disabled;
    ''' it is enabled only when not busy and at least one candidate exists.
    ''' </summary>
    Private Sub UpdateAutoSubmitCancellationSummary(summary As AutoSubmitCancellationSummary)
        _autoSubmitCancellationSummary = summary
        Dim candidateCount = If(summary Is Nothing, 0, summary.TotalCandidateCount)
        If tsCancelAutoSubmit IsNot Nothing Then
            tsCancelAutoSubmit.Text = "Cancel auto submit (" & candidateCount.ToString(CultureInfo.InvariantCulture) & ")"
            tsCancelAutoSubmit.ToolTipText =
                "POS: " & If(summary Is Nothing, "0", summary.PosCandidateCount.ToString(CultureInfo.InvariantCulture)) &
                ", Office: " & If(summary Is Nothing, "0", summary.OfficeCandidateCount.ToString(CultureInfo.InvariantCulture)) &
                ", existing outbox rows: " & If(summary Is Nothing, "0", summary.OutboxCandidateCount.ToString(CultureInfo.InvariantCulture)) &
                "." &
                " Manual Upload now remains available after cancellation."
            tsCancelAutoSubmit.Enabled = Not _isBusy AndAlso candidateCount > 0
        End If
    End Sub

    ''' <summary>
    ''' Actions and Clear need at least one selected row and no running operation; Select all is not
    ''' gated here.
    ''' </summary>
    Private Sub UpdateActionAvailability(selectedCount As Integer)
        Dim hasSelection = selectedCount > 0
        If tsActions IsNot Nothing Then tsActions.Enabled = hasSelection AndAlso Not _isBusy
        If tsClearSelection IsNot Nothing Then tsClearSelection.Enabled = hasSelection AndAlso Not _isBusy
    End Sub

    ''' <summary>
    ''' Commits checkbox edits at once so CellValueChanged fires on the click itself, not only when
    ''' the cell loses focus.
    ''' </summary>
    Private Sub dgvOutbox_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvOutbox.CurrentCellDirtyStateChanged
        If _isBindingOutbox Then Return
        If dgvOutbox Is Nothing OrElse Not dgvOutbox.IsCurrentCellDirty Then Return
        If dgvOutbox.CurrentCell Is Nothing OrElse dgvOutbox.CurrentCell.OwningColumn Is Nothing Then Return
        If String.Equals(dgvOutbox.CurrentCell.OwningColumn.Name, "selected", StringComparison.OrdinalIgnoreCase) Then
            dgvOutbox.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Recounts the whole page rather than adjusting by one, so the summary stays correct however
    ''' the value changed.
    ''' </summary>
    Private Sub dgvOutbox_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvOutbox.CellValueChanged
        If _isBindingOutbox OrElse e Is Nothing OrElse e.RowIndex < 0 Then Return
        If dgvOutbox.Columns(e.ColumnIndex).Name <> "selected" Then Return
        Dim selectedCount = GetSelectedOutboxItems(False).Count
        UpdateSelectionSummary(selectedCount)
        SetStatus(selectedCount.ToString(CultureInfo.InvariantCulture) & " row(s) selected.", False)
    End Sub

    ''' <summary>
    ''' Paints only action columns and sets e.Handled so the default painting is skipped. Blank or
    ''' disabled cells get just the background and grid border. Otherwise a button is drawn, inset 5
    ''' px left and right and 4 px top and bottom, so a 100x30 cell gives a 90x22 button. Cells too
    ''' small for a button above 8 px are left blank.
    ''' </summary>
    Private Sub dgvOutbox_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvOutbox.CellPainting
        If e Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return

        Dim columnName = dgvOutbox.Columns(e.ColumnIndex).Name
        If Not IsOutboxActionColumn(columnName) Then Return

        Dim selected = (e.State And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected
        Using backBrush As New SolidBrush(If(selected, e.CellStyle.SelectionBackColor, e.CellStyle.BackColor))
            e.Graphics.FillRectangle(backBrush, e.CellBounds)
        End Using

        Using gridPen As New Pen(dgvOutbox.GridColor)
            ' Width and height are reduced by 1 because DrawRectangle includes the right and
            ' bottom edges, which would otherwise fall outside the cell.
            e.Graphics.DrawRectangle(gridPen, New Rectangle(e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Width - 1, e.CellBounds.Height - 1))
        End Using

        Dim label = Convert.ToString(e.FormattedValue, CultureInfo.InvariantCulture)
        If String.IsNullOrWhiteSpace(label) OrElse Not IsActionCellEnabled(dgvOutbox.Rows(e.RowIndex).Cells(e.ColumnIndex)) Then
            e.Handled = True
            Return
        End If

        Dim buttonRect = New Rectangle(e.CellBounds.Left + 5, e.CellBounds.Top + 4, e.CellBounds.Width - 10, e.CellBounds.Height - 8)
        If buttonRect.Width > 8 AndAlso buttonRect.Height > 8 Then
            Dim accent = ActionAccentColor(columnName)
            Using buttonBackBrush As New SolidBrush(If(selected, Color.FromArgb(245, 250, 255), Color.White))
                e.Graphics.FillRectangle(buttonBackBrush, buttonRect)
            End Using
            Using buttonPen As New Pen(accent)
                e.Graphics.DrawRectangle(buttonPen, buttonRect)
            End Using
            TextRenderer.DrawText(e.Graphics, label, dgvOutbox.Font, buttonRect, accent, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End If

        e.Handled = True
    End Sub

    ''' <summary>
    ''' Matching ignores case, and a null name becomes "" and returns False.
    ''' </summary>
    Private Shared Function IsOutboxActionColumn(columnName As String) As Boolean
        Select Case LCase(If(columnName, ""))
            Case "details_action", "retry_action", "upload_action"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' A Boolean Tag overrides the value; otherwise the cell counts as enabled when its text is not
    ''' blank.
    ''' </summary>
    Private Shared Function IsActionCellEnabled(cell As DataGridViewCell) As Boolean
        If cell Is Nothing Then Return False
        If TypeOf cell.Tag Is Boolean Then Return CBool(cell.Tag)
        Return Not String.IsNullOrWhiteSpace(Convert.ToString(cell.Value, CultureInfo.InvariantCulture))
    End Function

    ''' <summary>
    ''' Details and any other column fall back to the blue accent.
    ''' </summary>
    Private Shared Function ActionAccentColor(columnName As String) As Color
        Select Case LCase(If(columnName, ""))
            Case "retry_action"
                Return Color.FromArgb(197, 121, 20)
            Case "upload_action"
                Return Color.FromArgb(16, 128, 74)
            Case Else
                Return Color.FromArgb(27, 106, 184)
        End Select
    End Function

    Private Sub tsSelectAll_Click(sender As Object, e As EventArgs) Handles tsSelectAll.Click
        SetPageSelection(True)
    End Sub

    Private Sub tsClearSelection_Click(sender As Object, e As EventArgs) Handles tsClearSelection.Click
        SetPageSelection(False)
    End Sub

    ''' <summary>
    ''' Does nothing while busy. `_isBindingOutbox` suppresses CellValueChanged for each row, so the
    ''' summary is set once afterwards from the total row count instead of being recounted per row.
    ''' </summary>
    Private Sub SetPageSelection(isSelected As Boolean)
        If dgvOutbox Is Nothing OrElse _isBusy Then Return

        _isBindingOutbox = True
        Try
            For Each row As DataGridViewRow In dgvOutbox.Rows
                If row.IsNewRow Then Continue For
                row.Cells("selected").Value = isSelected
            Next
            CommitOutboxEdit()
        Finally
            _isBindingOutbox = False
        End Try

        UpdateSelectionSummary(If(isSelected, dgvOutbox.Rows.Count, 0))
        ' Repaints the checkbox column so the new values show at once.
        dgvOutbox.InvalidateColumn(dgvOutbox.Columns("selected").Index)
    End Sub

    ''' <summary>
    ''' Status and device snapshot are reloaded before the popup is built, so it shows fresh data;
    ''' the status bar then mirrors the service label.
    ''' </summary>
    Private Sub btnRefreshService_Click(sender As Object, e As EventArgs) Handles btnRefreshService.Click
        UpdateServiceStatus()
        LoadDeviceStatus(ReadProfileId(cmbProfile))
        ShowSystemStatusPopup()
        SetStatus(lblServiceStatus.Text, False)
    End Sub

    ''' <summary>
    ''' Only signals the token; the running loop must observe it, and the source is disposed later
    ''' by EndOperation. With no operation running the click does nothing.
    ''' </summary>
    Private Sub btnCancelOperation_Click(sender As Object, e As EventArgs) Handles btnCancelOperation.Click
        If _operationCts IsNot Nothing Then
            _operationCts.Cancel()
            lblOperationStatus.Text = "Cancellation requested. Current row will stop at the next safe checkpoint."
            SetStatus("Cancellation requested.", False)
        End If
    End Sub

    ''' <summary>
    ''' Returns False without prompting when there is nothing to cancel; No is the default button,
    ''' so pressing Enter declines.
    ''' </summary>
    Private Shared Function ConfirmAutoSubmitCancellation(summary As AutoSubmitCancellationSummary) As Boolean
        If summary Is Nothing OrElse summary.TotalCandidateCount <= 0 Then Return False

        Dim message =
            "This will mark " & summary.TotalCandidateCount.ToString(CultureInfo.InvariantCulture) &
            " POS/Office invoice(s) as locally skipped for automatic ZATCA submission." & Environment.NewLine &
            "Nothing is submitted to ZATCA by this action." & Environment.NewLine &
            "Rows with a platform request id or an active service lock are left unchanged." & Environment.NewLine &
            "Manual Upload now remains available from the All/uploaded_legacy status view." & Environment.NewLine &
            Environment.NewLine &
            "Continue?"

        Return MessageBox.Show(
            message,
            "Confirm automatic submission cancellation",
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Warning,
            MessageBoxDefaultButton.Button2) = DialogResult.Yes
    End Function

    ''' <summary>
    ''' Ignored during initialization, busy operations and profile loading, so selection changes
    ''' made in code do not reload device status.
    ''' </summary>
    Private Sub cmbProfile_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProfile.SelectedIndexChanged
        If _isInitializing OrElse _isBusy OrElse _isLoadingProfiles Then Return
        If cmbProfile Is Nothing Then Return
        _currentProfileId = ReadProfileId(cmbProfile)
        LoadDeviceStatus(_currentProfileId)
    End Sub

    ''' <summary>
    ''' Clears both the stored results and the visible result columns, creates a fresh token source
    ''' and marks the form busy. Callers must pair it with EndOperation to re-enable the UI. Maximum
    ''' is at least 1 so a zero-row run still has a valid range.
    ''' </summary>
    Private Function BeginOperation(operationName As String, totalRows As Integer) As CancellationToken
        _inlineOperationResults.Clear()
        ClearInlineOperationResults()
        _operationCts = New CancellationTokenSource()
        _isBusy = True
        UpdateBusyState(True)
        prgOperation.Minimum = 0
        prgOperation.Maximum = Math.Max(1, totalRows)
        prgOperation.Value = 0
        lblOperationStatus.Text = operationName & " started for " & totalRows.ToString(CultureInfo.InvariantCulture) & " row(s)."
        SetStatus(lblOperationStatus.Text, False)
        Return _operationCts.Token
    End Function

    Private Sub EndOperation()
        If _operationCts IsNot Nothing Then
            _operationCts.Dispose()
            _operationCts = Nothing
        End If
        _isBusy = False
        UpdateBusyState(False)
    End Sub

    ''' <summary>
    ''' Clamps the value into [0, Maximum]: current 7 with total 5 shows 5, and total 0 sets Maximum
    ''' to 1.
    ''' </summary>
    Private Sub AdvanceOperationProgress(current As Integer, total As Integer)
        prgOperation.Maximum = Math.Max(1, total)
        prgOperation.Value = Math.Max(0, Math.Min(prgOperation.Maximum, current))
    End Sub

    ''' <summary>
    ''' Returns Nothing when the item has no table row; UpdateOperationRow accepts Nothing, so
    ''' callers can pass the result on. An existing operation_key is kept, so repeated actions on a
    ''' row reuse one results entry.
    ''' </summary>
    Private Function AddOperationRow(item As OutboxCardListItem, actionName As String) As DataRow
        Dim row = FindOutboxTableRow(item)
        If row Is Nothing Then Return Nothing

        row("operation_time") = DateTime.Now.ToString("HH:mm:ss", CultureInfo.InvariantCulture)
        row("operation_step") = "Waiting"
        row("operation_result") = "Pending"
        row("operation_message") = FirstNonEmpty(actionName, "Operation") & ": " & BuildRowSummary(item)

        If String.IsNullOrWhiteSpace(ReadString(row, "operation_key")) Then
            row("operation_key") = BuildOperationKey(item)
        End If

        SaveInlineOperationResult(row)
        EnsureOperationRowVisible(row)

        Return row
    End Function

    ''' <summary>
    ''' The message is passed through ZatcaRedactor before it is stored; the time is refreshed and
    ''' the row is stored and brought into view, as in AddOperationRow.
    ''' </summary>
    Private Sub UpdateOperationRow(row As DataRow, stepName As String, resultName As String, message As String)
        If row Is Nothing Then Return
        row("operation_step") = If(stepName, "")
        row("operation_result") = If(resultName, "")
        row("operation_message") = ZatcaRedactor.Redact(If(message, ""), 4000)
        row("operation_time") = DateTime.Now.ToString("HH:mm:ss", CultureInfo.InvariantCulture)
        SaveInlineOperationResult(row)
        EnsureOperationRowVisible(row)
    End Sub

    ''' <summary>
    ''' Keyed by operation_key, so a later update for the same key replaces the earlier state. Rows
    ''' without the column or with a blank key are not recorded.
    ''' </summary>
    Private Sub SaveInlineOperationResult(row As DataRow)
        If row Is Nothing OrElse Not row.Table.Columns.Contains("operation_key") Then Return
        Dim operationKey = ReadString(row, "operation_key")
        If String.IsNullOrWhiteSpace(operationKey) Then Return

        _inlineOperationResults(operationKey) = New InlineOperationResultState() With {
            .StepName = ReadString(row, "operation_step"),
            .ResultName = ReadString(row, "operation_result"),
            .Message = ReadString(row, "operation_message"),
            .TimeText = ReadString(row, "operation_time")
        }
    End Sub

    ''' <summary>
    ''' Clears only the visible columns; the dictionary is cleared separately in BeginOperation.
    ''' </summary>
    Private Sub ClearInlineOperationResults()
        If _outboxTable.Rows.Count = 0 Then Return
        For Each row As DataRow In _outboxTable.Rows
            row("operation_step") = ""
            row("operation_result") = ""
            row("operation_message") = ""
            row("operation_time") = ""
        Next
        If dgvOutbox IsNot Nothing Then
            dgvOutbox.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Linear scan matching item_index, parsed as an invariant integer, against ItemId; the first
    ''' match wins, and null or unparseable indexes are skipped.
    ''' </summary>
    Private Function FindOutboxTableRow(item As OutboxCardListItem) As DataRow
        If item Is Nothing Then Return Nothing
        For Each row As DataRow In _outboxTable.Rows
            Dim itemId = 0
            Dim itemIndex = row("item_index")
            If itemIndex IsNot Nothing AndAlso Not IsDBNull(itemIndex) AndAlso
               Integer.TryParse(Convert.ToString(itemIndex, CultureInfo.InvariantCulture), NumberStyles.Any, CultureInfo.InvariantCulture, itemId) AndAlso
               itemId = item.ItemId Then
                Return row
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Matches the grid row bound to this exact DataRow instance. It sets the full message as the
    ''' tooltip and scrolls that row to the top. Exceptions are swallowed so a display problem
    ''' cannot interrupt the running operation.
    ''' </summary>
    Private Sub EnsureOperationRowVisible(row As DataRow)
        If dgvOutbox Is Nothing OrElse row Is Nothing Then Return
        Try
            For Each gridRow As DataGridViewRow In dgvOutbox.Rows
                Dim rowView = TryCast(gridRow.DataBoundItem, DataRowView)
                If rowView Is Nothing OrElse rowView.Row IsNot row Then Continue For

                If dgvOutbox.Columns.Contains("operation_message") Then
                    gridRow.Cells("operation_message").ToolTipText = Convert.ToString(row("operation_message"), CultureInfo.InvariantCulture)
                End If

                dgvOutbox.InvalidateRow(gridRow.Index)
                If gridRow.Index >= 0 Then
                    dgvOutbox.FirstDisplayedScrollingRowIndex = Math.Max(0, gridRow.Index)
                End If
                Exit For
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Uses TerminalStatus, falling back to LocalStatus when it is empty. Success needs at least
    ''' one processed and one successful row, no failures, and a terminal success status.
    ''' </summary>
    Private Shared Function IsDirectSuccess(result As ProcessingResult) As Boolean
        If result Is Nothing Then Return False
        Dim status = FirstNonEmpty(result.TerminalStatus, result.LocalStatus)
        Return result.ProcessedCount > 0 AndAlso result.SuccessCount > 0 AndAlso result.FailedCount = 0 AndAlso IsTerminalSuccessStatus(status)
    End Function

    ''' <summary>
    ''' Processed 1, failed 0, empty TerminalStatus and LocalStatus "queued" counts as pending,
    ''' because the fallback status is in the pending list.
    ''' </summary>
    Private Shared Function IsDirectPending(result As ProcessingResult) As Boolean
        If result Is Nothing Then Return False
        Dim status = FirstNonEmpty(result.TerminalStatus, result.LocalStatus)
        Return result.ProcessedCount > 0 AndAlso result.FailedCount = 0 AndAlso IsPendingStatus(status)
    End Function

    Private Shared Function IsPendingStatus(status As String) As Boolean
        ' Trimmed and lower-cased, so " Queued " matches; a null status is not pending.
        Select Case LCase(Trim(If(status, "")))
            Case "pending_local", "queued", "processing", "submitted_to_platform", "generating", "generated", "validating", "validated", "signing", "signed", "submitting", "submitted", "uploading", "uploaded", "reporting", "clearing", "polling"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' When the result has no message, a count summary is built instead, such as "Processed=3,
    ''' success=2, failed=1", and then redacted.
    ''' </summary>
    Private Shared Function SafeProcessingMessage(result As ProcessingResult) As String
        If result Is Nothing Then Return "No processing result was returned."
        Dim message = If(result.Message, "")
        If String.IsNullOrWhiteSpace(message) Then
            message = "Processed=" & result.ProcessedCount.ToString(CultureInfo.InvariantCulture) &
                      ", success=" & result.SuccessCount.ToString(CultureInfo.InvariantCulture) &
                      ", failed=" & result.FailedCount.ToString(CultureInfo.InvariantCulture)
        End If
        Return ZatcaRedactor.Redact(message, 4000)
    End Function

    ''' <summary>
    ''' A zero or negative count returns False without prompting. The force flag overrides
    ''' retryFirst in both the action wording and the extra explanation line.
    ''' </summary>
    Private Function ConfirmDirectProcessing(count As Integer, retryFirst As Boolean, Optional forceFreshRebuildUpload As Boolean = False) As Boolean
        If count <= 0 Then Return False

        Dim actionText As String
        If forceFreshRebuildUpload Then
            actionText = "force fresh rebuild/upload for"
        Else
            actionText = If(retryFirst, "retry and upload", "upload")
        End If
        Dim message = "This will " & actionText & " " & count.ToString(CultureInfo.InvariantCulture) &
                      " selected row(s) directly from this form and may send live ZATCA traffic." & Environment.NewLine
        If forceFreshRebuildUpload Then
            message &= "Existing platform requests will be polled first. Accepted, pending, or unknown requests are blocked; allowed rows get a new UUID/idempotency key and a rebuilt invoice body." & Environment.NewLine
        Else
            message &= "Use Queue selected if you want the Windows service to process them later." & Environment.NewLine
        End If
        message &= Environment.NewLine &
                   "Continue?"
        Return MessageBox.Show(message, "Confirm direct ZATCA processing", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Yes
    End Function

    ''' <summary>
    ''' Queueable means no outbox row exists yet (OutboxId of zero or less) and the local status is
    ''' neither terminal success nor auto-submit skipped.
    ''' </summary>
    Private Function GetQueueableItems(items As List(Of OutboxCardListItem)) As List(Of OutboxCardListItem)
        Dim result As New List(Of OutboxCardListItem)()
        If items Is Nothing Then Return result
        For Each item In items
            If item Is Nothing Then Continue For
            If item.OutboxId <= 0L AndAlso Not IsTerminalSuccessStatus(item.LocalStatus) AndAlso Not IsAutoSubmitSkippedStatus(item.LocalStatus) Then result.Add(item)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Only items that already have an outbox row and a status that IsRetryableStatus accepts are
    ''' returned.
    ''' </summary>
    Private Function GetRetryableItems(items As List(Of OutboxCardListItem)) As List(Of OutboxCardListItem)
        Dim result As New List(Of OutboxCardListItem)()
        If items Is Nothing Then Return result
        For Each item In items
            If item Is Nothing Then Continue For
            If item.OutboxId > 0L AndAlso IsRetryableStatus(item.LocalStatus) Then result.Add(item)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Same as GetRetryableItems but also admits "reconciliation_required", compared
    ''' case-insensitively, for direct retries.
    ''' </summary>
    Private Function GetDirectRetryItems(items As List(Of OutboxCardListItem)) As List(Of OutboxCardListItem)
        Dim result As New List(Of OutboxCardListItem)()
        If items Is Nothing Then Return result
        For Each item In items
            If item Is Nothing Then Continue For
            If item.OutboxId > 0L AndAlso (IsRetryableStatus(item.LocalStatus) OrElse String.Equals(item.LocalStatus, "reconciliation_required", StringComparison.OrdinalIgnoreCase)) Then
                result.Add(item)
            End If
        Next
        Return result
    End Function

End Class
