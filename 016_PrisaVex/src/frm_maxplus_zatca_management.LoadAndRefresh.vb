' Drives the management form's paged outbox list: it validates the filter controls, loads a page
' of dashboard rows on a background thread and binds them to the grid. Form load prepares the
' grids, loads and selects a profile, then calls RefreshDashboardAsync with page reset. The
' refresh and the grid click handler share the _isBusy flag, so a click is ignored while a load is
' running and a second refresh cannot overlap the first. Errors go to the status label, the event
' log and a message box. The DataRow readers turn missing, null or unparseable values into 0,
' False, an empty string or Nothing instead of throwing.
Imports MaxBootstrapWinFormsControls
Imports MaxPlusZatca.Core
Imports MaxPlusZatca.Data

Partial Public Class frm_maxplus_zatca_management
    Inherits MyFrmStyle

    ' ------------------------------------------------------------------
    '  Filter validation + status helpers
    ' ------------------------------------------------------------------
    Private Function ValidateFilters() As Boolean
        ' Clearing first means only the rule that fails in this call stays marked. Each check
        ' returns at once, so at most one control is flagged.
        filterErrorProvider.Clear()

        ' The dates are compared only when both pickers are checked; an unchecked picker leaves
        ' that end of the range open. For example, From 10 March and To 9 March, both checked,
        ' flags dtTo.
        If dtFrom.Checked AndAlso dtTo.Checked AndAlso dtFrom.Value.Date > dtTo.Value.Date Then
            filterErrorProvider.SetError(dtTo, "The To date must be on or after the From date.")
            SetStatus("Check the date range.", True)
            Return False
        End If

        ' The range 10 to 500 is inclusive. The refresh divides by this value to count pages, so
        ' the lower bound also keeps the divisor above zero.
        If nudLimit.Value < 10 OrElse nudLimit.Value > 500 Then
            filterErrorProvider.SetError(nudLimit, "Page size must be between 10 and 500.")
            SetStatus("Page size must be between 10 and 500.", True)
            Return False
        End If

        filterErrorProvider.Clear()
        Return True
    End Function

    Private Sub SetStatus(message As String, Optional isError As Boolean = False)
        lblStatus.Text = If(message, "")
        lblStatus.ForeColor = If(isError, Color.IndianRed, Color.SeaGreen)
    End Sub

    Private Sub ShowSafeError(context As String, ex As Exception)
        ' A null exception gives an empty detail, which then falls back to the generic text.
        Dim detail As String = If(ex Is Nothing, String.Empty,
                                  Global.MaxPlusZatca.Security.ZatcaRedactor.Redact(ex.Message, 4000))

        If String.IsNullOrWhiteSpace(detail) Then detail = "Unexpected error."

        SetStatus(context & ": " & detail, True)
        ' The raw exception is passed on, and LogDashboardEvent applies Redact to its message
        ' itself.
        LogDashboardEvent(context, EventLogEntryType.Error, ex)

        MessageBox.Show(context & ": " & detail,
                        "Max Plus ZATCA",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Error)
    End Sub

    Private Shared Sub LogDashboardEvent(message As String,
                                         Optional entryType As EventLogEntryType = EventLogEntryType.Information,
                                         Optional ex As Exception = Nothing)
        ' The catch is empty, so a failure while logging never reaches the caller, including
        ' callers that are already handling an error.
        Try
            Dim finalMessage As String = Global.MaxPlusZatca.Security.ZatcaRedactor.Redact(If(message, ""), 4000)
            If ex IsNot Nothing Then
                ' The exception type name is appended, e.g. "Load failed |
                ' InvalidOperationException: <message>".
                finalMessage &= " | " & ex.GetType().Name & ": " & Global.MaxPlusZatca.Security.ZatcaRedactor.Redact(ex.Message, 4000)
            End If
            If String.IsNullOrWhiteSpace(finalMessage) Then finalMessage = "Max Plus ZATCA management event."

            GreenTechEventViewer.GreenTechEvent.Message(finalMessage, entryType, LogSource)
        Catch
        End Try
    End Sub

    ' ------------------------------------------------------------------
    '  Grid + DataRow value readers (DataGridView / DataRow Value Reading)
    ' ------------------------------------------------------------------
    Private Shared Function ReadProfileId(profileCombo As usrBsComboField) As Integer
        Try
            ' 0 stands for no resolved profile, and any exception while reading the combo also
            ' yields 0.
            If profileCombo Is Nothing Then Return 0
            ' A boxed Integer SelectedValue is used first. Otherwise the bound DataRowView's
            ' profile_id column is read, and a value of 0 or below is not accepted.
            If profileCombo.SelectedValue IsNot Nothing AndAlso TypeOf profileCombo.SelectedValue Is Integer Then
                Return CInt(profileCombo.SelectedValue)
            End If

            Dim rowView = TryCast(profileCombo.SelectedItem, DataRowView)
            If rowView IsNot Nothing Then
                Dim pid As Integer = ReadInt(rowView.Row, "profile_id")
                If pid > 0 Then Return pid
            End If
            Return 0
        Catch
            Return 0
        End Try
    End Function

    Private Shared Function ReadString(row As DataRow, columnName As String) As String
        ' A null row or a missing column reads the same as an empty value, so ReadInt, ReadLong
        ' and ReadBoolean then return 0 or False.
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return ""

        Dim value As Object = row(columnName)
        If value Is Nothing OrElse IsDBNull(value) Then Return ""

        ' Invariant culture plus Trim, so a stored " 42 " comes back as "42".
        Return Convert.ToString(value, Globalization.CultureInfo.InvariantCulture).Trim()
    End Function

    Private Shared Function ReadInt(row As DataRow, columnName As String) As Integer
        Dim text As String = ReadString(row, columnName)
        If String.IsNullOrWhiteSpace(text) Then Return 0

        Dim parsed As Integer
        ' NumberStyles.Any accepts separators and a zero fraction: "1,234" gives 1234 and "12.0"
        ' gives 12. "12.5", overflow and any other unparseable text give 0.
        If Integer.TryParse(text, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, parsed) Then Return parsed
        Return 0
    End Function

    Private Shared Function ReadLong(row As DataRow, columnName As String) As Long
        Dim text As String = ReadString(row, columnName)
        If String.IsNullOrWhiteSpace(text) Then Return 0

        Dim parsed As Long
        If Long.TryParse(text, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, parsed) Then Return parsed
        Return 0
    End Function

    Private Shared Function ReadBoolean(row As DataRow, columnName As String) As Boolean
        Dim text As String = ReadString(row, columnName)
        If String.IsNullOrWhiteSpace(text) Then Return False

        Dim parsed As Boolean
        ' "True" or "false" parse directly. Otherwise numeric text counts, so "1" or "-1" gives
        ' True, "0" gives False and "yes" gives False.
        If Boolean.TryParse(text, parsed) Then Return parsed

        Dim numeric As Integer
        If Integer.TryParse(text, numeric) Then Return numeric <> 0
        Return False
    End Function

    Private Shared Function ReadNullableDate(row As DataRow, columnName As String) As Date?
        ' A missing column or a null value gives Nothing, not Date.MinValue.
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return Nothing

        Dim value As Object = row(columnName)
        If value Is Nothing OrElse IsDBNull(value) Then Return Nothing

        Dim parsed As Date
        ' The value is turned into invariant text and parsed back; text that cannot be parsed
        ' gives Nothing.
        If Date.TryParse(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, parsed) Then Return parsed
        Return Nothing
    End Function

    ' ------------------------------------------------------------------
    '  Form load: prepare grids, load profiles, then load the dashboard list.
    ' ------------------------------------------------------------------

    Private NotInheritable Class InlineOperationResultState
        Public Property StepName As String
        Public Property ResultName As String
        Public Property Message As String
        Public Property TimeText As String
    End Class

    Private Async Sub frm_maxplus_zatca_management_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Nothing is loaded while IsDesignerHosted() reports true or while _isInitializing is
            ' set.
            If IsDesignerHosted() OrElse _isInitializing Then Exit Sub
            PrepareRuntimeGrids()

            ' The active profile is selected only when loading succeeded and the combo has
            ' entries.
            Dim profilesLoaded = LoadProfiles()
            If profilesLoaded AndAlso cmbProfile.Items.Count > 0 Then
                SelectActiveProfile(cmbProfile)
            End If

            Await RefreshDashboardAsync(False)

        Catch ex As Exception
            ' Load is an Async Sub, so anything thrown before or after the await has to be caught
            ' here.
            ShowSafeError("Open management form failed", ex)
        End Try
    End Sub

    Private Async Function RefreshDashboardAsync(Optional keepCurrentPage As Boolean = True) As Task
        ' These guards run before _isBusy is set, so an early return leaves the busy state
        ' untouched. Checking _isBusy stops a second refresh from starting while one is awaiting.
        If Not EnsureRepositoryReady("Refresh management list") Then Return
        If _isBusy Then Return
        If Not ValidateFilters() Then Return

        _isBusy = True
        UpdateBusyState(True)

        Try
            Try
                ' False forces page 1, and a page number below 1 is also clamped to 1.
                If Not keepCurrentPage Then _pageNumber = 1
                If _pageNumber < 1 Then _pageNumber = 1

                Dim profileId As Integer = ReadProfileId(cmbProfile)
                _currentProfileId = profileId
                LoadDeviceStatus(profileId)
                UpdateServiceStatus()

                Dim pageSize As Integer = CInt(nudLimit.Value)
                ' When the needs-processing choice is picked, Status is sent as Nothing and the
                ' flag is set instead, so the filter never carries both.
                Dim needsProcessingOnly As Boolean = IsNeedsProcessingStatusFilter(cmbStatus.Text)

                Dim filter As New DashboardFilter With {
                    .PageNumber = _pageNumber,
                    .PageSize = pageSize,
                    .RecordLimit = pageSize,
                    .FromDate = If(dtFrom.Checked, CType(dtFrom.Value.Date, Date?), Nothing),
                    .ToDate = If(dtTo.Checked, CType(dtTo.Value.Date, Date?), Nothing),
                    .BranchCode = CleanFilterValue(txtBranch.Text),
                    .SourceModule = CleanFilterValue(cmbSource.Text),
                    .InvoiceType = CleanFilterValue(cmbInvoiceType.Text),
                    .Status = If(needsProcessingOnly, Nothing, CleanFilterValue(cmbStatus.Text)),
                    .NeedsProcessingOnly = needsProcessingOnly,
                    .SortColumn = _sortColumn,
                    .SortAscending = _sortAscending
                }

                ' The load runs on the thread pool and resumes on the UI thread, where the grid is
                ' updated. The total comes from the first row's total_rows column, and an empty
                ' page gives 0.
                Dim table As DataTable = Await Task.Run(Function() _repository.LoadDashboard(filter))
                _totalRows = If(table.Rows.Count = 0, 0, CInt(table.Rows(0)("total_rows")))

                ' With 45 rows and a page size of 20, Ceiling(2.25) gives 3 pages; a current page
                ' of 5 is clamped to 3 and the list is reloaded. With 0 rows there is still 1
                ' page.
                Dim totalPages As Integer = Math.Max(1, CInt(Math.Ceiling(Math.Max(0, _totalRows) / pageSize)))
                If _pageNumber > totalPages Then
                    _pageNumber = totalPages
                    filter.PageNumber = _pageNumber
                    table = Await Task.Run(Function() _repository.LoadDashboard(filter))
                    _totalRows = If(table.Rows.Count = 0, 0, CInt(table.Rows(0)("total_rows")))
                End If

                ' If the summary fails to load, only a warning is logged, Nothing is passed on and
                ' the list still shows.
                Dim cancellationSummary As AutoSubmitCancellationSummary = Nothing
                Try
                    cancellationSummary = Await Task.Run(Function() _repository.LoadAutoSubmitCancellationSummary())
                Catch summaryEx As Exception
                    LogDashboardEvent("Load automatic submission cancellation count failed.", EventLogEntryType.Warning, summaryEx)
                End Try

                Dim items As New List(Of MaxPlusZatca.OutboxCardListItem)()
                For Each row As DataRow In table.Rows
                    items.Add(MapDashboardRow(row))
                Next

                BindOutboxGrid(items)
                UpdatePagingLabel()
                ' The grid was just rebound, so the selection count restarts at 0.
                UpdateSelectionSummary(0)
                UpdateAutoSubmitCancellationSummary(cancellationSummary)
                ' The signature and pending flag change only after a successful load; after an
                ' error they keep their old values.
                _lastAppliedFilterSignature = BuildFilterSignature()
                _pendingFilterRefresh = False
                SetStatus("Loaded " & items.Count.ToString(Globalization.CultureInfo.InvariantCulture) &
                          " item(s) on page " & _pageNumber.ToString(Globalization.CultureInfo.InvariantCulture) & ".", False)
            Catch ex As Exception
                ShowSafeError("Load management list failed", ex)
            End Try
        Finally
            ' Busy is cleared even after an error, because the inner catch handled it and this
            ' block always runs.
            _isBusy = False
            UpdateBusyState(False)
            Invalidate()
        End Try
    End Function

    Private Async Sub dgvOutbox_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvOutbox.CellClick
        ' Header clicks give index -1 and are ignored, as are all clicks while a load is running.
        If _isBusy OrElse e Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

        Dim item As MaxPlusZatca.OutboxCardListItem = GetOutboxItem(dgvOutbox.Rows(e.RowIndex))
        If item Is Nothing Then Exit Sub

        Dim columnName As String = dgvOutbox.Columns(e.ColumnIndex).Name
        ' A click on an action column whose cell is disabled does nothing.
        If IsOutboxActionColumn(columnName) AndAlso Not IsActionCellEnabled(dgvOutbox.Rows(e.RowIndex).Cells(e.ColumnIndex)) Then Exit Sub

        ' The column name is lowercased so matching ignores case. "details" and "details_action"
        ' both open the details, and other columns do nothing.
        Dim columnKey As String = LCase(columnName)
        Select Case columnKey
            Case "details"
                Await OpenDetailsAsync(item)
            Case "details_action"
                Await OpenDetailsAsync(item)
            Case "retry_action"
                Await RetryQueueItemsAsync(New List(Of MaxPlusZatca.OutboxCardListItem) From {item})
            Case "upload_action"
                ' The single item is passed through GetDirectUploadItems before processing.
                Await DirectProcessItemsAsync(GetDirectUploadItems(New List(Of MaxPlusZatca.OutboxCardListItem) From {item}), False, False)
        End Select
    End Sub
End Class
