' Runs selected outbox rows straight through MaxPlusZatcaProcessor one at a time, opens a row's
' details dialog, and debounces dashboard refreshes triggered by filter changes.
' DirectProcessItemsAsync first checks repository readiness, the busy flag, the selection size and
' the user's confirmation. It then takes a cancellation token from BeginOperation, logs each row's
' outcome through AddOperationRow and UpdateOperationRow, and calls EndOperation in a Finally
' block before refreshing the dashboard. The filter timer and the processing path share _isBusy,
' while _pendingFilterRefresh and _lastAppliedFilterSignature decide whether a refresh is still
' needed.
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports MaxPlusZatca.Config
Imports MaxPlusZatca.Core
Imports MaxPlusZatca.Data
Imports MaxPlusZatca.Security
Imports PrisaVex.MaxPlusZatca

Partial Public Class frm_maxplus_zatca_management
    Inherits MyFrmStyle

    ''' <summary>
    ''' Keeps three tallies; a pending result counts toward success. retryFirst resets each row
    ''' before it is submitted, and forceFreshRebuildUpload is passed to the processor and changes
    ''' the messages shown.
    ''' </summary>
    Private Async Function DirectProcessItemsAsync(items As List(Of OutboxCardListItem), retryFirst As Boolean, Optional forceFreshRebuildUpload As Boolean = False) As Task
        If Not EnsureRepositoryReady("Direct processing") Then Return
        If _isBusy Then Return
        ' The empty-selection message depends on the mode, with fresh rebuild checked before
        ' retry.
        If items.Count = 0 Then
            If forceFreshRebuildUpload Then
                SetStatus("No failed rows selected for Fresh rebuild/upload.", False)
            ElseIf retryFirst Then
                SetStatus("No retryable rows selected for Retry now.", False)
            Else
                SetStatus("No direct-upload rows selected. Select rows with invoice/source references that are not already successful.", False)
            End If
            Return
        End If

        ' Oversized selections are rejected before the confirmation prompt appears.
        If items.Count > DirectSubmitHardLimit Then
            SetStatus($"Direct processing is limited to {DirectSubmitHardLimit.ToString(CultureInfo.InvariantCulture)} rows at a time.", True)
            Return
        End If

        If Not ConfirmDirectProcessing(items.Count, retryFirst, forceFreshRebuildUpload) Then Return

        ' The name follows the same precedence: fresh rebuild, then retry, then upload.
        Dim operationName As String = If(forceFreshRebuildUpload, "Fresh rebuild/upload", If(retryFirst, "Retry now", "Upload now"))
        Dim ct As CancellationToken = BeginOperation(operationName, items.Count)
        Dim processor As New MaxPlusZatcaProcessor(_repository)
        Dim success As Integer = 0
        Dim failed As Integer = 0
        Dim skipped As Integer = 0

        Try
            For Each item In items
                If ct.IsCancellationRequested Then Exit For
                Dim invoiceNo As String = PreferredInvoiceNo(item)
                Dim operationRow = AddOperationRow(item, operationName)
                ' Progress is advanced here because Continue For bypasses the call at the bottom
                ' of the loop.
                If String.IsNullOrWhiteSpace(invoiceNo) Then
                    skipped += 1
                    UpdateOperationRow(operationRow, "Skipped", "Skipped", "Invoice number or source reference is missing.")
                    AdvanceOperationProgress(success + failed + skipped, items.Count)
                    Continue For
                End If

                Try
                    ' Only rows that already have an outbox id are reset; in retry mode, rows with
                    ' id 0 go straight to submission.
                    If retryFirst AndAlso item.OutboxId > 0 Then
                        UpdateOperationRow(operationRow, "Resetting", "Running", "Resetting failed/blocked row before direct processing.")
                        ' The id is copied to a local so the lambda passed to Task.Run, which
                        ' keeps the repository call off the UI thread, captures a plain value.
                        Dim outboxId = item.OutboxId
                        Dim resetOk As Boolean = Await Task.Run(Function() _repository.RequestManualRetry(outboxId, MaxPlusZatcaUiSupport.CurrentUserName()))
                        If Not resetOk Then
                            skipped += 1
                            UpdateOperationRow(operationRow, "Skipped", "Skipped", "Row was not reset because it is no longer retryable.")
                            AdvanceOperationProgress(success + failed + skipped, items.Count)
                            Continue For
                        End If
                    End If
                    ' A cancellation that arrives between the reset and the submission is caught
                    ' below and recorded as Cancelled.
                    ct.ThrowIfCancellationRequested()
                    UpdateOperationRow(operationRow, "Submitting", "Running", If(forceFreshRebuildUpload, "Checking current request state, then rebuilding and submitting if safe.", "Calling platform readiness, validation, submit, and poll."))
                    Dim result = Await processor.ProcessInvoiceOnceAsync(invoiceNo, MaxPlusZatcaUiSupport.CurrentUserName(), ct, True, 0, True, Not retryFirst, forceFreshRebuildUpload)
                    ' Pending is tested before success so that a pending row is displayed as
                    ' Running even though it is tallied as a success.
                    If IsDirectPending(result) Then
                        success += 1
                        UpdateOperationRow(operationRow, "Pending", "Running", SafeProcessingMessage(result))
                    ElseIf IsDirectSuccess(result) Then
                        success += 1
                        UpdateOperationRow(operationRow, "Completed", "Success", SafeProcessingMessage(result))
                    ElseIf result IsNot Nothing AndAlso result.ProcessedCount = 0 AndAlso result.FailedCount = 0 Then
                        failed += 1
                        UpdateOperationRow(operationRow, "Not processed", "Failed", SafeProcessingMessage(result))
                    Else
                        failed += 1
                        UpdateOperationRow(operationRow, "Failed", "Failed", SafeProcessingMessage(result))
                    End If
                Catch ex As OperationCanceledException
                    skipped += 1
                    UpdateOperationRow(operationRow, "Cancelled", "Skipped", "Operation cancelled by user.")
                    Exit For
                Catch ex As Exception
                    failed += 1
                    ' The exception text is redacted and capped at 4000 characters before it is
                    ' shown.
                    UpdateOperationRow(operationRow, "Failed", "Failed", ZatcaRedactor.Redact(ex.Message, 4000))
                    LogDashboardEvent("Direct processing row failed.", EventLogEntryType.Error, ex)
                End Try
                ' The position is the sum of the tallies: for example, 2 successes, 1 failure and
                ' 1 skip report 4 of N.
                AdvanceOperationProgress(success + failed + skipped, items.Count)
            Next

            lblOperationStatus.Text = $"Direct processing done: {success.ToString(CultureInfo.InvariantCulture)} success, {failed.ToString(CultureInfo.InvariantCulture)} failed, {skipped.ToString(CultureInfo.InvariantCulture)} skipped."
            ' The status is flagged as an error whenever at least one row failed.
            SetStatus(lblOperationStatus.Text, failed > 0)
            LogDashboardEvent($"Direct processing done. success={success.ToString(CultureInfo.InvariantCulture)} failed={failed.ToString(CultureInfo.InvariantCulture)} skipped={skipped.ToString(CultureInfo.InvariantCulture)}", EventLogEntryType.Information, Nothing)
        Finally
            ' EndOperation runs even when the loop throws, and the dashboard refresh runs only
            ' after it.
            EndOperation()
        End Try
        Await RefreshDashboardAsync(False)
    End Function

    Private Async Function OpenDetailsAsync(item As OutboxCardListItem) As Task
        If item Is Nothing Then Return
        ' Details are keyed by outbox id, so rows that have not been queued cannot be opened.
        If item.OutboxId <= 0 Then
            MessageBox.Show("This row does not have an outbox reference yet. Queue it first or use Upload now.", "Max Plus ZATCA", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Using dlg As New frm_maxplus_zatca_details(item.OutboxId)
            dlg.ShowDialog(Me)
        End Using
        ' The dashboard refreshes only once the modal dialog has closed.
        Await RefreshDashboardAsync(False)
    End Function

    Private Async Sub FilterRefreshTimer_Tick(sender As Object, e As EventArgs)
        ' The timer stops itself on every tick and restarts only when it must retry: every 100 ms
        ' while a dropdown is open, or every 250 ms while an operation is busy.
        _filterRefreshTimer.Stop()
        If Not _pendingFilterRefresh Then Return
        If _dateDropDownOpen OrElse IsComboFilterDropDownOpen() Then
            _filterRefreshTimer.Interval = 100
            _filterRefreshTimer.Start()
            Return
        End If
        If _isBusy Then
            _filterRefreshTimer.Interval = 250
            _filterRefreshTimer.Start()
            Return
        End If
        ' If the filters are unchanged since the last applied refresh, the pending flag is cleared
        ' without reloading.
        If String.Equals(BuildFilterSignature(), _lastAppliedFilterSignature, StringComparison.Ordinal) Then
            _pendingFilterRefresh = False
            Return
        End If

        ' When validation fails, the pending flag stays set but the timer is left stopped.
        If Not ValidateFilters() Then Return
        _pendingFilterRefresh = False
        Await RefreshDashboardAsync(False)
    End Sub

End Class
