' Routes the management form's buttons to async dashboard, paging, settings, queue, upload, retry
' and details operations, each acting on the current outbox selection or the shared _pageNumber.
' Paging moves _pageNumber, then reloads through RefreshDashboardAsync.
Imports PrisaVex.MaxPlusZatca

Partial Public Class frm_maxplus_zatca_management
    Inherits MyFrmStyle

    Private Async Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        Await RefreshDashboardAsync(False)
    End Sub

    Private Async Sub btnPrevPage_Click(sender As Object, e As EventArgs) Handles btnPrevPage.Click
        ' The page number never drops below 1, so on the first page the click does nothing.
        If _pageNumber > 1 Then
            _pageNumber -= 1
            Await RefreshDashboardAsync(True)
        End If
    End Sub

    Private Async Sub btnNextPage_Click(sender As Object, e As EventArgs) Handles btnNextPage.Click
        ' Page size comes from nudLimit, floored at 1 to avoid dividing by zero. For example, 45
        ' rows with a limit of 20 give Ceiling(2.25) = 3 pages.
        Dim pageSize As Integer = Convert.ToInt32(Math.Max(1D, nudLimit.Value))
        Dim totalPages As Integer = CInt(Math.Ceiling(CDbl(_totalRows) / CDbl(pageSize)))
        ' With zero rows the ceiling is 0. Clamping to 1 keeps page 1 as the last page, so Next
        ' does nothing.
        If totalPages < 1 Then totalPages = 1
        If _pageNumber < totalPages Then
            _pageNumber += 1
            Await RefreshDashboardAsync(True)
        End If
    End Sub

    Private Async Sub btnSettings_Click(sender As Object, e As EventArgs) Handles btnSettings.Click
        Using frm = New frm_maxplus_zatca_settings
            frm.ShowDialog(Me)
        End Using
        ' Profiles are reloaded only after the modal settings dialog closes, and then the
        ' dashboard refreshes.
        LoadProfiles()
        Await RefreshDashboardAsync(True)
    End Sub

    Private Async Sub btnQueueSelected_Click(sender As Object, e As EventArgs) Handles btnQueueSelected.Click
        Await QueueSelectedItemsAsync(GetSelectedOutboxItems(False))
    End Sub

    Private Async Sub btnUploadNow_Click(sender As Object, e As EventArgs) Handles btnUploadNow.Click
        Await DirectProcessItemsAsync(GetDirectUploadItems(GetSelectedOutboxItems(False)), False, False)
    End Sub

    Private Async Sub btnRetryQueue_Click(sender As Object, e As EventArgs) Handles btnRetryQueue.Click
        Await RetryQueueItemsAsync(GetSelectedOutboxItems(False))
    End Sub

    Private Async Sub btnRetryNow_Click(sender As Object, e As EventArgs) Handles btnRetryNow.Click
        ' Same path as Upload Now, but the selection is filtered for retry and True is passed as
        ' the first flag.
        Await DirectProcessItemsAsync(GetDirectRetryItems(GetSelectedOutboxItems(False)), True, False)
    End Sub

    Private Async Sub btnDetails_Click(sender As Object, e As EventArgs) Handles btnDetails.Click
        Dim selectedItems As List(Of OutboxCardListItem) = GetSelectedOutboxItems(True)
        If selectedItems.Count = 0 Then
            SetStatus("Select at least one item to open details.", False)
            Return
        End If
        ' Only the first selected item's details are opened.
        Await OpenDetailsAsync(selectedItems(0))
    End Sub

End Class
