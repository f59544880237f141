' Routes clicks on the outbox grid and the toolbar into the form's async workflows. A grid
' double-click opens the details of that row's item. A header click changes the shared sort state
' and reloads from page one. Toolbar actions gather the selected outbox items and pass them to the
' queue, retry or direct-processing routines.
Partial Public Class frm_maxplus_zatca_management
    Inherits MyFrmStyle

    Private Async Sub dgvOutbox_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvOutbox.CellDoubleClick
        ' Header rows (index -1) and clicks while _isBusy is set are ignored.
        If e Is Nothing OrElse e.RowIndex < 0 OrElse _isBusy Then Exit Sub
        ' Double-clicks on columns that IsOutboxActionColumn flags do not open details.
        If e.ColumnIndex >= 0 AndAlso IsOutboxActionColumn(dgvOutbox.Columns(e.ColumnIndex).Name) Then Exit Sub

        Dim item As MaxPlusZatca.OutboxCardListItem = GetOutboxItem(dgvOutbox.Rows(e.RowIndex))
        If item Is Nothing Then Exit Sub

        Await OpenDetailsAsync(item)
    End Sub

    Private Async Sub dgvOutbox_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvOutbox.ColumnHeaderMouseClick
        If e Is Nothing OrElse e.ColumnIndex < 0 OrElse _isBusy Then Exit Sub

        Dim sortKey As String = OutboxSortKeyForColumn(dgvOutbox.Columns(e.ColumnIndex).Name)
        If String.IsNullOrWhiteSpace(sortKey) Then Exit Sub

        ' Clicking the current sort column flips the direction. A new column starts ascending,
        ' except UpdatedAt, which starts descending; for example, clicking UpdatedAt twice gives
        ' descending and then ascending.
        If String.Equals(_sortColumn, sortKey, StringComparison.OrdinalIgnoreCase) Then
            _sortAscending = Not _sortAscending
        Else
            _sortColumn = sortKey
            _sortAscending = Not String.Equals(sortKey, "UpdatedAt", StringComparison.OrdinalIgnoreCase)
        End If

        ' The new ordering is reloaded from the first page rather than the page that was showing.
        _pageNumber = 1
        Await RefreshDashboardAsync(False)
    End Sub

    Private Async Sub tsRefresh_Click(sender As Object, e As EventArgs) Handles tsRefresh.Click
        ' The refresh is skipped when ValidateFilters rejects the current filters.
        If Not ValidateFilters() Then Exit Sub
        Await RefreshDashboardAsync(False)
    End Sub

    Private Async Sub tsCancelAutoSubmit_Click(sender As Object, e As EventArgs) Handles tsCancelAutoSubmit.Click
        Await CancelAutoSubmitForUnsubmittedInvoicesAsync()
    End Sub

    Private Async Sub tsActionDetails_Click(sender As Object, e As EventArgs) Handles tsActionDetails.Click
        Dim selectedItems As List(Of MaxPlusZatca.OutboxCardListItem) = GetSelectedOutboxItems(True)
        ' Only the first selected item has its details opened.
        If selectedItems.Count > 0 Then Await OpenDetailsAsync(selectedItems(0))
    End Sub

    Private Async Sub tsActionQueue_Click(sender As Object, e As EventArgs) Handles tsActionQueue.Click
        Await QueueSelectedItemsAsync(GetSelectedOutboxItems(False))
    End Sub

    Private Async Sub tsActionUpload_Click(sender As Object, e As EventArgs) Handles tsActionUpload.Click
        ' The three direct actions share DirectProcessItemsAsync and differ only in their item
        ' filter and two Boolean flags: upload passes False/False, retry-now True/False and
        ' force-fresh False/True.
        Await DirectProcessItemsAsync(GetDirectUploadItems(GetSelectedOutboxItems(False)), False, False)
    End Sub

    Private Async Sub tsActionRetryQueue_Click(sender As Object, e As EventArgs) Handles tsActionRetryQueue.Click
        Await RetryQueueItemsAsync(GetSelectedOutboxItems(False))
    End Sub

    Private Async Sub tsActionRetryNow_Click(sender As Object, e As EventArgs) Handles tsActionRetryNow.Click
        Await DirectProcessItemsAsync(GetDirectRetryItems(GetSelectedOutboxItems(False)), True, False)
    End Sub

    Private Async Sub tsActionForceFreshUpload_Click(sender As Object, e As EventArgs) Handles tsActionForceFreshUpload.Click
        Await DirectProcessItemsAsync(GetDirectForceFreshItems(GetSelectedOutboxItems(False)), False, True)
    End Sub

End Class
