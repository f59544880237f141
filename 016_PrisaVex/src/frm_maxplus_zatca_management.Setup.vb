' Builds the ZATCA management form at runtime: the constructor skips all setup when hosted in a
' designer, otherwise moves designer-built panels into their card bodies, defines the DataTable
' behind the outbox grid, creates the repository, then applies styling, filter captions and
' default filter values. The grid binds to _outboxTable through explicit columns whose
' DataPropertyName values must match the table's column names. Filter controls are wired to
' committed-change events, and a 450 ms WinForms timer is prepared for filter refreshes. A failed
' repository creation leaves _repository as Nothing, and EnsureRepositoryReady reports that case
' to the user.
Imports System.ComponentModel
Imports System.Threading
Imports Newtonsoft.Json
Imports MaxPlusZatca.Security
Imports PrisaVex.MaxPlusZatca.Support.ClientBulletin

Partial Class frm_maxplus_zatca_management
    Inherits MyFrmStyle

    ''' <summary>
    ''' Backing store for dgvOutbox; its columns are defined once by InitializeOutboxTable and bound
    ''' by name in ConfigureOutboxGrid.
    ''' </summary>
    Private ReadOnly _outboxTable As New DataTable("zatca_dashboard_rows")
    Private ReadOnly _dashboardItems As New List(Of PrisaVex.MaxPlusZatca.OutboxCardListItem)()
    ''' <summary>
    ''' Keys are matched case-insensitively, so keys differing only in letter case share one entry.
    ''' </summary>
    Private ReadOnly _inlineOperationResults As New Dictionary(Of String, InlineOperationResultState)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Paging is 1-based; the pager label starts as "Page 1 of 1".
    ''' </summary>
    Private _pageNumber As Integer = 1
    Private _sortColumn As String = "UpdatedAt"
    ''' <summary>
    ''' Not started here; AttachRuntimeLayoutPanels sets its 450 ms interval and attaches its Tick
    ''' handler exactly once.
    ''' </summary>
    Private _filterRefreshTimer As New System.Windows.Forms.Timer()
    ''' <summary>
    ''' Both start empty; they are paired by name with the DropDown/DropDownClosed and
    ''' DropDown/CloseUp handlers wired in AttachCommittedComboFilter and AttachCommittedDateFilter.
    ''' </summary>
    Private _comboFilterValueBeforeDropDown As String = String.Empty
    Private _dateFilterValueBeforeDropDown As String = String.Empty
    Private _lastAppliedFilterSignature As String = String.Empty

    Public Sub New()
        InitializeComponent()
        ' Returning right after InitializeComponent keeps the designer from creating a repository,
        ' touching the connection or attaching runtime handlers.
        If IsDesignerHosted() Then
            Return
        End If

        ' Held True for the whole setup and cleared in Finally, even when a step throws, so later
        ' code sees it False once construction ends.
        _isInitializing = True
        Try
            ' Panels are reparented before anything styles or fills them, because ConfigureVisuals
            ' and ConfigureFilters address controls inside the card bodies and the header bar.
            AttachRuntimeLayoutPanels()
            InitializeOutboxTable()
            ' Repository failure is caught on its own so the rest of the form still builds; the
            ' form stays usable with _repository set to Nothing, and the message is passed through
            ' ZatcaRedactor.Redact before it is shown.
            Try
                _repository = PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.CreateRepository(mycon.selectedConnectionDetails)
            Catch ex As Exception
                _repository = Nothing
                LogDashboardEvent("Failed to initialize repository.", EventLogEntryType.Error, ex)
                MessageBox.Show("Failed to initialize repository: " & ZatcaRedactor.Redact(ex.Message, 4000), "Max Plus ZATCA", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

            ' ConfigureVisuals attaches the filter event handlers before ConfigureFilters assigns
            ' defaults, so those programmatic value changes happen while _isInitializing is still
            ' True.
            ConfigureVisuals()
            ConfigureFilterLabels()
            ConfigureFilters()
            UpdateServiceStatus()
            SetStatus("Management form loaded. Apply filters and click Refresh.", False)
        Catch ex As Exception
            ' Any other setup failure is logged and shown, but the constructor still completes, so
            ' the form object exists even when partly configured.
            LogDashboardEvent("Failed to initialize management form.", EventLogEntryType.Error, ex)
            MessageBox.Show("Failed to initialize management form: " & ZatcaRedactor.Redact(ex.Message, 4000), "Max Plus ZATCA", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _isInitializing = False
        End Try
    End Sub

    ''' <summary>
    ''' LicenseManager.UsageMode catches the normal design-time case; the process-name check also
    ''' matches the Visual Studio host (devenv) and any process whose name contains "designtools".
    ''' Any exception while reading the process name is treated as runtime, so setup proceeds.
    ''' </summary>
    Private Shared Function IsDesignerHosted() As Boolean
        Try
            If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then Return True
            Dim processName As String = Process.GetCurrentProcess().ProcessName
            Return String.Equals(processName, "devenv", StringComparison.OrdinalIgnoreCase) OrElse processName.IndexOf("designtools", StringComparison.OrdinalIgnoreCase) >= 0
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Clearing RightPanel first means repeated calls do not stack header controls; they are
    ''' re-added left to right as Settings, System status, then the status label. Calling this twice
    ''' would attach the Tick handler twice.
    ''' </summary>
    Private Sub AttachRuntimeLayoutPanels()
        ConfigureMainLayoutHeights()

        If titleActionBar IsNot Nothing Then
            AttachFlowControl(titleStack, titleActionBar.LeftPanel)
            titleStack.Width = 600
            titleStack.Height = 44
            titleActionBar.RightPanel.Controls.Clear()
            AddHeaderActionControl(btnSettings)
            AddHeaderActionControl(btnRefreshService)
            AddHeaderActionControl(lblServiceStatus)
        End If

        AttachFillControl(filterLayout, filterCard.BodyPanel)
        AttachFillControl(operationLayout, operationCard.BodyPanel)
        AttachFillControl(outboxGridLayout, outboxGridCard.BodyPanel)
        _filterRefreshTimer.Interval = 450
        AddHandler _filterRefreshTimer.Tick, AddressOf FilterRefreshTimer_Tick
    End Sub

    ''' <summary>
    ''' Needs at least five row styles, otherwise nothing changes. Rows 0 to 2 get fixed heights of
    ''' 48, 156 and 76 px, row 3 takes all remaining height as 100 percent, and row 4 keeps its
    ''' designer setting.
    ''' </summary>
    Private Sub ConfigureMainLayoutHeights()
        If mainLayout Is Nothing OrElse mainLayout.RowStyles.Count < 5 Then
            Return
        End If

        mainLayout.RowStyles(0).SizeType = SizeType.Absolute
        mainLayout.RowStyles(0).Height = 48
        mainLayout.RowStyles(1).SizeType = SizeType.Absolute
        mainLayout.RowStyles(1).Height = 156
        mainLayout.RowStyles(2).SizeType = SizeType.Absolute
        mainLayout.RowStyles(2).Height = 76
        mainLayout.RowStyles(3).SizeType = SizeType.Percent
        mainLayout.RowStyles(3).Height = 100

        ' Minimum heights stop the filter and operation areas from collapsing when the window is
        ' resized small.
        filterLayout.MinimumSize = New Size(0, 116)
        operationLayout.MinimumSize = New Size(0, 40)
    End Sub

    ''' <summary>
    ''' Idempotent: a child already inside parent is not removed and re-added, but Dock is always
    ''' reset to Fill.
    ''' </summary>
    Private Shared Sub AttachFillControl(child As Control, parent As Control)
        If child Is Nothing OrElse parent Is Nothing Then Return
        If child.Parent IsNot parent Then
            If child.Parent IsNot Nothing Then child.Parent.Controls.Remove(child)
            parent.Controls.Add(child)
        End If
        child.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Dock is set to None so the FlowLayoutPanel positions the child by its own size, which is why
    ''' titleStack gets an explicit 600 by 44.
    ''' </summary>
    Private Shared Sub AttachFlowControl(child As Control, parent As FlowLayoutPanel)
        If child Is Nothing OrElse parent Is Nothing Then Return
        If child.Parent IsNot parent Then
            If child.Parent IsNot Nothing Then child.Parent.Controls.Remove(child)
            parent.Controls.Add(child)
        End If
        child.Dock = DockStyle.None
    End Sub

    ''' <summary>
    ''' Unlike the Attach helpers, this always removes and re-adds the control, so each call moves
    ''' it to the end of RightPanel.
    ''' </summary>
    Private Sub AddHeaderActionControl(child As Control)
        If child Is Nothing OrElse titleActionBar Is Nothing Then Return
        If child.Parent IsNot Nothing Then child.Parent.Controls.Remove(child)
        child.Dock = DockStyle.None
        titleActionBar.RightPanel.Controls.Add(child)
    End Sub

    ''' <summary>
    ''' Column names are the binding keys for ConfigureOutboxGrid; calling this a second time would
    ''' throw, because DataTable rejects duplicate column names.
    ''' </summary>
    Private Sub InitializeOutboxTable()
        _outboxTable.Columns.Add("selected", GetType(Boolean))
        _outboxTable.Columns.Add("item_index", GetType(Integer))
        _outboxTable.Columns.Add("invoice_no", GetType(String))
        _outboxTable.Columns.Add("branch_code", GetType(String))
        _outboxTable.Columns.Add("source_doc_type", GetType(String))
        _outboxTable.Columns.Add("issue_date", GetType(String))
        _outboxTable.Columns.Add("local_status", GetType(String))
        _outboxTable.Columns.Add("source_module", GetType(String))
        _outboxTable.Columns.Add("terminal_status", GetType(String))
        _outboxTable.Columns.Add("retry_count", GetType(Integer))
        _outboxTable.Columns.Add("updated_at", GetType(String))
        _outboxTable.Columns.Add("operation_step", GetType(String))
        _outboxTable.Columns.Add("operation_result", GetType(String))
        _outboxTable.Columns.Add("operation_message", GetType(String))
        _outboxTable.Columns.Add("operation_time", GetType(String))
        _outboxTable.Columns.Add("operation_key", GetType(String))
        _outboxTable.Columns.Add("outbox_id", GetType(String))
        _outboxTable.Columns.Add("last_error", GetType(String))
    End Sub

    ''' <summary>
    ''' The shared PrepareGrid runs first so the settings in ConfigureOutboxGrid override whatever
    ''' defaults it applies.
    ''' </summary>
    Private Sub PrepareRuntimeGrids()
        PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.PrepareGrid(dgvOutbox)
        ConfigureOutboxGrid()
    End Sub

    ''' <summary>
    ''' Clears columns and DataSource before rebuilding, so repeated calls replace the layout
    ''' instead of duplicating it. With AutoGenerateColumns False, only the columns added here are
    ''' shown, and the hidden table columns exist only as data.
    ''' </summary>
    Private Sub ConfigureOutboxGrid()
        If dgvOutbox Is Nothing Then Return
        dgvOutbox.AutoGenerateColumns = False
        dgvOutbox.Columns.Clear()
        dgvOutbox.DataSource = Nothing
        dgvOutbox.AllowUserToAddRows = False
        dgvOutbox.AllowUserToDeleteRows = False
        dgvOutbox.AllowUserToResizeRows = False
        dgvOutbox.MultiSelect = True
        ' The grid is editable but every text column is ReadOnly, so only the checkbox can change;
        ' EditOnEnter lets a single click toggle it, and StandardTab makes Tab leave the grid
        ' instead of moving between cells.
        dgvOutbox.ReadOnly = False
        dgvOutbox.RowHeadersVisible = False
        dgvOutbox.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvOutbox.EditMode = DataGridViewEditMode.EditOnEnter
        dgvOutbox.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgvOutbox.StandardTab = True

        ' Frozen keeps the checkbox visible during horizontal scrolling; it writes straight into
        ' the Boolean "selected" column of _outboxTable.
        Dim selectedColumn As New DataGridViewCheckBoxColumn() With {.Name = "selected", .DataPropertyName = "selected", .HeaderText = "", .Width = 34, .MinimumWidth = 34, .ReadOnly = False, .Frozen = True}
        dgvOutbox.Columns.Add(selectedColumn)

        ' The two Fill columns (Invoice and Processing message) share leftover width; the others
        ' size to visible cells but never shrink below their minimum.
        AddOutboxTextColumn("invoice_no", "Invoice", 130, DataGridViewAutoSizeColumnMode.Fill)
        AddOutboxTextColumn("branch_code", "Branch", 70, DataGridViewAutoSizeColumnMode.DisplayedCells)
        AddOutboxTextColumn("source_doc_type", "Type", 72, DataGridViewAutoSizeColumnMode.DisplayedCells)
        AddOutboxTextColumn("issue_date", "Doc date", 92, DataGridViewAutoSizeColumnMode.DisplayedCells)
        AddOutboxTextColumn("local_status", "Status", 118, DataGridViewAutoSizeColumnMode.DisplayedCells)
        AddOutboxTextColumn("source_module", "Source", 78, DataGridViewAutoSizeColumnMode.DisplayedCells)
        AddOutboxTextColumn("terminal_status", "Terminal", 90, DataGridViewAutoSizeColumnMode.DisplayedCells)
        AddOutboxTextColumn("retry_count", "Retries", 68, DataGridViewAutoSizeColumnMode.DisplayedCells)
        AddOutboxTextColumn("updated_at", "Updated", 118, DataGridViewAutoSizeColumnMode.DisplayedCells)
        AddOutboxTextColumn("operation_step", "Step", 92, DataGridViewAutoSizeColumnMode.DisplayedCells)
        AddOutboxTextColumn("operation_result", "Result", 82, DataGridViewAutoSizeColumnMode.DisplayedCells)
        AddOutboxTextColumn("operation_message", "Processing message", 190, DataGridViewAutoSizeColumnMode.Fill)
        ' Has no DataPropertyName, so it is unbound and its cells get no value from _outboxTable.
        AddOutboxActionColumn("details_action", "Details", 72)

        dgvOutbox.DataSource = _outboxTable
        If dgvOutbox.Columns.Contains("item_index") Then dgvOutbox.Columns("item_index").Visible = False
        If dgvOutbox.Columns.Contains("operation_time") Then dgvOutbox.Columns("operation_time").Visible = False
        If dgvOutbox.Columns.Contains("operation_key") Then dgvOutbox.Columns("operation_key").Visible = False
        If dgvOutbox.Columns.Contains("outbox_id") Then dgvOutbox.Columns("outbox_id").Visible = False
        If dgvOutbox.Columns.Contains("last_error") Then dgvOutbox.Columns("last_error").Visible = False
    End Sub

    Private Sub AddOutboxTextColumn(columnName As String, headerText As String, minWidth As Integer, autoSizeMode As DataGridViewAutoSizeColumnMode)
        ' Width and MinimumWidth are floored at 40, so a request of 30 gives 40 while 130 stays
        ' 130.
        Dim column As New DataGridViewTextBoxColumn() With {.Name = columnName, .DataPropertyName = columnName, .HeaderText = headerText, .MinimumWidth = System.Math.Max(40, minWidth), .Width = System.Math.Max(40, minWidth), .AutoSizeMode = autoSizeMode, .ReadOnly = True}
        dgvOutbox.Columns.Add(column)
    End Sub

    Private Sub AddOutboxActionColumn(columnName As String, headerText As String, width As Integer)
        ' Floors at 48 instead of 40; with 72 passed for Details, the column is 72 wide.
        Dim column As New DataGridViewTextBoxColumn() With {.Name = columnName, .HeaderText = headerText, .MinimumWidth = System.Math.Max(48, width), .Width = System.Math.Max(48, width), .ReadOnly = True}
        dgvOutbox.Columns.Add(column)
    End Sub

    ''' <summary>
    ''' Besides colours, this sets the combo styles, resets the progress bar to 0 of 1, adds
    ''' tooltips to optional toolbar items, and finally wires the filter events.
    ''' </summary>
    Private Sub ConfigureVisuals()
        Dim pageBack = Color.FromArgb(243, 247, 252)
        Dim muted = Color.FromArgb(88, 105, 128)
        BackColor = pageBack
        mainLayout.BackColor = pageBack
        titleActionBar.BackColor = Color.FromArgb(18, 48, 73)
        titleActionBar.LeftPanel.BackColor = Color.FromArgb(18, 48, 73)
        titleActionBar.RightPanel.BackColor = Color.FromArgb(18, 48, 73)
        lblTitle.ForeColor = Color.White
        lblSubTitle.ForeColor = Color.FromArgb(218, 230, 244)

        StyleCard(filterCard)
        StyleCard(operationCard)
        StyleGridCard(outboxGridCard)
        StyleGridCard(deviceGridCard)
        StyleGridCard(resultsGridCard)
        lblOperationStatus.ForeColor = muted
        lblPageInfo.ForeColor = muted
        deviceStatusPanel.BackColor = pageBack
        filterLayout.BackColor = Color.White
        operationLayout.BackColor = Color.White
        actionPanel.BackColor = Color.White
        outboxGridLayout.BackColor = Color.White
        outboxPagerPanel.BackColor = Color.White
        dgvOutbox.BackgroundColor = Color.White
        StyleDeviceStatusBlocks()

        ConfigureButton(btnRefresh, "Refresh", Color.FromArgb(27, 106, 184))
        ConfigureButton(btnQueueSelected, "Queue selected", Color.FromArgb(72, 96, 126))
        ConfigureButton(btnUploadNow, "Upload now", Color.FromArgb(16, 128, 74))
        ConfigureButton(btnRetryQueue, "Retry queue", Color.FromArgb(197, 121, 20))
        ConfigureButton(btnRetryNow, "Retry now", Color.FromArgb(185, 91, 32))
        ConfigureButton(btnCancelOperation, "Cancel", Color.FromArgb(125, 46, 52))
        ConfigureButton(btnDetails, "Details", Color.FromArgb(64, 79, 104))
        ConfigureButton(btnSettings, "Settings", Color.FromArgb(72, 96, 126))
        ConfigureButton(btnRefreshService, "System status ▾", Color.FromArgb(27, 106, 184))
        ConfigureButton(btnPrevPage, "Prev", Color.FromArgb(66, 94, 128))
        ConfigureButton(btnNextPage, "Next", Color.FromArgb(66, 94, 128))

        ' DropDownList prevents free-text entry, so filters only ever hold one of the items loaded
        ' in ConfigureFilters.
        cmbProfile.DropDownStyle = ComboBoxStyle.DropDownList
        cmbStatus.DropDownStyle = ComboBoxStyle.DropDownList
        cmbSource.DropDownStyle = ComboBoxStyle.DropDownList
        cmbInvoiceType.DropDownStyle = ComboBoxStyle.DropDownList
        dtFrom.Format = DateTimePickerFormat.[Short]
        dtTo.Format = DateTimePickerFormat.[Short]
        prgOperation.Minimum = 0
        prgOperation.Maximum = 1
        prgOperation.Value = 0
        ' These toolbar items are optional; each is configured only when present.
        If tsCancelAutoSubmit IsNot Nothing Then
            tsCancelAutoSubmit.Overflow = ToolStripItemOverflow.AsNeeded
            tsCancelAutoSubmit.ToolTipText = "Mark not-yet-submitted POS/Office invoices so the automatic service skips them. Manual Upload now remains available."
        End If
        If tsActionForceFreshUpload IsNot Nothing Then
            tsActionForceFreshUpload.ToolTipText = "Reset a failed request only after the platform confirms it is not accepted or pending, then rebuild and submit a fresh invoice body."
        End If

        ' Branch and page-size changes are wired to Leave and KeyDown rather than to text changes,
        ' so a value applies when the user leaves the field or presses a key, not on every
        ' keystroke.
        ConfigureCommittedFilterEvents()
        AddHandler txtBranch.KeyDown, AddressOf BranchFilter_KeyDown
        AddHandler txtBranch.Leave, AddressOf FilterText_Changed
        AddHandler nudLimit.Leave, AddressOf FilterControl_Changed
        AddHandler nudLimit.KeyDown, AddressOf PageSize_KeyDown
    End Sub

    ''' <summary>
    ''' Status, Source, Invoice type and both dates get committed-change wiring; Profile gets none
    ''' here.
    ''' </summary>
    Private Sub ConfigureCommittedFilterEvents()
        AttachCommittedComboFilter(cmbStatus)
        AttachCommittedComboFilter(cmbSource)
        AttachCommittedComboFilter(cmbInvoiceType)
        AttachCommittedDateFilter(dtFrom)
        AttachCommittedDateFilter(dtTo)
    End Sub

    ''' <summary>
    ''' When the wrapper hosts a native ComboBox, SelectionChangeCommitted is used because WinForms
    ''' raises it only for user choices, not for SelectedIndex set in code. Without one, the
    ''' wrapper's SelectedIndexChanged and Leave events serve as the fallback.
    ''' </summary>
    Private Sub AttachCommittedComboFilter(field As MaxBootstrapWinFormsControls.usrBsComboField)
        If field Is Nothing Then Return
        Dim combo = FindNativeComboBox(field)
        If combo IsNot Nothing Then
            AddHandler combo.DropDown, AddressOf ComboFilter_DropDown
            AddHandler combo.DropDownClosed, AddressOf ComboFilter_DropDownClosed
            AddHandler combo.SelectionChangeCommitted, AddressOf ComboFilter_SelectionChangeCommitted
        Else
            AddHandler field.SelectedIndexChanged, AddressOf ComboFilterFallback_SelectedIndexChanged
            AddHandler field.Leave, AddressOf ComboFilterFallback_Leave
        End If
    End Sub

    ''' <summary>
    ''' ValueChanged and Leave are always wired on the wrapper; DropDown and CloseUp are added only
    ''' when an inner DateTimePicker is found.
    ''' </summary>
    Private Sub AttachCommittedDateFilter(field As MaxBootstrapWinFormsControls.usrBsDateField)
        If field Is Nothing Then Return
        AddHandler field.ValueChanged, AddressOf FilterDate_ValueChanged
        AddHandler field.Leave, AddressOf FilterDate_Leave
        Dim picker = FindNativeDateTimePicker(field)
        If picker IsNot Nothing Then
            AddHandler picker.DropDown, AddressOf FilterDate_DropDown
            AddHandler picker.CloseUp, AddressOf FilterDate_CloseUp
        End If
    End Sub

    ''' <summary>
    ''' Depth-first search that checks root itself first and returns the first ComboBox in child
    ''' order, or Nothing when the tree has none.
    ''' </summary>
    Private Shared Function FindNativeComboBox(root As Control) As ComboBox
        If root Is Nothing Then Return Nothing
        Dim combo = TryCast(root, ComboBox)
        If combo IsNot Nothing Then Return combo

        For Each child As Control In root.Controls
            combo = FindNativeComboBox(child)
            If combo IsNot Nothing Then Return combo
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Same depth-first search as FindNativeComboBox, returning the first DateTimePicker found.
    ''' </summary>
    Private Shared Function FindNativeDateTimePicker(root As Control) As DateTimePicker
        If root Is Nothing Then Return Nothing
        Dim picker = TryCast(root, DateTimePicker)
        If picker IsNot Nothing Then Return picker

        For Each child As Control In root.Controls
            picker = FindNativeDateTimePicker(child)
            If picker IsNot Nothing Then Return picker
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Each block first gets the shared bold, bordered look, then an initial "-" value; Device and
    ''' Environment get their own tints, and Ready starts grey.
    ''' </summary>
    Private Sub StyleDeviceStatusBlocks()
        For Each label In {lblDeviceIdentityStatus, lblDeviceEnvironmentStatus, lblDeviceLifecycleStatus, lblDeviceCertificateStatus, lblDeviceReadyStatus, lblDeviceCheckedStatus}
            ConfigureDeviceStatusBlock(label, Color.FromArgb(246, 250, 255), Color.FromArgb(31, 47, 70))
        Next
        SetDeviceStatusBlock(lblDeviceIdentityStatus, "Device", "-", Color.FromArgb(238, 246, 255), Color.FromArgb(27, 95, 158), "")
        SetDeviceStatusBlock(lblDeviceEnvironmentStatus, "Environment", "-", Color.FromArgb(240, 251, 250), Color.FromArgb(12, 116, 122), "")
        SetDeviceStatusBlock(lblDeviceLifecycleStatus, "Device status", "-", Color.FromArgb(246, 250, 255), Color.FromArgb(31, 47, 70), "")
        SetDeviceStatusBlock(lblDeviceCertificateStatus, "Certificate", "-", Color.FromArgb(246, 250, 255), Color.FromArgb(31, 47, 70), "")
        SetDeviceStatusBlock(lblDeviceReadyStatus, "Ready", "-", Color.FromArgb(244, 245, 247), Color.FromArgb(90, 103, 120), "")
        SetDeviceStatusBlock(lblDeviceCheckedStatus, "Last check", "-", Color.FromArgb(246, 250, 255), Color.FromArgb(31, 47, 70), "")
    End Sub

    Private Shared Sub ConfigureDeviceStatusBlock(label As Label, backColor As Color, foreColor As Color)
        If label Is Nothing Then Return
        label.BackColor = backColor
        label.ForeColor = foreColor
        label.Font = New Font("Segoe UI", 8.0F, FontStyle.Bold)
        label.BorderStyle = BorderStyle.FixedSingle
        label.AutoEllipsis = True
    End Sub

    Private Shared Sub SetDeviceStatusBlock(label As Label, title As String, value As String, backColor As Color, foreColor As Color, tooltip As String)
        If label Is Nothing Then Return
        ' Title and value sit on separate lines, so each label needs room for two text rows;
        ' AutoEllipsis trims text that overflows.
        label.Text = title & Environment.NewLine & FirstNonEmpty(value, "-")
        label.BackColor = backColor
        label.ForeColor = foreColor
    End Sub

    Private Shared Sub StyleCard(card As MaxBootstrapWinFormsControls.usrBsCard)
        If card Is Nothing Then Return
        card.CardBackColor = Color.White
        card.BodyBackColor = Color.White
        card.TitleForeColor = Color.FromArgb(31, 47, 70)
    End Sub

    Private Shared Sub StyleGridCard(card As MaxBootstrapWinFormsControls.usrBsGridCard)
        If card Is Nothing Then Return
        card.BackColor = Color.White
        card.BodyPanel.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Text is forced to white, so the chosen back colour must stay dark enough to read it.
    ''' </summary>
    Private Shared Sub ConfigureButton(button As Button, text As String, back As Color)
        If button Is Nothing Then Return
        button.Text = text
        button.FlatStyle = FlatStyle.Flat
        button.BackColor = back
        button.ForeColor = Color.White
        button.Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)
        button.FlatAppearance.BorderColor = Color.FromArgb(168, 182, 201)
        button.FlatAppearance.BorderSize = 1
        ' Keeps any larger designer minimum width but at least 72, and fixes the minimum height at
        ' 30.
        button.MinimumSize = New Size(System.Math.Max(button.MinimumSize.Width, 72), 30)
        ' Must be False, or visual styles would override the custom BackColor.
        button.UseVisualStyleBackColor = False
        button.TabStop = True
    End Sub

    Private Sub ConfigureFilters()
        cmbStatus.Items.Clear()
        ' Index 0 (NeedsProcessingStatusFilterText) is the default selection; "All" comes second.
        cmbStatus.Items.AddRange(New Object() {NeedsProcessingStatusFilterText, "All", "pending_local", "queued", "processing", "submitted_to_platform", "generating", "generated", "validating", "validated", "signing", "signed", "submitting", "submitted", "uploading", "uploaded", "reporting", "clearing", "polling", "qr_ready", "reported", "cleared", "accepted_with_warnings", "accepted_with_warning", "failed", "blocked", "failed_retryable", "failed_retry_exhausted", "failed_terminal", "reconciliation_required", "not_uploaded", "uploaded_legacy", "credential_review_required"})
        cmbStatus.SelectedIndex = 0
        cmbSource.Items.Clear()
        cmbSource.Items.AddRange(New Object() {"All", "POS", "Office"})
        cmbSource.SelectedIndex = 0
        cmbInvoiceType.Items.Clear()
        cmbInvoiceType.Items.AddRange(New Object() {"All", "simplified", "standard", "credit_note", "debit_note"})
        cmbInvoiceType.SelectedIndex = 0
        ' ShowCheckBox with Checked True makes both date bounds active by default. The range
        ' covers today and the two days before it, so on the 10th it runs from the 8th to the
        ' 10th.
        dtFrom.ShowCheckBox = True
        dtTo.ShowCheckBox = True
        dtFrom.Value = DateTime.Today.AddDays(-2)
        dtTo.Value = DateTime.Today
        dtFrom.Checked = True
        dtTo.Checked = True
        ' Minimum and Maximum are set before Value so that 100 falls inside 1 to 500;
        ' NumericUpDown throws for out-of-range values.
        nudLimit.Minimum = 1
        nudLimit.Maximum = 500
        nudLimit.Value = 100
        lblPageInfo.Text = "Page 1 of 1 (0 records)"
        txtBranch.Text = ""
    End Sub

    Private Sub ConfigureFilterLabels()
        cmbProfile.Caption = "Profile"
        dtFrom.Caption = "From"
        dtTo.Caption = "To"
        cmbStatus.Caption = "Status"
        cmbSource.Caption = "Source"
        cmbInvoiceType.Caption = "Invoice type"
        txtBranch.Caption = "Branch"
        nudLimit.Caption = "Limit"
    End Sub

    ''' <summary>
    ''' Returns False and shows an error when repository creation failed; the context text starts
    ''' the message, so "Refresh" yields "Refresh is not available. Check database connection...".
    ''' Callers should stop when it returns False.
    ''' </summary>
    Private Function EnsureRepositoryReady(context As String) As Boolean
        If _repository Is Nothing Then
            ShowSafeError(context & " is not available. Check database connection from ERP login/session.", New InvalidOperationException("Repository is not available."))
            Return False
        End If
        Return True
    End Function

End Class
