' Helpers and event handlers for the ZATCA management form's outbox list and filter bar. The list
' helpers pick which outbox cards qualify for a direct upload or a forced fresh resend, using
' status strings and a preferred invoice number, and map statuses to row colours and summaries.
' The filter handlers feed one funnel, ScheduleFilterRefresh, which compares a signature of every
' filter value with _lastAppliedFilterSignature and arms _filterRefreshTimer only when that
' signature differs. Combo and date pickers hold back refreshes while their drop-downs are open,
' then decide on close by comparing a snapshot taken when they opened.
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports MaxBootstrapWinFormsControls
Imports PrisaVex.MaxPlusZatca

Partial Public Class frm_maxplus_zatca_management
    Inherits MyFrmStyle

    ''' <summary>
    ''' Keeps cards that have an invoice number (InvoiceNo, else SourceDocRef) and whose LocalStatus
    ''' is not a terminal success; a Nothing list gives an empty list, never Nothing.
    ''' </summary>
    Private Function GetDirectUploadItems(items As List(Of MaxPlusZatca.OutboxCardListItem)) As List(Of MaxPlusZatca.OutboxCardListItem)
        Dim result As New List(Of MaxPlusZatca.OutboxCardListItem)()
        If items Is Nothing Then Return result

        For Each item In items
            If item Is Nothing Then Continue For
            If String.IsNullOrWhiteSpace(PreferredInvoiceNo(item)) Then Continue For
            If IsTerminalSuccessStatus(item.LocalStatus) Then Continue For
            result.Add(item)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Stricter than GetDirectUploadItems: also needs a positive OutboxId and a retryable
    ''' LocalStatus. TerminalStatus takes precedence over LocalStatus for the success and pending
    ''' checks, so TerminalStatus "cleared" with LocalStatus "failed" is excluded.
    ''' </summary>
    Private Function GetDirectForceFreshItems(items As List(Of MaxPlusZatca.OutboxCardListItem)) As List(Of MaxPlusZatca.OutboxCardListItem)
        Dim result As New List(Of MaxPlusZatca.OutboxCardListItem)()
        If items Is Nothing Then Return result

        For Each item In items
            If item Is Nothing Then Continue For
            If String.IsNullOrWhiteSpace(PreferredInvoiceNo(item)) Then Continue For
            If item.OutboxId <= 0 Then Continue For
            If IsTerminalSuccessStatus(FirstNonEmpty(item.TerminalStatus, item.LocalStatus)) Then Continue For
            If IsPendingStatus(FirstNonEmpty(item.TerminalStatus, item.LocalStatus)) Then Continue For
            ' LocalStatus is passed untrimmed here, so it must match a retryable name exactly
            ' apart from case.
            If Not IsRetryableStatus(item.LocalStatus) Then Continue For
            result.Add(item)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Matching ignores case only; Nothing or padded text returns False.
    ''' </summary>
    Private Shared Function IsRetryableStatus(status As String) As Boolean
        Return String.Equals(status, "failed", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(status, "blocked", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(status, "failed_retryable", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(status, "failed_retry_exhausted", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(status, "failed_terminal", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Both the singular and plural "accepted_with_warning" spellings count as success.
    ''' </summary>
    Private Shared Function IsTerminalSuccessStatus(status As String) As Boolean
        Return String.Equals(status, "reported", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(status, "cleared", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(status, "accepted_with_warnings", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(status, "accepted_with_warning", StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function IsAutoSubmitSkippedStatus(status As String) As Boolean
        Return String.Equals(status, "uploaded_legacy", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' InvoiceNo wins over SourceDocRef; the result is trimmed, and "" means neither is set, which
    ''' the filters above treat as unusable.
    ''' </summary>
    Private Shared Function PreferredInvoiceNo(item As MaxPlusZatca.OutboxCardListItem) As String
        If item Is Nothing Then Return ""
        If Not String.IsNullOrWhiteSpace(item.InvoiceNo) Then
            Return item.InvoiceNo.Trim()
        End If
        If Not String.IsNullOrWhiteSpace(item.SourceDocRef) Then
            Return item.SourceDocRef.Trim()
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Blank fields get placeholders, e.g. empty SourceModule and LocalStatus with OutboxId 7 gives
    ''' "Source=-, status=not_uploaded, outbox=7".
    ''' </summary>
    Private Shared Function BuildRowSummary(item As MaxPlusZatca.OutboxCardListItem) As String
        If item Is Nothing Then Return ""
        Dim sourceModule = If(String.IsNullOrWhiteSpace(item.SourceModule), "-", item.SourceModule)
        Dim localStatus = If(String.IsNullOrWhiteSpace(item.LocalStatus), "not_uploaded", item.LocalStatus)
        Return "Source=" & sourceModule & ", status=" & localStatus & ", outbox=" & item.OutboxId.ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Keeps the head and tail of a long value around "..." so the result is exactly maxLength
    ''' characters. With maxLength 11: left = floor(8/2) = 4, right = max(3, 11-3-4) = 4, total
    ''' 4+3+4 = 11. With maxLength 12, right gets the extra character (4 and 5).
    ''' </summary>
    Private Shared Function CompactMiddle(value As String, maxLength As Integer) As String
        Dim trimmed = If(value, "").Trim()
        If String.IsNullOrWhiteSpace(trimmed) Then Return "-"
        ' Limits below 8 disable shortening, so the full trimmed text comes back however long it
        ' is.
        If maxLength < 8 OrElse trimmed.Length <= maxLength Then Return trimmed

        Dim leftLength = CInt(Math.Floor((maxLength - 3) / 2.0))
        Dim rightLength = Math.Max(3, maxLength - 3 - leftLength)
        Return trimmed.Substring(0, leftLength) & "..." & trimmed.Substring(trimmed.Length - rightLength)
    End Function

    ''' <summary>
    ''' Status is trimmed and lower-cased first, so case and padding don't matter; Nothing or
    ''' unknown text falls to Case Else. The case lists must stay identical to StatusForeColor so
    ''' each row's background and text colours pair up.
    ''' </summary>
    Private Shared Function StatusBackColor(status As String) As Color
        Select Case LCase(Trim(If(status, "")))
            Case "active", "ready", "valid", "qr_ready", "reported", "cleared", "accepted_with_warnings", "accepted_with_warning", "success"
                Return Color.FromArgb(227, 248, 237)
            Case "uploaded_legacy"
                Return Color.FromArgb(255, 241, 204)
            Case "pending_local", "queued", "processing", "submitted_to_platform", "generating", "generated", "validating", "validated", "signing", "signed", "submitting", "submitted", "uploading", "uploaded", "reporting", "clearing", "polling"
                Return Color.FromArgb(230, 246, 245)
            Case "failed", "blocked", "failed_retryable", "failed_retry_exhausted", "failed_terminal", "not_uploaded", "credential_review_required", "expired", "revoked", "inactive"
                Return Color.FromArgb(255, 227, 220)
            Case Else
                Return Color.FromArgb(246, 250, 255)
        End Select
    End Function

    ''' <summary>
    ''' Same grouping as StatusBackColor; an edit to one list needs the same edit in the other.
    ''' </summary>
    Private Shared Function StatusForeColor(status As String) As Color
        Select Case LCase(Trim(If(status, "")))
            Case "active", "ready", "valid", "qr_ready", "reported", "cleared", "accepted_with_warnings", "accepted_with_warning", "success"
                Return Color.FromArgb(18, 132, 85)
            Case "uploaded_legacy"
                Return Color.FromArgb(117, 78, 16)
            Case "pending_local", "queued", "processing", "submitted_to_platform", "generating", "generated", "validating", "validated", "signing", "signed", "submitting", "submitted", "uploading", "uploaded", "reporting", "clearing", "polling"
                Return Color.FromArgb(12, 116, 122)
            Case "failed", "blocked", "failed_retryable", "failed_retry_exhausted", "failed_terminal", "not_uploaded", "credential_review_required", "expired", "revoked", "inactive"
                Return Color.FromArgb(134, 41, 31)
            Case Else
                Return Color.FromArgb(31, 47, 70)
        End Select
    End Function

    ''' <summary>
    ''' Returns the first argument that is not blank, trimmed; "" when all are blank or the array is
    ''' Nothing.
    ''' </summary>
    Private Shared Function FirstNonEmpty(ParamArray values() As String) As String
        If values Is Nothing Then Return ""
        For Each value In values
            If Not String.IsNullOrWhiteSpace(value) Then Return value.Trim()
        Next
        Return ""
    End Function

    Private Sub FilterControl_Changed(sender As Object, e As EventArgs)
        ScheduleFilterRefresh()
    End Sub

    ''' <summary>
    ''' Snapshots the selection when the list opens and stops any queued refresh, so browsing the
    ''' open list triggers nothing until it closes.
    ''' </summary>
    Private Sub ComboFilter_DropDown(sender As Object, e As EventArgs)
        Dim combo = TryCast(sender, ComboBox)
        If combo Is Nothing Then Exit Sub
        _activeComboFilter = combo
        _comboFilterValueBeforeDropDown = NativeComboSelectionKey(combo)
        _comboSelectionPending = False
        _filterRefreshTimer.Stop()
    End Sub

    ''' <summary>
    ''' Arrow-key changes on a closed combo refresh right away; while the list is open only the
    ''' pending flag is set and DropDownClosed acts on it.
    ''' </summary>
    Private Sub ComboFilter_SelectionChangeCommitted(sender As Object, e As EventArgs)
        Dim combo = TryCast(sender, ComboBox)
        If combo Is Nothing Then Exit Sub
        _comboSelectionPending = True
        If Not combo.DroppedDown Then
            ScheduleFilterRefresh()
        End If
    End Sub

    Private Sub ComboFilter_DropDownClosed(sender As Object, e As EventArgs)
        Dim combo = TryCast(sender, ComboBox)
        If combo Is Nothing Then Exit Sub
        ' A refresh is needed if a selection was committed or if index or text differs from the
        ' snapshot taken in ComboFilter_DropDown.
        Dim selectionChanged = _comboSelectionPending OrElse Not String.Equals(_comboFilterValueBeforeDropDown, NativeComboSelectionKey(combo), StringComparison.Ordinal)
        ' Only clears the tracked combo if it is this one, so another combo's open state is not
        ' lost.
        If ReferenceEquals(_activeComboFilter, combo) Then
            _activeComboFilter = Nothing
        End If
        _comboFilterValueBeforeDropDown = String.Empty
        _comboSelectionPending = False
        If selectionChanged Then
            ScheduleFilterRefresh(True)
        End If
    End Sub

    Private Sub ComboFilterFallback_SelectedIndexChanged(sender As Object, e As EventArgs)
        ScheduleFilterRefresh()
    End Sub

    ''' <summary>
    ''' Leaving the control flushes any debounced change at once instead of waiting 450 ms.
    ''' </summary>
    Private Sub ComboFilterFallback_Leave(sender As Object, e As EventArgs)
        ScheduleFilterRefresh(True)
    End Sub

    ''' <summary>
    ''' Combines index and text, e.g. "2|Failed", so either a new pick or typed text counts as a
    ''' change.
    ''' </summary>
    Private Shared Function NativeComboSelectionKey(combo As ComboBox) As String
        If combo Is Nothing Then Return String.Empty
        Return combo.SelectedIndex.ToString(CultureInfo.InvariantCulture) & "|" & If(combo.Text, String.Empty)
    End Function

    Private Sub FilterDate_DropDown(sender As Object, e As EventArgs)
        _dateDropDownOpen = True
        _dateSelectionPending = False
        _dateFilterValueBeforeDropDown = BuildDateFilterSignature()
        _filterRefreshTimer.Stop()
    End Sub

    Private Sub FilterDate_CloseUp(sender As Object, e As EventArgs)
        Dim dateChanged = _dateSelectionPending OrElse Not String.Equals(_dateFilterValueBeforeDropDown, BuildDateFilterSignature(), StringComparison.Ordinal)
        _dateDropDownOpen = False
        _dateSelectionPending = False
        _dateFilterValueBeforeDropDown = String.Empty
        If dateChanged Then
            ScheduleFilterRefresh(True)
        End If
    End Sub

    ''' <summary>
    ''' While the calendar is open, ValueChanged can fire repeatedly as the user navigates; those
    ''' changes are only recorded and FilterDate_CloseUp decides.
    ''' </summary>
    Private Sub FilterDate_ValueChanged(sender As Object, e As EventArgs)
        If _dateDropDownOpen Then
            _dateSelectionPending = True
            Return
        End If
        ScheduleFilterRefresh()
    End Sub

    ''' <summary>
    ''' Focus can leave while the calendar is open; skipping here leaves the decision to
    ''' FilterDate_CloseUp.
    ''' </summary>
    Private Sub FilterDate_Leave(sender As Object, e As EventArgs)
        If _dateDropDownOpen Then Exit Sub
        ScheduleFilterRefresh(True)
    End Sub

    ''' <summary>
    ''' Enter applies the page size immediately; SuppressKeyPress keeps the key from reaching the
    ''' control's KeyPress handling.
    ''' </summary>
    Private Sub PageSize_KeyDown(sender As Object, e As KeyEventArgs)
        If e Is Nothing OrElse e.KeyCode <> Keys.Enter Then Exit Sub
        e.Handled = True
        e.SuppressKeyPress = True
        ScheduleFilterRefresh(True)
    End Sub

    Private Sub BranchFilter_KeyDown(sender As Object, e As KeyEventArgs)
        If e Is Nothing OrElse e.KeyCode <> Keys.Enter Then Exit Sub
        e.Handled = True
        e.SuppressKeyPress = True
        ScheduleFilterRefresh(True)
    End Sub

    Private Sub FilterText_Changed(sender As Object, e As EventArgs)
        ScheduleFilterRefresh()
    End Sub

    ''' <summary>
    ''' Central refresh gate. During _isInitializing nothing happens, so loading default values
    ''' doesn't fire refreshes. An unchanged signature cancels anything queued.
    ''' </summary>
    Private Sub ScheduleFilterRefresh(Optional immediate As Boolean = False)
        If _isInitializing Then Exit Sub
        Dim signature = BuildFilterSignature()
        If String.Equals(signature, _lastAppliedFilterSignature, StringComparison.Ordinal) Then
            _pendingFilterRefresh = False
            _filterRefreshTimer.Stop()
            Exit Sub
        End If
        _pendingFilterRefresh = True
        ' Any real filter change restarts paging at page 1.
        _pageNumber = 1
        ' Stop then Start restarts the countdown, so a burst of keystrokes produces one tick 450
        ' ms after the last key; immediate callers use 1 ms.
        _filterRefreshTimer.Stop()
        _filterRefreshTimer.Interval = If(immediate, 1, 450)
        _filterRefreshTimer.Start()
    End Sub

    Private Function IsComboFilterDropDownOpen() As Boolean
        If _activeComboFilter Is Nothing Then Return False
        ' Reading a combo that is being torn down can throw; the reference is dropped and the list
        ' is treated as closed.
        Try
            Return Not _activeComboFilter.IsDisposed AndAlso _activeComboFilter.DroppedDown
        Catch
            _activeComboFilter = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Pipe-joined, culture-invariant snapshot of every filter, e.g.
    ''' "off|off|Failed|Sales|Standard|01|50". Unchecked dates become "off" and only the date part
    ''' is kept, so time-of-day edits never count as changes.
    ''' </summary>
    Private Function BuildFilterSignature() As String
        Dim fromToken = If(dtFrom.Checked, dtFrom.Value.Date.ToString("yyyyMMdd", CultureInfo.InvariantCulture), "off")
        Dim toToken = If(dtTo.Checked, dtTo.Value.Date.ToString("yyyyMMdd", CultureInfo.InvariantCulture), "off")
        Return fromToken & "|" & toToken & "|" & If(cmbStatus.Text, String.Empty).Trim() & "|" & If(cmbSource.Text, String.Empty).Trim() & "|" & If(cmbInvoiceType.Text, String.Empty).Trim() & "|" & If(txtBranch.Text, String.Empty).Trim() & "|" & nudLimit.Value.ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Date-only subset, so that in FilterDate_CloseUp the comparison with the open-time snapshot
    ''' reacts to the two date pickers and not to any other filter.
    ''' </summary>
    Private Function BuildDateFilterSignature() As String
        Dim fromToken = If(dtFrom.Checked, dtFrom.Value.Date.ToString("yyyyMMdd", CultureInfo.InvariantCulture), "off")
        Dim toToken = If(dtTo.Checked, dtTo.Value.Date.ToString("yyyyMMdd", CultureInfo.InvariantCulture), "off")
        Return fromToken & "|" & toToken
    End Function
End Class
