' Runs three user-triggered batch actions against the ZATCA outbox repository: cancelling
' automatic submission for not-yet-submitted POS/Office invoices, queueing selected rows into the
' outbox, and resetting failed or blocked rows for retry. Each action first checks
' EnsureRepositoryReady and the shared _isBusy flag. Repository work runs inside Task.Run, and the
' log rows, progress and status labels are updated after each Await. BeginOperation and
' EndOperation bracket the batch, and the dashboard is refreshed after EndOperation; cancellation
' refreshes only when its repository call succeeded.
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports PrisaVex.MaxPlusZatca
Imports LanriDex
Imports LanriDex.Print
Imports GreenTechConnections.DatabaseMetadata
Imports GreenTechDatabaseManager
Imports MaxPlusZatca.BasicConfig
Imports MaxPlusZatca.Data
Imports MaxPlusZatca.Models
Imports MaxPlusZatca.Security

Partial Public Class frm_maxplus_zatca_management
    Inherits MyFrmStyle

    ''' <summary>
    ''' Works in two phases: it loads a count of candidates and shows it, asks for confirmation, and
    ''' only then cancels, so nothing changes if the count fails, is zero or is declined.
    ''' </summary>
    Private Async Function CancelAutoSubmitForUnsubmittedInvoicesAsync() As System.Threading.Tasks.Task
        If Not EnsureRepositoryReady("Cancel automatic ZATCA submission") Then Return
        ' A running operation makes this return silently, with no status message.
        If _isBusy Then Return

        Dim summary As AutoSubmitCancellationSummary = Nothing

        Try
            SetStatus("Checking not-yet-submitted POS/Office invoices.", False)
            If tsCancelAutoSubmit IsNot Nothing Then
                tsCancelAutoSubmit.Enabled = False
            End If

            ' The count query runs off the UI thread, and its summary is displayed before the zero
            ' check, so the user sees the count even when nothing will be cancelled.
            summary = Await Task.Run(Function() _repository.LoadAutoSubmitCancellationSummary())
            UpdateAutoSubmitCancellationSummary(summary)
        Catch ex As Exception
            ShowSafeError("Check automatic submission cancellation count failed", ex)
            Return
        End Try

        ' A null summary and a zero count are handled alike and end the action before any
        ' confirmation dialog.
        If summary Is Nothing OrElse summary.TotalCandidateCount <= 0 Then
            SetStatus("No not-yet-submitted POS/Office invoices are available for automatic submission cancellation.", False)
            Return
        End If

        If Not ConfirmAutoSubmitCancellation(summary) Then
            Return
        End If

        Dim shouldRefresh = False
        Dim result As AutoSubmitCancellationSummary = Nothing

        ' The progress range is sized from the pre-check count, but the final figures come from
        ' the cancel call's own result, which may differ if rows changed in between.
        BeginOperation("Cancel automatic submit", summary.TotalCandidateCount)
        Try
            result = Await Task.Run(Function() _repository.CancelAutoSubmitForUnsubmittedInvoices(MaxPlusZatcaUiSupport.CurrentUserName()))
            ' Math.Max keeps the total at least 1, so a result of 0 candidates reports progress 0
            ' of 1 instead of a zero total.
            AdvanceOperationProgress(result.TotalCandidateCount, Math.Max(1, result.TotalCandidateCount))
            lblOperationStatus.Text = "Automatic submit cancelled for " & result.TotalCandidateCount.ToString(CultureInfo.InvariantCulture) & " invoice(s). POS=" & result.PosRowsMarkedUploaded.ToString(CultureInfo.InvariantCulture) & ", Office=" & result.OfficeRowsMarkedUploaded.ToString(CultureInfo.InvariantCulture) & ", outbox=" & result.OutboxRowsCancelled.ToString(CultureInfo.InvariantCulture) & "."
            SetStatus(lblOperationStatus.Text, False)
            LogDashboardEvent("Automatic submit cancellation done. candidates=" & result.TotalCandidateCount.ToString(CultureInfo.InvariantCulture) & " pos=" & result.PosRowsMarkedUploaded.ToString(CultureInfo.InvariantCulture) & " office=" & result.OfficeRowsMarkedUploaded.ToString(CultureInfo.InvariantCulture) & " outbox=" & result.OutboxRowsCancelled.ToString(CultureInfo.InvariantCulture), EventLogEntryType.Information, Nothing)
            ' The refresh is deferred until after EndOperation in the Finally, and it is skipped
            ' when the cancel call threw.
            shouldRefresh = True
        Catch ex As Exception
            ShowSafeError("Cancel automatic submission failed", ex)
        Finally
            EndOperation()
        End Try

        If shouldRefresh Then
            Await RefreshDashboardAsync(False)
        End If
    End Function

    Private Async Function QueueSelectedItemsAsync(items As List(Of OutboxCardListItem)) As System.Threading.Tasks.Task
        If Not EnsureRepositoryReady("Queue rows") Then Return
        If _isBusy Then Return

        ' Only rows that pass GetQueueableItems are processed; the status text tells the user
        ' these are rows without an outbox id.
        Dim queueableItems = GetQueueableItems(items)
        If queueableItems.Count = 0 Then
            SetStatus("No queueable rows selected. Select rows without an outbox id first.", False)
            Return
        End If

        ' A profile id of zero or less stops the action before BeginOperation, so no progress or
        ' log rows appear.
        Dim profileId As Long = ReadProfileId(cmbProfile)
        If profileId <= 0 Then
            SetStatus("Select an active profile before queueing.", False)
            Return
        End If

        Dim token As CancellationToken = BeginOperation("Queue selected rows", queueableItems.Count)
        Dim queuedCount As Integer = 0
        Dim failedCount As Integer = 0

        Try
            For Each item In queueableItems
                ' Cancellation is checked between rows, so a row already being queued finishes
                ' before the loop exits.
                If token.IsCancellationRequested Then
                    Exit For
                End If

                Dim logRow = AddOperationRow(item, "Queue")
                UpdateOperationRow(logRow, "Queueing", "Running", "Creating secure outbox row.")

                Try
                    ' Each row is queued with its own Await, one at a time, so log rows and
                    ' progress update in order.
                    Dim outboxId As Long = Await Task.Run(Function() _repository.QueueInvoice(item.SourceDocType, PreferredInvoiceNo(item), ResolveQueueBranchId(item), profileId, MaxPlusZatcaUiSupport.CurrentUserName()))
                    queuedCount += 1
                    UpdateOperationRow(logRow, "Queued", "Success", "Outbox " & outboxId.ToString(CultureInfo.InvariantCulture) & " is ready for service processing.")
                Catch ex As Exception
                    failedCount += 1
                    ' The exception message goes through ZatcaRedactor.Redact before it is written
                    ' to the log row; the full exception goes only to LogDashboardEvent.
                    UpdateOperationRow(logRow, "Queue failed", "Failed", ZatcaRedactor.Redact(ex.Message, 4000))
                    LogDashboardEvent("Queue row failed.", EventLogEntryType.Error, ex)
                End Try

                ' Progress counts processed rows of both outcomes: with 5 rows, 3 queued and 1
                ' failed gives 4 of 5.
                AdvanceOperationProgress(queuedCount + failedCount, queueableItems.Count)
            Next

            lblOperationStatus.Text = "Queue done: " & queuedCount.ToString(CultureInfo.InvariantCulture) & " queued, " & failedCount.ToString(CultureInfo.InvariantCulture) & " failed."
            ' The status is shown as an error whenever at least one row failed.
            SetStatus(lblOperationStatus.Text, failedCount > 0)
            LogDashboardEvent("Manual queue done. queued=" & queuedCount.ToString(CultureInfo.InvariantCulture) & " failed=" & failedCount.ToString(CultureInfo.InvariantCulture), EventLogEntryType.Information, Nothing)
        Finally
            EndOperation()
        End Try

        ' The refresh also runs after a cancelled batch, so rows queued before cancellation show
        ' up.
        Await RefreshDashboardAsync(False)
    End Function

    Private Async Function RetryQueueItemsAsync(items As List(Of OutboxCardListItem)) As System.Threading.Tasks.Task
        If Not EnsureRepositoryReady("Retry rows") Then Return
        If _isBusy Then Return

        ' GetRetryableItems chooses which selected rows go forward; if none do, the action ends
        ' before BeginOperation.
        Dim retryableItems = GetRetryableItems(items)
        If retryableItems.Count = 0 Then
            SetStatus("No failed or blocked retryable rows selected.", False)
            Return
        End If

        Dim token As CancellationToken = BeginOperation("Retry queue rows", retryableItems.Count)
        Dim queuedCount As Integer = 0
        Dim skippedCount As Integer = 0

        Try
            For Each item In retryableItems
                If token.IsCancellationRequested Then
                    Exit For
                End If

                Dim logRow = AddOperationRow(item, "Retry queue")
                UpdateOperationRow(logRow, "Resetting", "Running", "Setting row back to pending_local for service processing.")

                Try
                    ' The outbox id is copied to a local first, and only that local goes into the
                    ' Task.Run lambda.
                    Dim outboxId As Long = item.OutboxId
                    Dim queued As Boolean = Await Task.Run(Function() _repository.RetryQueueItem(outboxId))
                    ' False means the repository left the row alone because it was no longer in a
                    ' retryable state, which counts as skipped and not as an error.
                    If queued Then
                        queuedCount += 1
                        UpdateOperationRow(logRow, "Queued", "Success", "Retry queued for service processing.")
                    Else
                        skippedCount += 1
                        UpdateOperationRow(logRow, "Skipped", "Skipped", "Row was not in a retryable state.")
                    End If
                Catch ex As Exception
                    ' Exceptions also increase skippedCount, so the final skipped figure includes
                    ' both declined rows and failed calls.
                    skippedCount += 1
                    UpdateOperationRow(logRow, "Retry queue failed", "Failed", ZatcaRedactor.Redact(ex.Message, 4000))
                    LogDashboardEvent("Retry queue row failed.", EventLogEntryType.Error, ex)
                End Try

                AdvanceOperationProgress(queuedCount + skippedCount, retryableItems.Count)
            Next

            lblOperationStatus.Text = "Retry queue done: " & queuedCount.ToString(CultureInfo.InvariantCulture) & " queued, " & skippedCount.ToString(CultureInfo.InvariantCulture) & " skipped."
            SetStatus(lblOperationStatus.Text, skippedCount > 0)
            LogDashboardEvent("Manual retry queue done. queued=" & queuedCount.ToString(CultureInfo.InvariantCulture) & " skipped=" & skippedCount.ToString(CultureInfo.InvariantCulture), EventLogEntryType.Information, Nothing)
        Finally
            EndOperation()
        End Try

        Await RefreshDashboardAsync(False)
    End Function

End Class
