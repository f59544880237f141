' Order status screen that lists orders for a date range and filter set, lets the user tick
' orders, move them to Ready or Delivered, print lists, and send or open customer notifications.
' Filter controls call Load_bill either directly or through a 400 ms debounce timer. Load_bill
' compares a signature of all filter values, so unchanged filters are not queried again unless the
' call is forced. The loaded DataSet is the shared state: its bill table backs the grid, and its
' per-row Choose column is the one record of selection that the status, printing and notification
' actions all read. A set of boolean flags stops overlapping loads, stops control changes made in
' code from starting loads, and stops notification runs from overlapping.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports GreenTechMessaging
Imports PrisaVex.Services

Public Class frm_status_screen
    Inherits MyFrmStyle

    ''' <summary>
    ''' Enum names double as filter values: CurrentStatusFilter passes the raw name such as
    ''' New_Order to the repository, while ComboBox1_Format shows it as New Order. All is the
    ''' default selection on load and after Clear.
    ''' </summary>
    Public Enum Status
        New_Order
        Ready
        Delivered
        All
    End Enum
    ''' <summary>
    ''' Shift values and the printer name are not used by this form's own queries; they are passed
    ''' unchanged to the collection screen opened by a row double-click, and a blank shift_date
    ''' blocks that screen.
    ''' </summary>
    Property shift_id As String
    Property shift_date As String
    Property Day_End_Mode As String
    Property cashscreen_handle As IntPtr
    Property printername As String
    ''' <summary>
    ''' Holds the last loaded result. Its bill table (the table named bill, else the first table)
    ''' backs the grid and carries the Choose selection column; a second table, when present, is
    ''' read as company details for message text and report data. It is set to Nothing when a load
    ''' fails.
    ''' </summary>
    Public Property dstData As DataSet
    ''' <summary>
    ''' Stays False until the Load handler has set the default filter values, so filter events
    ''' raised during setup cannot start a load; Load_bill also needs it True before it will skip a
    ''' load whose signature is unchanged.
    ''' </summary>
    Public Property Loaded As Boolean = False

    ''' <summary>
    ''' Shared palette for buttons, highlighted cells and the toolbar; DangerColor marks error
    ''' messages in SetStatus.
    ''' </summary>
    Private Shared ReadOnly PageBackColor As Color = Color.FromArgb(243, 247, 252)
    Private Shared ReadOnly HeaderBackColor As Color = Color.FromArgb(18, 48, 73)
    Private Shared ReadOnly PrimaryColor As Color = Color.FromArgb(27, 106, 184)
    Private Shared ReadOnly SuccessColor As Color = Color.FromArgb(16, 128, 74)
    Private Shared ReadOnly DeliveredColor As Color = Color.FromArgb(12, 116, 122)
    Private Shared ReadOnly BorderColor As Color = Color.FromArgb(178, 193, 210)
    Private Shared ReadOnly MutedTextColor As Color = Color.FromArgb(88, 105, 128)
    Private Shared ReadOnly DangerColor As Color = Color.FromArgb(151, 49, 57)

    ''' <summary>
    ''' The repository does all data loading (orders, settings, balances, line details); the service
    ''' turns grid rows into notification orders, renders their messages and sends them.
    ''' </summary>
    Private ReadOnly notificationRepository As New PosOrderNotificationRepository()
    Private ReadOnly notificationService As New PosOrderNotificationService()
    ''' <summary>
    ''' Debounce timer for typed filter changes: each change restarts it, and only a 400 ms pause in
    ''' input fires a load.
    ''' </summary>
    Private ReadOnly filterRefreshTimer As New Timer()
    Private ReadOnly formToolTip As New ToolTip()
    ''' <summary>
    ''' Created once in ConfigureVisuals and reused by every status cell in CellFormatting, rather
    ''' than a new font per painted cell; disposed when the form closes.
    ''' </summary>
    Private gridBoldFont As Font

    ''' <summary>
    ''' The notification toolbar controls are built in code by InitializeNotificationUi, so they
    ''' stay Nothing until the form loads; each method here that touches them checks for Nothing
    ''' first.
    ''' </summary>
    Private cmbNotificationChannelFilter As ComboBox
    Private lblNotificationMode As Label
    Private btnSendNotification As Button
    Private btnOpenWhatsApp As Button
    Private btnRetryNotification As Button
    Private btnNotificationSettings As Button

    ''' <summary>
    ''' Makes sure the toolbar is built only once.
    ''' </summary>
    Private notificationUiReady As Boolean
    ''' <summary>
    ''' True while ProcessSelectedNotificationsAsync runs; it blocks a second run and keeps the
    ''' notification buttons disabled even when a grid reload finishes in the meantime.
    ''' </summary>
    Private notificationWorkerRunning As Boolean
    ''' <summary>
    ''' _isLoading and _pendingReload together serialize loads: a Load_bill call made during a load
    ''' only sets _pendingReload, and the running load schedules one forced reload when it ends.
    ''' </summary>
    Private _isLoading As Boolean
    Private _pendingReload As Boolean
    ''' <summary>
    ''' Set while code changes filter controls itself, so the change events those writes raise do
    ''' not schedule or start loads.
    ''' </summary>
    Private _suppressFilterEvents As Boolean
    ''' <summary>
    ''' Set while code changes CheckBox1, so its CheckedChanged handler does not take the change as
    ''' a user request to select or clear every row.
    ''' </summary>
    Private _suppressSelectionEvents As Boolean
    ''' <summary>
    ''' True while a date picker's calendar is open; ValueChanged ignores changes in that state and
    ''' CloseUp applies the final value once.
    ''' </summary>
    Private _dateDropDownOpen As Boolean
    ''' <summary>
    ''' Signature of the filters used by the last successful or empty load; Load_bill compares
    ''' against it to skip reloads when the filters have not changed.
    ''' </summary>
    Private _lastFilterSignature As String = String.Empty

    ''' <summary>
    ''' Visuals and the debounce timer are set up before the Load event, so the timer handler is
    ''' attached before any filter event can start the timer.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ConfigureVisuals()
        ConfigureFilterRefresh()
    End Sub

#Region "Form setup"
    ''' <summary>
    ''' Applies colours, fonts and captions to designer controls; the captions set here replace any
    ''' designer text. The grid's NullValue of "-" makes DBNull cells, such as an empty ready time,
    ''' show a dash.
    ''' </summary>
    Private Sub ConfigureVisuals()
        Me.BackColor = PageBackColor
        mainLayout.BackColor = PageBackColor
        headerPanel.BackColor = HeaderBackColor

        StylePrimaryButton(btnRefreshFilters, "Apply filters", PrimaryColor)
        StyleSecondaryButton(btnClearFilters, "Clear")
        StylePrimaryButton(Button2, "Mark Ready", SuccessColor)
        StylePrimaryButton(Button1, "Mark Delivered", DeliveredColor)
        StyleSecondaryButton(btn_cust_name, "Find...")
        StyleSecondaryButton(CheckBox1, "Select all")
        StyleSecondaryButton(CheckBox2, "Print list")
        StyleSecondaryButton(CheckBox3, "Print summary")
        StyleSecondaryButton(Button3, "Close")

        DataGridView1.EnableHeadersVisualStyles = False
        DataGridView1.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(31, 47, 70)
        DataGridView1.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        DataGridView1.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)
        DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridView1.DefaultCellStyle.Font = New Font("Segoe UI", 9.0F)
        gridBoldFont = New Font("Segoe UI", 9.0F, FontStyle.Bold)
        DataGridView1.DefaultCellStyle.SelectionBackColor = Color.FromArgb(220, 236, 252)
        DataGridView1.DefaultCellStyle.SelectionForeColor = Color.FromArgb(23, 48, 73)
        DataGridView1.DefaultCellStyle.NullValue = "-"
        DataGridView1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 251, 254)
        DataGridView1.GridColor = Color.FromArgb(218, 227, 236)

        statusStrip.BackColor = Color.White
        lblStatus.ForeColor = Color.SeaGreen
        lblGridSummary.ForeColor = MutedTextColor
        lblSelectionSummary.ForeColor = Color.FromArgb(54, 79, 107)

        formToolTip.SetToolTip(DataGridView1, "Click the Select cell to include an order. Double-click a row to open collection details.")
        formToolTip.SetToolTip(btnRefreshFilters, "Apply the current filters.")
        formToolTip.SetToolTip(btnClearFilters, "Clear text filters and return to today's orders.")
        formToolTip.SetToolTip(Button2, "Change all selected orders to Ready.")
        formToolTip.SetToolTip(Button1, "Change all selected orders to Delivered.")
    End Sub

    ''' <summary>
    ''' The parameter is ButtonBase so check boxes as well as buttons can take this styling; a
    ''' Nothing control is skipped instead of raising an error.
    ''' </summary>
    Private Shared Sub StylePrimaryButton(button As ButtonBase, text As String, backColor As Color)
        If button Is Nothing Then Exit Sub

        button.Text = text
        button.FlatStyle = FlatStyle.Flat
        button.BackColor = backColor
        button.ForeColor = Color.White
        button.Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)
        button.FlatAppearance.BorderColor = backColor
        button.FlatAppearance.BorderSize = 1
        button.UseVisualStyleBackColor = False
    End Sub

    Private Shared Sub StyleSecondaryButton(button As ButtonBase, text As String)
        If button Is Nothing Then Exit Sub

        button.Text = text
        button.FlatStyle = FlatStyle.Flat
        button.BackColor = Color.White
        button.ForeColor = Color.FromArgb(37, 59, 83)
        button.Font = New Font("Segoe UI", 9.0F, FontStyle.Regular)
        button.FlatAppearance.BorderColor = BorderColor
        button.FlatAppearance.BorderSize = 1
        button.UseVisualStyleBackColor = False
    End Sub

    ''' <summary>
    ''' The Format handler on ComboBox1 is attached here rather than through Handles; it only
    ''' changes the text shown for each enum item.
    ''' </summary>
    Private Sub ConfigureFilterRefresh()
        filterRefreshTimer.Interval = 400
        AddHandler filterRefreshTimer.Tick, AddressOf FilterRefreshTimer_Tick
        AddHandler ComboBox1.Format, AddressOf ComboBox1_Format
    End Sub
#End Region

#Region "Page data and filters"
    ''' <summary>
    ''' Defaults are set with _suppressFilterEvents on and before Loaded is True, so setting
    ''' ComboBox1, the dates and rd_any starts no loads; the single forced Load_bill at the end is
    ''' the first query.
    ''' </summary>
    Private Sub frm_status_screen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _suppressFilterEvents = True
        Try
            ' Binding the enum values makes SelectedItem a Status value, which CurrentStatusFilter
            ' turns back into its name.
            ComboBox1.DataSource = System.Enum.GetValues(GetType(Status))
            ComboBox1.SelectedItem = Status.All
            dt_from.Value = Date.Today
            dt_to.Value = Date.Today
            rd_any.Checked = True

            ' The notification toolbar must exist before the first load, because
            ' CurrentNotificationChannelFilter reads its combo box and Load_bill refreshes its
            ' mode label.
            InitializeNotificationUi()
            Set_All_Checked()
        Finally
            _suppressFilterEvents = False
        End Try

        Loaded = True
        Load_bill(True)
    End Sub

    ''' <summary>
    ''' Releases the timer, tooltip and shared bold font created by this form; stopping the timer
    ''' first keeps a queued tick from loading into a closing form.
    ''' </summary>
    Private Sub frm_status_screen_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        filterRefreshTimer.Stop()
        filterRefreshTimer.Dispose()
        formToolTip.Dispose()
        If gridBoldFont IsNot Nothing Then
            gridBoldFont.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Escape closes the form; F5 forces a reload even when the filter signature has not changed.
    ''' </summary>
    Private Sub frm_status_screen_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e Is Nothing Then Exit Sub

        If e.KeyCode = Keys.Escape Then
            e.Handled = True
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            e.Handled = True
            ApplyFiltersNow(True)
        End If
    End Sub

    ''' <summary>
    ''' Central load path used by every filter and action. The steps run in order: defer if a load
    ''' is running, validate the date range, skip when the filters are unchanged (unless forced or
    ''' not yet Loaded), then query, bind and summarise. Example: pressing Enter twice in an
    ''' unchanged filter box loads once, because the second call builds the same signature; F5 and
    ''' Apply filters pass force and reload anyway.
    ''' </summary>
    Public Sub Load_bill(Optional force As Boolean = False)
        ' A call that arrives while a load is running is not dropped: it marks a pending reload,
        ' which the Finally block runs as a forced load after this one ends.
        If _isLoading Then
            _pendingReload = True
            Exit Sub
        End If

        ' Invalid dates stop the load before the signature is stored, so correcting the dates
        ' later counts as a change.
        If Not ValidateFilters() Then Exit Sub

        ' Example signature for today's orders with only mobile 555 typed:
        ' <from>|<to>|All|all||||555|All, meaning the two dates, status, paid filter, the four
        ' text boxes in order (book ref, bill no, customer id, mobile) and the channel.
        Dim signature As String = BuildFilterSignature()
        If Not force AndAlso Loaded AndAlso String.Equals(signature, _lastFilterSignature, StringComparison.Ordinal) Then
            Exit Sub
        End If

        ' The debounce timer is stopped so that a tick left over from earlier typing does not
        ' start a second load straight after this one.
        _isLoading = True
        _pendingReload = False
        filterRefreshTimer.Stop()
        SetBusyState(True)

        Try
            ' CheckBox1 is cleared under suppression so the change is not taken as a user's
            ' select-all action; frozen columns are reset before the grid is rebound to the new
            ' data.
            _suppressSelectionEvents = True
            CheckBox1.Checked = False
            ResetFrozenGridColumns()
            ' The upper date bound passed is midnight after the To date rather than the To date
            ' itself. The status filter is the enum name, the paid filter is paid, nonpaid or all,
            ' and the text filters are trimmed.
            dstData = notificationRepository.LoadStatusScreenData(
                dt_from.Value.Date, dt_to.Value.Date.AddDays(1), CurrentStatusFilter(), CurrentPaidFilter(),
                txt_book_ref.Text.Trim, txt_bill_no.Text.Trim, txt_cust_id.Text.Trim, txt_mobile.Text.Trim, CurrentNotificationChannelFilter())

            ' An empty result still records the signature, so the same filters are not queried
            ' again until a forced load.
            If dstData Is Nothing OrElse dstData.Tables.Count = 0 Then
                DataGridView1.DataSource = Nothing
                lblGridSummary.Text = "No order data was returned."
                _lastFilterSignature = signature
                UpdateSelectionSummary()
                SetStatus("No order data was returned.", False)
                Exit Sub
            End If

            DataGridView1.DataSource = dstData
            ' A table named bill is preferred and otherwise the first table is bound; GetBillTable
            ' uses the same rule, so selection and counts always match what the grid shows.
            If dstData.Tables.Contains("bill") Then
                DataGridView1.DataMember = "bill"
            Else
                DataGridView1.DataMember = dstData.Tables(0).TableName
            End If

            Update_Grid()
            ' The mode label is refreshed after each load so that it shows the settings stored at
            ' that time.
            RefreshNotificationModeIndicator()
            _lastFilterSignature = signature

            Dim rowCount As Integer = GetBillTableRowCount()
            lblGridSummary.Text = rowCount.ToString(CultureInfo.InvariantCulture) & " order(s) loaded."
            SetStatus("Loaded " & rowCount.ToString(CultureInfo.InvariantCulture) & " order(s).", False)
        Catch ex As Exception
            ' On failure the dataset is dropped, so selection, printing and notifications see no
            ' rows instead of stale ones. The signature is left as it was, so the same filters
            ' will be tried again on the next call.
            DataGridView1.DataSource = Nothing
            dstData = Nothing
            lblGridSummary.Text = "Unable to load orders."
            SetStatus("Load failed: " & FriendlyErrorText(ex), True)
            MessageBox.Show("Orders could not be loaded." & Environment.NewLine & Environment.NewLine & FriendlyErrorText(ex), "Order Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on the success, empty and failure paths alike: it clears the flags, re-enables
            ' controls and recomputes the selection so the buttons match the new data.
            _suppressSelectionEvents = False
            _isLoading = False
            SetBusyState(False)
            UpdateSelectionSummary()

            ' The pending reload is posted with BeginInvoke rather than called directly, so it
            ' runs after this call has fully unwound; it is skipped if the form is disposed or has
            ' no window handle.
            If _pendingReload AndAlso Not Me.IsDisposed AndAlso Me.IsHandleCreated Then
                _pendingReload = False
                BeginInvoke(CType(Sub() Load_bill(True), MethodInvoker))
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Disables the action controls and the grid while loading; notification buttons stay off while
    ''' a notification run is active. The final state of the status buttons is settled afterwards by
    ''' UpdateSelectionSummary, which also requires a selection.
    ''' </summary>
    Private Sub SetBusyState(isBusy As Boolean)
        Me.UseWaitCursor = isBusy
        btnRefreshFilters.Enabled = Not isBusy
        btnClearFilters.Enabled = Not isBusy
        Button1.Enabled = Not isBusy
        Button2.Enabled = Not isBusy
        CheckBox1.Enabled = Not isBusy
        CheckBox2.Enabled = Not isBusy
        CheckBox3.Enabled = Not isBusy
        DataGridView1.Enabled = Not isBusy
        SetNotificationButtonsEnabled(Not isBusy AndAlso Not notificationWorkerRunning)
        If isBusy Then SetStatus("Loading orders...", False)
    End Sub

    ''' <summary>
    ''' The only rule checked is From on or before To; the error icon goes on the To picker and the
    ''' status line turns red.
    ''' </summary>
    Private Function ValidateFilters() As Boolean
        filterErrorProvider.Clear()

        If dt_from.Value.Date > dt_to.Value.Date Then
            filterErrorProvider.SetError(dt_to, "The To date must be on or after the From date.")
            SetStatus("Check the date range: To date cannot be before From date.", True)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Dates use invariant yyyyMMdd, so the time of day and the PC's culture in the pickers do not
    ''' change the signature.
    ''' </summary>
    Private Function BuildFilterSignature() As String
        Return String.Join("|",
            dt_from.Value.Date.ToString("yyyyMMdd", CultureInfo.InvariantCulture),
            dt_to.Value.Date.ToString("yyyyMMdd", CultureInfo.InvariantCulture),
            CurrentStatusFilter(),
            CurrentPaidFilter(),
            txt_book_ref.Text.Trim(),
            txt_bill_no.Text.Trim(),
            txt_cust_id.Text.Trim(),
            txt_mobile.Text.Trim(),
            CurrentNotificationChannelFilter())
    End Function

    ''' <summary>
    ''' Stopping and then starting the timer pushes the load back by another 400 ms on each
    ''' keystroke. Changes are ignored before load, while suppressed, and during a load.
    ''' </summary>
    Private Sub ScheduleFilterRefresh()
        If Not Loaded OrElse _suppressFilterEvents OrElse _isLoading Then Exit Sub

        filterRefreshTimer.Stop()
        filterRefreshTimer.Start()
        SetStatus("Filter changed. Waiting for input to finish...", False)
    End Sub

    ''' <summary>
    ''' Immediate path for Enter, combo commits, radio changes, date close-up and the buttons; it
    ''' cancels any pending debounce so the same change does not load twice. Without force,
    ''' Load_bill still skips an unchanged signature.
    ''' </summary>
    Private Sub ApplyFiltersNow(Optional force As Boolean = False)
        If Not Loaded OrElse _suppressFilterEvents Then Exit Sub

        filterRefreshTimer.Stop()
        Load_bill(force)
    End Sub

    ''' <summary>
    ''' Stopping first makes the timer fire only once; only the next filter change restarts it.
    ''' </summary>
    Private Sub FilterRefreshTimer_Tick(sender As Object, e As EventArgs)
        filterRefreshTimer.Stop()
        ApplyFiltersNow()
    End Sub

    Private Sub FilterText_TextChanged(sender As Object, e As EventArgs) Handles txt_bill_no.TextChanged, txt_book_ref.TextChanged, txt_cust_id.TextChanged, txt_mobile.TextChanged
        ScheduleFilterRefresh()
    End Sub

    ''' <summary>
    ''' Enter applies the filters at once; SuppressKeyPress keeps the key from reaching the text
    ''' box.
    ''' </summary>
    Private Sub FilterText_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_bill_no.KeyDown, txt_book_ref.KeyDown, txt_cust_id.KeyDown, txt_mobile.KeyDown
        If e Is Nothing OrElse e.KeyCode <> Keys.Enter Then Exit Sub

        e.Handled = True
        e.SuppressKeyPress = True
        ApplyFiltersNow()
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only for user choices, so setting SelectedItem in code (on
    ''' load or Clear) does not start a load here.
    ''' </summary>
    Private Sub ComboBox1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox1.SelectionChangeCommitted
        ApplyFiltersNow()
    End Sub

    ''' <summary>
    ''' Only the displayed text changes: New_Order shows as New Order, while SelectedItem stays the
    ''' enum value used for filtering and in the signature.
    ''' </summary>
    Private Sub ComboBox1_Format(sender As Object, e As ListControlConvertEventArgs)
        If e Is Nothing OrElse e.ListItem Is Nothing Then Exit Sub

        e.Value = Convert.ToString(e.ListItem, CultureInfo.InvariantCulture).Replace("_", " ")
    End Sub

    Private Sub FilterDate_DropDown(sender As Object, e As EventArgs) Handles dt_from.DropDown, dt_to.DropDown
        _dateDropDownOpen = True
    End Sub

    ''' <summary>
    ''' Applies the value picked in the calendar once, instead of on every ValueChanged while the
    ''' user browses months.
    ''' </summary>
    Private Sub FilterDate_CloseUp(sender As Object, e As EventArgs) Handles dt_from.CloseUp, dt_to.CloseUp
        _dateDropDownOpen = False
        ApplyFiltersNow()
    End Sub

    ''' <summary>
    ''' Typing a date into the picker schedules a debounced load; changes made while the calendar is
    ''' open wait for CloseUp.
    ''' </summary>
    Private Sub FilterDate_ValueChanged(sender As Object, e As EventArgs) Handles dt_from.ValueChanged, dt_to.ValueChanged
        If _dateDropDownOpen Then Exit Sub
        ScheduleFilterRefresh()
    End Sub

    ''' <summary>
    ''' Leaving a picker applies at once unless its calendar is still open; an unchanged signature
    ''' makes this call do nothing.
    ''' </summary>
    Private Sub FilterDate_Leave(sender As Object, e As EventArgs) Handles dt_from.Leave, dt_to.Leave
        If Not _dateDropDownOpen Then ApplyFiltersNow()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both for the radio being unchecked and for the one being checked;
    ''' acting only on the checked one gives a single load per change.
    ''' </summary>
    Private Sub PaymentFilter_CheckedChanged(sender As Object, e As EventArgs) Handles rd_non_paid.CheckedChanged, rd_paid.CheckedChanged, rd_any.CheckedChanged
        Dim selectedRadio As RadioButton = TryCast(sender, RadioButton)
        If selectedRadio Is Nothing OrElse Not selectedRadio.Checked Then Exit Sub

        ApplyFiltersNow()
    End Sub

    ''' <summary>
    ''' Attached to the channel combo's SelectionChangeCommitted in InitializeNotificationUi.
    ''' </summary>
    Private Sub NotificationChannelFilterChanged(sender As Object, e As EventArgs)
        ApplyFiltersNow()
    End Sub

    Private Sub btnRefreshFilters_Click(sender As Object, e As EventArgs) Handles btnRefreshFilters.Click
        ApplyFiltersNow(True)
    End Sub

    ''' <summary>
    ''' Every control is reset under suppression so its change event does not start its own load;
    ''' then the stored signature is cleared and one forced load runs.
    ''' </summary>
    Private Sub btnClearFilters_Click(sender As Object, e As EventArgs) Handles btnClearFilters.Click
        _suppressFilterEvents = True
        Try
            txt_bill_no.Clear()
            txt_book_ref.Clear()
            txt_cust_id.Clear()
            txt_mobile.Clear()
            btn_cust_name.Text = "Find..."
            dt_from.Value = Date.Today
            dt_to.Value = Date.Today
            ComboBox1.SelectedItem = Status.All
            rd_any.Checked = True

            ' Index 0 is the All entry added by InitializeNotificationUi.
            If cmbNotificationChannelFilter IsNot Nothing AndAlso cmbNotificationChannelFilter.Items.Count > 0 Then
                cmbNotificationChannelFilter.SelectedIndex = 0
            End If

            filterErrorProvider.Clear()
        Finally
            _suppressFilterEvents = False
        End Try

        _lastFilterSignature = String.Empty
        ApplyFiltersNow(True)
    End Sub

    ''' <summary>
    ''' Falls back to All when nothing is selected; otherwise returns the enum name, such as
    ''' New_Order.
    ''' </summary>
    Private Function CurrentStatusFilter() As String
        Return If(ComboBox1.SelectedItem Is Nothing, "All", Convert.ToString(ComboBox1.SelectedItem, CultureInfo.InvariantCulture))
    End Function

    ''' <summary>
    ''' Maps the three radio buttons to the strings passed to the repository; with none checked the
    ''' result is all.
    ''' </summary>
    Private Function CurrentPaidFilter() As String
        If rd_paid.Checked Then Return "paid"
        If rd_non_paid.Checked Then Return "nonpaid"
        Return "all"
    End Function

    ''' <summary>
    ''' Returns All until the toolbar exists or when nothing is selected; otherwise WhatsApp, SMS or
    ''' Email, as added to the combo.
    ''' </summary>
    Private Function CurrentNotificationChannelFilter() As String
        Return If(cmbNotificationChannelFilter Is Nothing OrElse cmbNotificationChannelFilter.SelectedItem Is Nothing,
            "All", Convert.ToString(cmbNotificationChannelFilter.SelectedItem, CultureInfo.InvariantCulture))
    End Function
#End Region

#Region "Grid display and selection"
    ''' <summary>
    ''' Called after each bind. Every helper first checks that the column exists, so a result set
    ''' that lacks some columns still formats the rest. Widths are set before the fill column and
    ''' the frozen columns, and formats come last; it ends by refreshing the selection summary.
    ''' </summary>
    Public Sub Update_Grid()
        If DataGridView1.Columns.Count = 0 Then Exit Sub

        ResetFrozenGridColumns()
        ' Hidden columns remain in the table: code feeds the collection screen, and
        ' notification_order_status_code feeds StatusCodeForRow.
        HideGridColumn("code")
        HideGridColumn("init_sms")
        HideGridColumn("ready_sms")
        HideGridColumn("deliverd_sms")
        HideGridColumn("branch_code")
        HideGridColumn("notification_order_status_code")

        SetGridHeader("sn", "#")
        SetGridHeader("Choose", "Select")
        SetGridHeader("bill_no", "Bill No.")
        SetGridHeader("book_ref", "Book Ref.")
        SetGridHeader("stampdatetime", "Bill Time")
        SetGridHeader("NAME", "Customer Name")
        SetGridHeader("mobile", "Customer Mobile")
        SetGridHeader("status", "Order Status")
        SetGridHeader("BillNetAmt", "Net Amount")
        SetGridHeader("Balance", "Balance")
        SetGridHeader("ready_date", "Ready Time")
        SetGridHeader("deliverd_date", "Delivered Time")
        SetGridHeader("channel_code", "Channel")
        SetGridHeader("send_mode", "Send Mode")
        SetGridHeader("notification_status", "Message Status")
        SetGridHeader("latest_attempt_date", "Last Message")

        SetGridWidth("sn", 42)
        SetGridWidth("Choose", 52)
        SetGridWidth("bill_no", 96)
        SetGridWidth("book_ref", 92)
        SetGridWidth("stampdatetime", 132)
        SetGridWidth("mobile", 118)
        SetGridWidth("status", 104)
        SetGridWidth("BillNetAmt", 94)
        SetGridWidth("Balance", 88)
        SetGridWidth("ready_date", 130)
        SetGridWidth("deliverd_date", 130)
        SetGridWidth("channel_code", 104)
        SetGridWidth("send_mode", 92)
        SetGridWidth("notification_status", 116)
        SetGridWidth("latest_attempt_date", 132)

        ' NAME is the one fill column, so it takes the remaining width and never drops below 180
        ' pixels.
        SetGridFillColumn("NAME", 180)
        ConfigureFrozenGridColumns()

        ConfigureNumericGridColumn("BillNetAmt")
        ConfigureNumericGridColumn("Balance")
        ConfigureDateGridColumn("stampdatetime")
        ConfigureDateGridColumn("ready_date")
        ConfigureDateGridColumn("deliverd_date")
        ConfigureDateGridColumn("latest_attempt_date")
        UpdateSelectionSummary()
    End Sub

    ''' <summary>
    ''' Unfreezes every column so freeze state from an earlier layout does not carry over before the
    ''' columns are reordered.
    ''' </summary>
    Private Sub ResetFrozenGridColumns()
        If DataGridView1 Is Nothing OrElse DataGridView1.Columns.Count = 0 Then Exit Sub

        For Each column As DataGridViewColumn In DataGridView1.Columns
            column.Frozen = False
        Next
    End Sub

    ''' <summary>
    ''' Moves Choose and then sn to the first display positions, skipping missing or hidden ones,
    ''' and freezes them in a second pass. Freezing comes after the reorder because a frozen
    ''' DataGridView column also freezes every column displayed to its left, so freezing first could
    ''' pin extra columns. Example: with both present, Choose gets DisplayIndex 0 and sn gets 1; if
    ''' sn is absent, Choose alone is placed first and frozen.
    ''' </summary>
    Private Sub ConfigureFrozenGridColumns()
        Dim orderedColumnNames As String() = {"Choose", "sn"}
        Dim frozenPosition As Integer = 0

        For Each columnName As String In orderedColumnNames
            If Not DataGridView1.Columns.Contains(columnName) Then Continue For

            Dim column As DataGridViewColumn = DataGridView1.Columns(columnName)
            If Not column.Visible Then Continue For
            column.DisplayIndex = frozenPosition
            frozenPosition += 1
        Next

        For Each columnName As String In orderedColumnNames
            If Not DataGridView1.Columns.Contains(columnName) Then Continue For

            Dim column As DataGridViewColumn = DataGridView1.Columns(columnName)
            If Not column.Visible Then Continue For
            column.Frozen = True
        Next

        ' The Select column is made unsortable so clicking its header does not sort the rows, and
        ' it is centred like sn.
        If DataGridView1.Columns.Contains("Choose") Then
            DataGridView1.Columns("Choose").SortMode = DataGridViewColumnSortMode.NotSortable
            DataGridView1.Columns("Choose").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End If

        If DataGridView1.Columns.Contains("sn") Then
            DataGridView1.Columns("sn").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End If
    End Sub

    Private Sub HideGridColumn(columnName As String)
        If DataGridView1.Columns.Contains(columnName) Then
            DataGridView1.Columns(columnName).Visible = False
        End If
    End Sub

    Private Sub SetGridHeader(columnName As String, headerText As String)
        If DataGridView1.Columns.Contains(columnName) Then
            DataGridView1.Columns(columnName).HeaderText = headerText
        End If
    End Sub

    ''' <summary>
    ''' Turns off auto-size so the fixed width holds. The minimum is the width capped at 80 and
    ''' never below 35: width 132 gives minimum 80, width 42 gives minimum 42, and any width under
    ''' 35 becomes 35.
    ''' </summary>
    Private Sub SetGridWidth(columnName As String, width As Integer)
        If Not DataGridView1.Columns.Contains(columnName) Then Exit Sub

        Dim column As DataGridViewColumn = DataGridView1.Columns(columnName)
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        column.MinimumWidth = Math.Max(35, Math.Min(width, 80))
        column.Width = Math.Max(35, width)
    End Sub

    ''' <summary>
    ''' The minimum width is at least 80 even when a smaller value is passed.
    ''' </summary>
    Private Sub SetGridFillColumn(columnName As String, minimumWidth As Integer)
        If Not DataGridView1.Columns.Contains(columnName) Then Exit Sub

        Dim column As DataGridViewColumn = DataGridView1.Columns(columnName)
        column.MinimumWidth = Math.Max(80, minimumWidth)
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    ''' <summary>
    ''' The number format follows ResolveCurrencyDecimals, so with 3 decimals a value of 12.5 shows
    ''' as 12.500.
    ''' </summary>
    Private Sub ConfigureNumericGridColumn(columnName As String)
        If Not DataGridView1.Columns.Contains(columnName) Then Exit Sub

        Dim column As DataGridViewColumn = DataGridView1.Columns(columnName)
        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        column.DefaultCellStyle.Format = "N" & ResolveCurrencyDecimals().ToString(CultureInfo.InvariantCulture)
    End Sub

    ''' <summary>
    ''' Fixed display format; it takes effect when the bound column holds DateTime values.
    ''' </summary>
    Private Sub ConfigureDateGridColumn(columnName As String)
        If Not DataGridView1.Columns.Contains(columnName) Then Exit Sub
        DataGridView1.Columns(columnName).DefaultCellStyle.Format = "dd MMM yyyy HH:mm"
    End Sub

    ''' <summary>
    ''' Colours only the status and Balance cells. Status text is trimmed, lowercased and has
    ''' underscores turned into spaces, so NEW_ORDER, New_Order and new order all match one case;
    ''' statuses that match no case keep the default colours but are still bold.
    ''' </summary>
    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        If e Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

        Dim columnName As String = DataGridView1.Columns(e.ColumnIndex).Name

        If String.Equals(columnName, "status", StringComparison.OrdinalIgnoreCase) Then
            Dim statusText As String = Convert.ToString(e.Value, CultureInfo.InvariantCulture).Trim()
            Dim normalized As String = statusText.ToLowerInvariant().Replace("_", " ")

            Select Case normalized
                Case "ready"
                    e.CellStyle.BackColor = Color.FromArgb(227, 248, 237)
                    e.CellStyle.ForeColor = Color.FromArgb(18, 110, 70)
                ' Both spellings match, in line with the deliverd_ column names used in the grid.
                Case "delivered", "deliverd"
                    e.CellStyle.BackColor = Color.FromArgb(226, 245, 247)
                    e.CellStyle.ForeColor = Color.FromArgb(12, 105, 112)
                Case "new order", "new"
                    e.CellStyle.BackColor = Color.FromArgb(232, 242, 255)
                    e.CellStyle.ForeColor = Color.FromArgb(35, 91, 156)
                Case "cancelled", "canceled"
                    e.CellStyle.BackColor = Color.FromArgb(255, 231, 231)
                    e.CellStyle.ForeColor = Color.FromArgb(145, 39, 46)
            End Select

            e.CellStyle.Font = gridBoldFont
        ElseIf String.Equals(columnName, "Balance", StringComparison.OrdinalIgnoreCase) Then
            Dim balance As Decimal
            If TryConvertDecimal(e.Value, balance) AndAlso balance > 0D Then
                e.CellStyle.BackColor = Color.FromArgb(255, 246, 218)
                e.CellStyle.ForeColor = Color.FromArgb(126, 80, 12)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles the selection by writing to the underlying DataRow instead of relying on in-cell
    ''' check editing, so SelectedNotificationRows sees the change at once. Clicks are ignored
    ''' during a load, on headers and outside the Choose column.
    ''' </summary>
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If _isLoading OrElse e Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        If Not DataGridView1.Columns.Contains("Choose") OrElse e.ColumnIndex <> DataGridView1.Columns("Choose").Index Then Exit Sub

        Dim rowView As DataRowView = TryCast(DataGridView1.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If rowView Is Nothing OrElse Not rowView.Row.Table.Columns.Contains("Choose") Then Exit Sub

        ' Any stored form of the flag (Boolean, true/false text or a number) is read, then flipped
        ' and stored back as a Boolean.
        Dim currentValue As Boolean = ReadBooleanValue(rowView.Row("Choose"))
        rowView.Row("Choose") = Not currentValue
        DataGridView1.InvalidateRow(e.RowIndex)
        UpdateSelectionSummary()
    End Sub

    ''' <summary>
    ''' Opens the collection screen for the customer code of the double-clicked row. It needs an
    ''' open shift and the hidden code column; after the modal dialog closes, a forced reload picks
    ''' up any changes made there.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e Is Nothing OrElse e.RowIndex < 0 Then Exit Sub

        If String.IsNullOrWhiteSpace(shift_date) Then
            MessageBox.Show("The collection screen requires an open shift. Open a shift first, then try again.", "Collection Screen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If Not DataGridView1.Columns.Contains("code") Then Exit Sub

        Try
            Using frm As New Frm_Cr_customer
                frm.cashscreen_handle = Me.Handle
                frm.printername = printername
                frm.shift_date = shift_date
                frm.shift_id = shift_id
                frm.Day_End_Mode = Day_End_Mode
                ' The row's hidden code value is passed to the dialog through its TXTID box.
                frm.TXTID.Text = Convert.ToString(DataGridView1("code", e.RowIndex).Value, CultureInfo.InvariantCulture)
                frm.ShowDialog(Me)
            End Using

            Load_bill(True)
        Catch ex As Exception
            MessageBox.Show("The collection screen could not be opened." & Environment.NewLine & Environment.NewLine & FriendlyErrorText(ex), "Collection Screen", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the selection count and button states from the data rows. Everything counts as
    ''' selected only when there is at least one row and every row is chosen, so an empty grid shows
    ''' Select all. CheckBox1 is set under suppression so this sync does not run the select-all
    ''' handler, which would rewrite every row.
    ''' </summary>
    Private Sub UpdateSelectionSummary()
        Dim totalRows As Integer = GetBillTableRowCount()
        Dim selectedCount As Integer = SelectedNotificationRows().Length

        lblSelectionSummary.Text = selectedCount.ToString(CultureInfo.InvariantCulture) & " selected"

        Dim allSelected As Boolean = totalRows > 0 AndAlso selectedCount = totalRows
        _suppressSelectionEvents = True
        Try
            CheckBox1.Checked = allSelected
        Finally
            _suppressSelectionEvents = False
        End Try
        Set_All_Checked()

        ' The status buttons need a selection and no load in progress.
        Button1.Enabled = Not _isLoading AndAlso selectedCount > 0
        Button2.Enabled = Not _isLoading AndAlso selectedCount > 0
        SetNotificationButtonsEnabled(Not _isLoading AndAlso Not notificationWorkerRunning AndAlso selectedCount > 0)
    End Sub

    Private Function GetBillTableRowCount() As Integer
        Dim table As DataTable = GetBillTable()
        Return If(table Is Nothing, 0, table.Rows.Count)
    End Function

    ''' <summary>
    ''' Same table choice as the binding in Load_bill; returns Nothing when no data is loaded.
    ''' </summary>
    Private Function GetBillTable() As DataTable
        If dstData Is Nothing OrElse dstData.Tables.Count = 0 Then Return Nothing
        Return If(dstData.Tables.Contains("bill"), dstData.Tables("bill"), dstData.Tables(0))
    End Function

    ''' <summary>
    ''' Restyles CheckBox1 to show whether clicking it will select or clear.
    ''' </summary>
    Public Sub Set_All_Checked()
        If CheckBox1.Checked Then
            CheckBox1.BackColor = SuccessColor
            CheckBox1.ForeColor = Color.White
            CheckBox1.FlatAppearance.BorderColor = SuccessColor
            CheckBox1.Text = "Clear selection"
        Else
            CheckBox1.BackColor = Color.White
            CheckBox1.ForeColor = Color.FromArgb(37, 59, 83)
            CheckBox1.FlatAppearance.BorderColor = BorderColor
            CheckBox1.Text = "Select all"
        End If
    End Sub

    ''' <summary>
    ''' A user toggle of CheckBox1 sets Choose on every bill row to the new state. With no table or
    ''' no Choose column, only its look is updated.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If _suppressSelectionEvents OrElse _isLoading Then Exit Sub

        Dim table As DataTable = GetBillTable()
        If table Is Nothing OrElse Not table.Columns.Contains("Choose") Then
            Set_All_Checked()
            Exit Sub
        End If

        For Each row As DataRow In table.Rows
            row("Choose") = CheckBox1.Checked
        Next

        DataGridView1.Invalidate()
        UpdateSelectionSummary()
    End Sub

    ''' <summary>
    ''' Customer picker: on OK with a customer chosen, it puts the customer code into the filter and
    ''' shows up to 12 characters of the name on the button. Example: a 15-character name shows as
    ''' its first 12 characters plus "...", and a blank name brings back Find.... Cancel exits
    ''' without applying filters; otherwise the filters are applied after the dialog is disposed.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles btn_cust_name.Click
        Try
            Using UI As New Cus_List_Help
                Dim result As DialogResult = UI.ShowDialog(Me)
                If result <> DialogResult.OK OrElse UI.Selected_Customer Is Nothing Then Exit Sub

                txt_cust_id.Text = Convert.ToString(UI.Selected_Customer.Cells("code").Value, CultureInfo.InvariantCulture)
                Dim customerName As String = Convert.ToString(UI.Selected_Customer.Cells("name").Value, CultureInfo.InvariantCulture).Trim()
                btn_cust_name.Text = If(customerName.Length > 12, customerName.Substring(0, 12) & "...", If(customerName = "", "Find...", customerName))
            End Using

            ApplyFiltersNow()
        Catch ex As Exception
            MessageBox.Show("The customer could not be selected." & Environment.NewLine & Environment.NewLine & FriendlyErrorText(ex), "Customer", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the chosen rows and the target status to the progress form; with no selection it does
    ''' nothing. Errors from starting it are shown to the user, not rethrown.
    ''' </summary>
    Public Sub Update_Status(st As Status)
        Try
            Dim selectedRows As DataRow() = SelectedNotificationRows()
            If selectedRows.Length = 0 Then Exit Sub

            Dim progress As New frmstatusprogress
            progress.Start(selectedRows, st, Nothing)
        Catch ex As Exception
            MessageBox.Show("The selected order status could not be updated." & Environment.NewLine & Environment.NewLine & FriendlyErrorText(ex), "Update Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation with No as the default button, then updates and force-reloads so the
    ''' grid shows the new statuses.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim selectedRows As DataRow() = SelectedNotificationRows()
        If selectedRows.Length = 0 Then
            ShowNoSelectionMessage("mark as Ready")
            Exit Sub
        End If

        Dim message As String = "Mark " & selectedRows.Length.ToString(CultureInfo.InvariantCulture) & " selected order(s) as Ready?"
        If MessageBox.Show(message, "Confirm Status Change", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub

        Update_Status(Status.Ready)
        Load_bill(True)
    End Sub

    ''' <summary>
    ''' Delivered adds a balance check: if any selected row has a positive balance and the
    ''' blockdelivernonpaidbill system parameter reads Yes (in any case), delivery stops. If reading
    ''' the parameter fails, only a status warning is shown and the user can still confirm.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim selectedRows As DataRow() = SelectedNotificationRows()
        If selectedRows.Length = 0 Then
            ShowNoSelectionMessage("mark as Delivered")
            Exit Sub
        End If

        If AnyRowHasPositiveBalance(selectedRows) Then
            Try
                If String.Equals(Convert.ToString(get_system_parameter_value("blockdelivernonpaidbill"), CultureInfo.InvariantCulture), "Yes", StringComparison.OrdinalIgnoreCase) Then
                    MessageBox.Show("One or more selected orders still have an outstanding balance. Delivery is blocked by the system settings.", "Outstanding Balance", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
            Catch ex As Exception
                SetStatus("Payment validation warning: " & FriendlyErrorText(ex), True)
            End Try
        End If

        Dim confirmation As String = "Mark " & selectedRows.Length.ToString(CultureInfo.InvariantCulture) & " selected order(s) as Delivered?"
        If MessageBox.Show(confirmation, "Confirm Status Change", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub

        Update_Status(Status.Delivered)
        Load_bill(True)
    End Sub

    ''' <summary>
    ''' Returns True on the first row whose balance reads as a decimal above zero; rows without a
    ''' readable balance count as settled.
    ''' </summary>
    Private Shared Function AnyRowHasPositiveBalance(rows As IEnumerable(Of DataRow)) As Boolean
        If rows Is Nothing Then Return False

        For Each row As DataRow In rows
            Dim balance As Decimal
            If TryReadRowDecimal(row, balance, "balance", "Balance") AndAlso balance > 0D Then
                Return True
            End If
        Next

        Return False
    End Function

    Private Sub ShowNoSelectionMessage(actionName As String)
        MessageBox.Show("Select at least one order to " & actionName & ".", "No Orders Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Close()
    End Sub
#End Region

#Region "Printing actions"
    ''' <summary>
    ''' Prints all loaded rows of the bill table, ticked or not, without a new query; the second
    ''' table, when loaded, supplies company details. The report dates come from the pickers' text,
    ''' formatted with the global date format.
    ''' </summary>
    Private Sub CheckBox2_Click(sender As Object, e As EventArgs) Handles CheckBox2.Click
        Dim billTable As DataTable = GetBillTable()
        If billTable Is Nothing OrElse billTable.Rows.Count = 0 Then
            MessageBox.Show("There are no orders to print.", "Print Orders", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Try
            Dim rptDoc As New rpt_order_status
            rptDoc.Database.Tables("status_screen_temp").SetDataSource(billTable)

            If dstData.Tables.Count > 1 Then rptDoc.Database.Tables("COMPANY_MASTER").SetDataSource(dstData.Tables(1))
            rptDoc.SetParameterValue("fromdate", Format(CDate(dt_from.Text), GlobalDatedFromat))
            rptDoc.SetParameterValue("todate", Format(CDate(dt_to.Text), GlobalDatedFromat))
            rptDoc.SetParameterValue("curr", Default_Currency_Decimal)

            Dim frm As New frmReports_Viewer With {.Thermall = True}
            frm.CrystalReportViewer1.ReportSource = rptDoc
            frm.Show()
        Catch ex As Exception
            MessageBox.Show("The order list could not be printed." & Environment.NewLine & Environment.NewLine & FriendlyErrorText(ex), "Print Orders", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the system default printer to the POS master's printer_name (an empty string when it is
    ''' null) before the summary report is shown.
    ''' </summary>
    Private Sub CheckBox3_Click(sender As Object, e As EventArgs) Handles CheckBox3.Click
        Try
            Dim printer As Object = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0)("printer_name"), "")
            SetDefaulPrinter(CStr(printer))

            Dim report As New html_laundry_statement(Nothing)
            report.View_Report()
        Catch ex As Exception
            MessageBox.Show("The order summary could not be printed." & Environment.NewLine & Environment.NewLine & FriendlyErrorText(ex), "Print Summary", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "Notification controls"
    ''' <summary>
    ''' Builds the notification toolbar once and places it in notificationToolbarHost, replacing
    ''' whatever the host held. Its controls are created in code, so they exist only after the Load
    ''' handler calls this.
    ''' </summary>
    Private Sub InitializeNotificationUi()
        If notificationUiReady Then Exit Sub

        Dim pnl As New FlowLayoutPanel With {
            .Dock = DockStyle.Fill,
            .AutoScroll = True,
            .WrapContents = False,
            .Padding = New Padding(8, 8, 8, 5),
            .BackColor = Color.White
        }

        Dim lblChannel As New Label With {
            .Text = "Channel",
            .AutoSize = True,
            .Font = New Font("Segoe UI", 9.0F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(37, 59, 83),
            .Margin = New Padding(2, 8, 5, 3)
        }

        cmbNotificationChannelFilter = New ComboBox With {
            .DropDownStyle = ComboBoxStyle.DropDownList,
            .Width = 145,
            .Font = New Font("Segoe UI", 9.0F),
            .Margin = New Padding(0, 4, 10, 4)
        }
        ' Items are plain strings; All comes first so index 0 means no channel filter, and the
        ' other entries are the channel enum names sent to the repository.
        cmbNotificationChannelFilter.Items.AddRange(New Object() {"All", MessageChannel.WhatsApp.ToString(), MessageChannel.SMS.ToString(), MessageChannel.Email.ToString()})
        cmbNotificationChannelFilter.SelectedIndex = 0
        ' SelectionChangeCommitted is used so that setting SelectedIndex in code, here and in
        ' Clear, does not start a load.
        AddHandler cmbNotificationChannelFilter.SelectionChangeCommitted, AddressOf NotificationChannelFilterChanged

        lblNotificationMode = New Label With {
            .AutoEllipsis = True,
            .Width = 245,
            .Height = 28,
            .TextAlign = ContentAlignment.MiddleLeft,
            .Margin = New Padding(0, 5, 10, 3),
            .ForeColor = MutedTextColor
        }

        btnSendNotification = CreateToolbarButton("Send selected", 112, PrimaryColor, Color.White)
        btnOpenWhatsApp = CreateToolbarButton("Open WhatsApp", 122, SuccessColor, Color.White)
        btnRetryNotification = CreateToolbarButton("Retry selected", 112, Color.FromArgb(197, 121, 20), Color.White)
        btnNotificationSettings = CreateToolbarButton("Settings", 88, Color.White, Color.FromArgb(37, 59, 83))

        AddHandler btnSendNotification.Click, AddressOf btnSendNotification_Click
        AddHandler btnOpenWhatsApp.Click, AddressOf btnOpenWhatsApp_Click
        AddHandler btnRetryNotification.Click, AddressOf btnRetryNotification_Click
        AddHandler btnNotificationSettings.Click, AddressOf btnNotificationSettings_Click

        pnl.Controls.Add(lblChannel)
        pnl.Controls.Add(cmbNotificationChannelFilter)
        pnl.Controls.Add(lblNotificationMode)
        pnl.Controls.Add(btnSendNotification)
        pnl.Controls.Add(btnOpenWhatsApp)
        pnl.Controls.Add(btnRetryNotification)
        pnl.Controls.Add(btnNotificationSettings)

        notificationToolbarHost.Controls.Clear()
        notificationToolbarHost.Controls.Add(pnl)
        notificationUiReady = True
        RefreshNotificationModeIndicator()
    End Sub

    ''' <summary>
    ''' White buttons get the shared border colour so they stay outlined; coloured buttons use their
    ''' fill colour as the border.
    ''' </summary>
    Private Shared Function CreateToolbarButton(text As String, width As Integer, backColor As Color, foreColor As Color) As Button
        Dim button As New Button() With {
            .Text = text,
            .Width = width,
            .Height = 30,
            .FlatStyle = FlatStyle.Flat,
            .BackColor = backColor,
            .ForeColor = foreColor,
            .Font = New Font("Segoe UI", 8.75F, FontStyle.Bold),
            .Margin = New Padding(3, 2, 5, 3),
            .UseVisualStyleBackColor = False
        }

        button.FlatAppearance.BorderColor = If(backColor = Color.White, BorderColor, backColor)
        button.FlatAppearance.BorderSize = 1
        Return button
    End Function

    ''' <summary>
    ''' Shows the channel and effective send mode from the stored settings; if loading them throws,
    ''' a fixed WhatsApp Web / Manual text is shown instead.
    ''' </summary>
    Private Sub RefreshNotificationModeIndicator()
        If lblNotificationMode Is Nothing Then Exit Sub

        Try
            Dim settings As PosOrderNotificationSettings = notificationRepository.LoadSettings()
            lblNotificationMode.Text = "Channel: " & settings.Channel.ToString() & "  |  Mode: " & settings.EffectiveSendMode.ToString()
        Catch
            lblNotificationMode.Text = "Channel: WhatsApp Web  |  Mode: Manual"
        End Try
    End Sub

    ''' <summary>
    ''' Reloads only when the settings dialog returns OK, since saved settings can change the
    ''' channel and mode shown.
    ''' </summary>
    Private Sub btnNotificationSettings_Click(sender As Object, e As EventArgs)
        Using settingsForm As New frm_pos_notification_settings()
            If settingsForm.ShowDialog(Me) = DialogResult.OK Then
                RefreshNotificationModeIndicator()
                Load_bill(True)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Always returns an array, empty when there is no table or no Choose column. DataTable.Select
    ''' is tried first; if the expression fails for the column's data type, the rows are read one by
    ''' one with ReadBooleanValue.
    ''' </summary>
    Private Function SelectedNotificationRows() As DataRow()
        Dim table As DataTable = GetBillTable()
        If table Is Nothing OrElse Not table.Columns.Contains("Choose") Then Return New DataRow() {}

        Try
            Return table.Select("Choose = True")
        Catch
            Dim rows As New List(Of DataRow)()
            For Each row As DataRow In table.Rows
                If ReadBooleanValue(row("Choose")) Then rows.Add(row)
            Next

            Return rows.ToArray()
        End Try
    End Function

    ''' <summary>
    ''' Distinct customer codes in first-seen order, compared without regard to case: codes C1, c1,
    ''' C2 give C1 and C2. Rows with no code are skipped.
    ''' </summary>
    Private Shared Function CustomerCodesFromRows(rows As IEnumerable(Of DataRow)) As IEnumerable(Of String)
        Dim codes As New List(Of String)()
        Dim seen As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)

        If rows Is Nothing Then Return codes

        For Each row As DataRow In rows
            Dim code As String = ReadRowText(row, "code", "CustomerCode", "customer_code", "cust_code")
            If code.Length = 0 OrElse seen.ContainsKey(code) Then Continue For
            seen.Add(code, True)
            codes.Add(code)
        Next

        Return codes
    End Function

    ''' <summary>
    ''' Same de-duplication for notification orders, so balances are requested once per customer
    ''' rather than once per order.
    ''' </summary>
    Private Shared Function CustomerCodesFromOrders(orders As IEnumerable(Of PosOrderNotificationOrder)) As IEnumerable(Of String)
        Dim codes As New List(Of String)()
        Dim seen As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)

        If orders Is Nothing Then Return codes

        For Each order As PosOrderNotificationOrder In orders
            If order Is Nothing Then Continue For

            Dim code As String = If(order.CustomerCode, String.Empty).Trim()
            If code.Length = 0 OrElse seen.ContainsKey(code) Then Continue For
            seen.Add(code, True)
            codes.Add(code)
        Next

        Return codes
    End Function

    ''' <summary>
    ''' Codes are trimmed before the lookup; a blank code or a missing dictionary returns False with
    ''' the balance at 0.
    ''' </summary>
    Private Shared Function TryReadCustomerBalance(balances As IDictionary(Of String, Decimal), customerCode As String, ByRef customerBalance As Decimal) As Boolean
        customerBalance = 0D
        If balances Is Nothing Then Return False

        Dim safeCode As String = If(customerCode, String.Empty).Trim()
        If safeCode.Length = 0 Then Return False
        Return balances.TryGetValue(safeCode, customerBalance)
    End Function

    ''' <summary>
    ''' Builds the lookup key with the repository's own OrderLineDetailsKey, so it matches the keys
    ''' of the dictionary the repository returned; an empty key returns False.
    ''' </summary>
    Private Shared Function TryReadLineDetails(details As IDictionary(Of String, String), order As PosOrderNotificationOrder, ByRef detailText As String) As Boolean
        detailText = String.Empty
        If details Is Nothing OrElse order Is Nothing Then Return False

        Dim key As String = PosOrderNotificationRepository.OrderLineDetailsKey(order)
        If key.Length = 0 Then Return False
        Return details.TryGetValue(key, detailText)
    End Function

    ''' <summary>
    ''' Only Arabic (in any case) maps to ar; any other value, or an error reading the language,
    ''' gives en.
    ''' </summary>
    Private Shared Function CurrentNotificationLanguageCode() As String
        Try
            Dim selectedLanguage As String = Convert.ToString(Selected_language)
            If selectedLanguage.Equals("Arabic", StringComparison.OrdinalIgnoreCase) Then Return "ar"
        Catch
        End Try

        Return "en"
    End Function

    ''' <summary>
    ''' Order of precedence: the hidden notification status code, then the visible status, then
    ''' Submit.
    ''' </summary>
    Private Function StatusCodeForRow(row As DataRow) As String
        Dim statusCode As String = ReadRowText(row, "notification_order_status_code")
        If statusCode <> "" Then Return statusCode

        statusCode = ReadRowText(row, "status")
        If statusCode <> "" Then Return statusCode

        Return "Submit"
    End Function

    ''' <summary>
    ''' Send, Open and Retry need both the caller's permission and at least one chosen row; Settings
    ''' stays enabled in every state.
    ''' </summary>
    Private Sub SetNotificationButtonsEnabled(enabled As Boolean)
        Dim hasSelection As Boolean = SelectedNotificationRows().Length > 0
        Dim buttonsEnabled As Boolean = enabled AndAlso hasSelection

        If btnSendNotification IsNot Nothing Then btnSendNotification.Enabled = buttonsEnabled
        If btnOpenWhatsApp IsNot Nothing Then btnOpenWhatsApp.Enabled = buttonsEnabled
        If btnRetryNotification IsNot Nothing Then btnRetryNotification.Enabled = buttonsEnabled
        If btnNotificationSettings IsNot Nothing Then btnNotificationSettings.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds a bilingual message from a row: the company name in WhatsApp bold asterisks, a
    ''' greeting, the status lines, order number, date, amount and either a balance or a paid line.
    ''' Each value is tried across several column names and the first non-empty one wins. A balance
    ''' passed in overrides the row's own balance.
    ''' </summary>
    Private Function BuildWhatsAppMessage(row As DataRow, statusCode As String, customerBalanceOverride As Decimal?) As String
        Dim companyName As String = ResolveCompanyName()
        Dim customerName As String = ReadRowText(row, "NAME", "customer_name", "cust_name", "CustomerName")
        ' Falls back through the bill and order number columns to book_ref, then to a dash.
        Dim orderNumber As String = FirstNonEmpty(ReadRowText(row, "bill_no", "BillNo", "invoice_no", "order_no", "book_ref"), "-")
        Dim statusInfo As Tuple(Of String, String, String, String) = ResolveStatusMessage(FirstNonEmpty(statusCode, ReadRowText(row, "status")))
        Dim amount As Decimal
        Dim balance As Decimal
        Dim hasAmount As Boolean = TryReadRowDecimal(row, amount, "BillNetAmt", "billnetamt", "net_amount", "amount", "total")
        Dim hasBalance As Boolean
        ' A passed-in balance is used even when it is zero, and hasBalance is then True.
        If customerBalanceOverride.HasValue Then
            balance = customerBalanceOverride.Value
            hasBalance = True
        Else
            hasBalance = TryReadRowDecimal(row, balance, "Balance", "balance", "remaining_balance")
        End If
        Dim currencyCode As String = ResolveCurrencyCode()
        Dim decimals As Integer = ResolveCurrencyDecimals()
        Dim rowDate As Date? = ReadRowDate(row, "stampdatetime", "sales_date", "bill_date", "order_date", "created_at")

        Dim sb As New Text.StringBuilder()
        sb.AppendLine("*" & CleanWhatsAppBoldValue(companyName) & "*")
        sb.AppendLine()

        If String.IsNullOrWhiteSpace(customerName) Then
            sb.AppendLine("Hello,")
            sb.AppendLine("مرحباً عميلنا العزيز،")
        Else
            sb.AppendLine("Hello " & CleanMessageValue(customerName) & ",")
            sb.AppendLine("مرحباً " & CleanMessageValue(customerName) & "،")
        End If

        sb.AppendLine()
        sb.AppendLine(statusInfo.Item3)
        sb.AppendLine(statusInfo.Item4)
        sb.AppendLine()
        ' Numbers, dates and amounts are wrapped in left-to-right marks so they keep their order
        ' inside right-to-left text.
        sb.AppendLine("*Order / الطلب:* " & LtrText(CleanMessageValue(orderNumber)))
        sb.AppendLine("*Status / الحالة:* " & statusInfo.Item1 & " / " & statusInfo.Item2)
        If rowDate.HasValue Then sb.AppendLine("*Date / التاريخ:* " & LtrText(rowDate.Value.ToString("dd MMM yyyy, hh:mm tt", CultureInfo.GetCultureInfo("en-US"))))
        If hasAmount Then sb.AppendLine("*Amount / المبلغ:* " & LtrText(FormatMoney(amount, currencyCode, decimals)))
        ' A balance above zero prints the balance line; otherwise, if an amount was found, the
        ' order is shown as paid. With neither an amount nor a positive balance, no payment line
        ' appears.
        If hasBalance AndAlso balance > 0D Then
            sb.AppendLine("*Customer balance / رصيد العميل:* " & LtrText(FormatMoney(balance, currencyCode, decimals)))
        ElseIf hasAmount Then
            sb.AppendLine("*Payment / الدفع:* Paid / مدفوع")
        End If

        sb.AppendLine()
        sb.AppendLine("Thank you for choosing us.")
        sb.AppendLine("شكراً لاختياركم لنا.")

        Return sb.ToString().Trim()
    End Function

    ''' <summary>
    ''' Lowercases the value, turns underscores and hyphens into spaces, then checks substrings in a
    ''' fixed order: ready, deliver, cancel, then new, submit or receive; anything else gets the
    ''' generic Updated text. Example: NEW_ORDER becomes new order and matches Received, while
    ''' ManualSend matches none and gets Updated. The result holds an English label, an Arabic
    ''' label, an English sentence and an Arabic sentence.
    ''' </summary>
    Private Shared Function ResolveStatusMessage(statusValue As String) As Tuple(Of String, String, String, String)
        Dim normalized As String = Regex.Replace((If(statusValue, "")).Trim().ToLowerInvariant(), "[_\-]+", " ")

        If normalized.Contains("ready") Then
            Return Tuple.Create("Ready", "جاهز", "Your order is ready for collection.", "طلبكم جاهز للاستلام.")
        ElseIf normalized.Contains("deliver") Then
            Return Tuple.Create("Delivered", "تم التسليم", "Your order has been delivered successfully.", "تم تسليم طلبكم بنجاح.")
        ElseIf normalized.Contains("cancel") Then
            Return Tuple.Create("Cancelled", "ملغى", "Your order has been cancelled.", "تم إلغاء طلبكم.")
        ElseIf normalized.Contains("new") OrElse normalized.Contains("submit") OrElse normalized.Contains("receive") Then
            Return Tuple.Create("Received", "تم الاستلام", "We have received your order and it is being prepared.", "تم استلام طلبكم وجارٍ تجهيزه.")
        End If

        Return Tuple.Create("Updated", "تم التحديث", "Your order status has been updated.", "تم تحديث حالة طلبكم.")
    End Function

    ''' <summary>
    ''' Writes the message into the first public, writable String property found on the object among
    ''' the candidate names, matched without regard to case. An error looking up or setting one name
    ''' is swallowed and the next name is tried; if none fits, the object is left unchanged.
    ''' </summary>
    Private Sub TryApplyFormattedMessage(order As Object, message As String)
        If order Is Nothing OrElse String.IsNullOrWhiteSpace(message) Then Exit Sub

        Dim candidateProperties As String() = {
            "Message", "MessageText", "MessageBody", "Body", "BodyText",
            "NotificationMessage", "CustomMessage", "WhatsAppMessage", "TemplateText"
        }

        For Each propertyName As String In candidateProperties
            Try
                Dim prop As Reflection.PropertyInfo = order.GetType().GetProperty(propertyName,
                    Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.IgnoreCase)

                If prop IsNot Nothing AndAlso prop.CanWrite AndAlso prop.PropertyType Is GetType(String) Then
                    prop.SetValue(order, message, Nothing)
                    Return
                End If
            Catch
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Falls back to Our Team when no company name column has text.
    ''' </summary>
    Private Function ResolveCompanyName() As String
        Return FirstNonEmpty(ReadCompanyText("company_name", "CompanyName", "name", "NAME", "legal_name_en", "legal_name_ar", "ar_name"), "Our Team")
    End Function

    ''' <summary>
    ''' Uses the company currency field if it has exactly three letters after non-letters are
    ''' stripped, for example bhd. becomes BHD. Otherwise it maps the country field (a code or a
    ''' name) to a currency. It returns an empty string when neither works, which makes FormatMoney
    ''' show the number alone.
    ''' </summary>
    Private Function ResolveCurrencyCode() As String
        Dim currencyText As String = ReadCompanyText("currency_code", "CurrencyCode", "currency", "curr", "default_currency")
        currencyText = Regex.Replace(currencyText.ToUpperInvariant(), "[^A-Z]", "")
        If currencyText.Length = 3 Then Return currencyText

        Dim countryCode As String = ReadCompanyText("country_code", "CountryCode", "COUNTRY", "country").Trim().ToUpperInvariant()
        Select Case countryCode
            Case "BH", "BHR", "BAHRAIN" : Return "BHD"
            Case "SA", "SAU", "SAUDI ARABIA", "KSA" : Return "SAR"
            Case "AE", "ARE", "UAE", "UNITED ARAB EMIRATES" : Return "AED"
            Case "KW", "KWT", "KUWAIT" : Return "KWD"
            Case "QA", "QAT", "QATAR" : Return "QAR"
            Case "OM", "OMN", "OMAN" : Return "OMR"
        End Select

        Return ""
    End Function

    ''' <summary>
    ''' Defaults to 3 when the global setting cannot be converted; the result is clamped to 0..4, so
    ''' 6 becomes 4 and -1 becomes 0.
    ''' </summary>
    Private Function ResolveCurrencyDecimals() As Integer
        Dim decimals As Integer = 3
        Try
            decimals = Convert.ToInt32(Default_Currency_Decimal, CultureInfo.InvariantCulture)
        Catch
        End Try

        Return Math.Max(0, Math.Min(4, decimals))
    End Function

    ''' <summary>
    ''' Company fields come from the first row of the dataset's second table; the result is an empty
    ''' string when that table is absent or has no rows.
    ''' </summary>
    Private Function ReadCompanyText(ParamArray columnNames As String()) As String
        If dstData Is Nothing OrElse dstData.Tables.Count < 2 OrElse dstData.Tables(1).Rows.Count = 0 Then Return ""
        Return ReadRowText(dstData.Tables(1).Rows(0), columnNames)
    End Function

    ''' <summary>
    ''' Uses invariant formatting so the message text does not depend on the PC's culture: 1234.5
    ''' with BHD and 3 decimals gives BHD 1,234.500.
    ''' </summary>
    Private Shared Function FormatMoney(amount As Decimal, currencyCode As String, decimals As Integer) As String
        Dim formatted As String = amount.ToString("N" & decimals.ToString(CultureInfo.InvariantCulture), CultureInfo.InvariantCulture)
        Return If(String.IsNullOrWhiteSpace(currencyCode), formatted, currencyCode.Trim().ToUpperInvariant() & " " & formatted)
    End Function

    ''' <summary>
    ''' Returns the trimmed text of the first listed column that exists and is not blank; DBNull and
    ''' blank values fall through to the next name, and the result is never Nothing.
    ''' </summary>
    Private Shared Function ReadRowText(row As DataRow, ParamArray columnNames As String()) As String
        If row Is Nothing OrElse row.Table Is Nothing OrElse columnNames Is Nothing Then Return ""

        For Each columnName As String In columnNames
            If String.IsNullOrWhiteSpace(columnName) OrElse Not row.Table.Columns.Contains(columnName) Then Continue For

            Dim value As Object = row(columnName)
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Continue For

            Dim text As String = Convert.ToString(value, CultureInfo.CurrentCulture).Trim()
            If text <> "" Then Return text
        Next

        Return ""
    End Function

    ''' <summary>
    ''' A Date value is returned as it is; text is parsed with the current culture first, then with
    ''' invariant culture. Returns Nothing when no listed column yields a date.
    ''' </summary>
    Private Shared Function ReadRowDate(row As DataRow, ParamArray columnNames As String()) As Date?
        If row Is Nothing OrElse row.Table Is Nothing Then Return Nothing

        For Each columnName As String In columnNames
            If Not row.Table.Columns.Contains(columnName) Then Continue For

            Dim value As Object = row(columnName)
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Continue For

            If TypeOf value Is Date Then Return CDate(value)

            Dim parsed As Date
            If Date.TryParse(Convert.ToString(value, CultureInfo.CurrentCulture), CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, parsed) Then
                Return parsed
            End If

            If Date.TryParse(Convert.ToString(value, CultureInfo.InvariantCulture), CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, parsed) Then
                Return parsed
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Same first-match rule across the listed columns; the result is 0 whenever False is returned.
    ''' </summary>
    Private Shared Function TryReadRowDecimal(row As DataRow, ByRef result As Decimal, ParamArray columnNames As String()) As Boolean
        result = 0D
        If row Is Nothing OrElse row.Table Is Nothing Then Return False

        For Each columnName As String In columnNames
            If Not row.Table.Columns.Contains(columnName) Then Continue For

            Dim value As Object = row(columnName)
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Continue For
            If TryConvertDecimal(value, result) Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' A boxed Decimal is taken directly; other values are parsed as text with NumberStyles.Any,
    ''' current culture first and then invariant, so currency symbols, thousands separators and
    ''' parentheses are accepted.
    ''' </summary>
    Private Shared Function TryConvertDecimal(value As Object, ByRef result As Decimal) As Boolean
        result = 0D
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return False

        If TypeOf value Is Decimal Then
            result = CDec(value)
            Return True
        End If

        If Decimal.TryParse(Convert.ToString(value, CultureInfo.CurrentCulture), NumberStyles.Any, CultureInfo.CurrentCulture, result) Then Return True
        Return Decimal.TryParse(Convert.ToString(value, CultureInfo.InvariantCulture), NumberStyles.Any, CultureInfo.InvariantCulture, result)
    End Function

    ''' <summary>
    ''' Accepts Booleans, true/false text and integers: 1 or -1 give True and 0 gives False;
    ''' Nothing, DBNull and other text such as yes give False.
    ''' </summary>
    Private Shared Function ReadBooleanValue(value As Object) As Boolean
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return False
        If TypeOf value Is Boolean Then Return CBool(value)

        Dim textValue As String = Convert.ToString(value, CultureInfo.InvariantCulture)
        Dim boolValue As Boolean
        If Boolean.TryParse(textValue, boolValue) Then Return boolValue

        Dim intValue As Integer
        If Integer.TryParse(textValue, intValue) Then Return intValue <> 0
        Return False
    End Function

    ''' <summary>
    ''' Turns line breaks and tabs into spaces and collapses runs of whitespace, so a value cannot
    ''' break the message layout.
    ''' </summary>
    Private Shared Function CleanMessageValue(value As String) As String
        Dim cleaned As String = (If(value, "")).Trim()
        cleaned = Regex.Replace(cleaned, "[\r\n\t]+", " ")
        cleaned = Regex.Replace(cleaned, "\s{2,}", " ")
        Return cleaned.Trim()
    End Function

    ''' <summary>
    ''' Removes asterisks so that a value placed inside *...* cannot end WhatsApp bold early.
    ''' </summary>
    Private Shared Function CleanWhatsAppBoldValue(value As String) As String
        Return CleanMessageValue(value).Replace("*", "")
    End Function

    Private Shared Function LtrText(value As String) As String
        Return ChrW(&H200E) & value & ChrW(&H200E)
    End Function

    Private Shared Function FirstNonEmpty(ParamArray values As String()) As String
        If values Is Nothing Then Return ""

        For Each value As String In values
            If Not String.IsNullOrWhiteSpace(value) Then Return value.Trim()
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Collapses whitespace and caps the length at 450: a 500-character message becomes its first
    ''' 447 characters plus "...".
    ''' </summary>
    Private Shared Function FriendlyErrorText(ex As Exception) As String
        If ex Is Nothing OrElse String.IsNullOrWhiteSpace(ex.Message) Then
            Return "An unexpected error occurred."
        End If

        Dim message As String = Regex.Replace(ex.Message.Trim(), "\s+", " ")
        If message.Length > 450 Then message = message.Substring(0, 447) & "..."
        Return message
    End Function

    ''' <summary>
    ''' Red for errors and green otherwise; does nothing if the status label does not exist.
    ''' </summary>
    Private Sub SetStatus(message As String, isError As Boolean)
        If lblStatus Is Nothing Then Exit Sub

        lblStatus.Text = If(message, "")
        lblStatus.ForeColor = If(isError, DangerColor, Color.SeaGreen)
    End Sub

    ''' <summary>
    ''' Trimmed user id for the notification logs; any error reading it gives an empty string.
    ''' </summary>
    Private Shared Function SafeUserId() As String
        Try
            Return If(usr_id, String.Empty).Trim()
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Send and Open pass ManualSend as the status code for every order; Retry passes Nothing, so
    ''' each row's own status code is used.
    ''' </summary>
    Private Async Sub btnSendNotification_Click(sender As Object, e As EventArgs)
        Await ProcessSelectedNotificationsAsync(False, "ManualSend")
    End Sub

    Private Async Sub btnOpenWhatsApp_Click(sender As Object, e As EventArgs)
        Await ProcessSelectedNotificationsAsync(True, "ManualSend")
    End Sub

    Private Async Sub btnRetryNotification_Click(sender As Object, e As EventArgs)
        Await ProcessSelectedNotificationsAsync(False, Nothing)
    End Sub

    ''' <summary>
    ''' Runs a notification batch for the chosen rows. Settings, balances and line details load on
    ''' worker threads while the UI stays responsive; orders are built from the rows on the UI
    ''' thread. In manual WhatsApp mode only the first order is opened and logged, then the loop
    ''' stops; otherwise each order is sent in turn and counted. The grid is force-reloaded
    ''' afterwards, and the Finally block clears the running flag and restores the buttons whatever
    ''' happened.
    ''' </summary>
    Private Async Function ProcessSelectedNotificationsAsync(openWhatsAppOnly As Boolean, Optional overrideStatusCode As String = Nothing) As Task
        ' The flag is set and cleared on the UI thread around the awaits, so a second click during
        ' a run is turned away here instead of starting a parallel batch.
        If notificationWorkerRunning Then
            MessageBox.Show("Notification processing is already running. Wait for it to finish before starting another operation.", "Notifications", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Function
        End If

        Dim selectedRows As DataRow() = SelectedNotificationRows()
        If selectedRows.Length = 0 Then
            MessageBox.Show("Select at least one order before sending a notification.", "No Orders Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Function
        End If

        notificationWorkerRunning = True
        SetNotificationButtonsEnabled(False)
        SetStatus("Preparing customer notifications...", False)

        Try
            Dim settings As PosOrderNotificationSettings = Await Task.Run(Function() notificationRepository.LoadSettings())
            ' Manual WhatsApp applies when Open WhatsApp was clicked, or when the settings choose
            ' WhatsApp with Manual send mode.
            Dim useManualWhatsApp As Boolean = openWhatsAppOnly OrElse (settings.Channel = MessageChannel.WhatsApp AndAlso settings.EffectiveSendMode = MessageSendMode.Manual)
            Dim orders As New List(Of PosOrderNotificationOrder)()

            For Each row As DataRow In selectedRows
                Dim statusCode As String = If(String.IsNullOrWhiteSpace(overrideStatusCode), StatusCodeForRow(row), overrideStatusCode)
                orders.Add(notificationService.CreateOrderFromRow(row, statusCode))
            Next

            Dim notificationLanguage As String = CurrentNotificationLanguageCode()
            ' Balances are fetched once for the distinct customer codes of all orders, not per
            ' order.
            Dim customerBalances As IDictionary(Of String, Decimal) = Await Task.Run(
                Function() notificationRepository.LoadCustomerOutstandingBalances(CustomerCodesFromOrders(orders)))
            Dim lineDetails As IDictionary(Of String, String) = Await Task.Run(
                Function() notificationRepository.LoadOrderLineDetails(orders, notificationLanguage))

            Dim processed As Integer = 0
            Dim failed As Integer = 0

            ' When several orders are chosen, this tells the user that only the first one will
            ' open.
            If useManualWhatsApp AndAlso selectedRows.Length > 1 Then
                MessageBox.Show("WhatsApp Web opens one customer chat at a time. The first selected order will open now. Send it, then select the next order.", "WhatsApp Web", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            For Each notificationOrder As PosOrderNotificationOrder In orders
                Dim statusCode As String = notificationOrder.OrderStatus

                Dim customerBalance As Decimal
                ' The outstanding balance is set only when the repository returned one for this
                ' customer; otherwise the order keeps what CreateOrderFromRow gave it.
                If TryReadCustomerBalance(customerBalances, notificationOrder.CustomerCode, customerBalance) Then
                    notificationOrder.CustomerBalance = customerBalance
                    notificationOrder.CustomerBalanceLoaded = True
                End If

                Dim itemDetails As String = String.Empty
                If TryReadLineDetails(lineDetails, notificationOrder, itemDetails) Then
                    notificationOrder.LineDetails = itemDetails
                End If

                If useManualWhatsApp Then
                    Dim message As String = notificationService.RenderMessage(notificationOrder, statusCode, True)
                    Dim result As MessageSendResult = GreenTechMessagingService.OpenManualWhatsApp(notificationOrder.CustomerMobile, message, settings.EffectiveSendMode)
                    ' A failed open throws, and the Catch below reports it; the manual open is
                    ' logged only after it succeeds.
                    If Not result.Success Then Throw New InvalidOperationException(If(result.ErrorMessage, "WhatsApp could not be opened."))

                    Await Task.Run(Sub() notificationService.LogManualOpened(notificationOrder, statusCode, SafeUserId()))
                    processed += 1
                    Dim destinationText As String = If(String.Equals(result.Status, "ManualOpenedApp", StringComparison.OrdinalIgnoreCase), "WhatsApp app", "WhatsApp Web")
                    SetStatus(destinationText & " opened for the selected customer. Review the formatted message, then press Send in WhatsApp.", False)
                    ' Stops after the first order because one chat is opened at a time.
                    Exit For
                End If

                ' Each send runs on a worker thread and is awaited there synchronously; sends
                ' happen one after another, not in parallel.
                Dim sendResult As MessageSendResult = Await Task.Run(
                    Function() notificationService.SendManualAsync(notificationOrder, statusCode, SafeUserId(), System.Threading.CancellationToken.None).GetAwaiter().GetResult())
                ' Processed counts every attempt, failures included: three sends with one failure
                ' report Processed 3 and Failed 1.
                processed += 1
                If Not sendResult.Success Then failed += 1
            Next

            ' The summary box appears only for automatic sends; the manual path has already set
            ' its own status text.
            If Not useManualWhatsApp Then
                Dim summary As String = "Notification processing finished." & Environment.NewLine & Environment.NewLine &
                    "Processed: " & processed.ToString(CultureInfo.InvariantCulture) & Environment.NewLine &
                    "Failed: " & failed.ToString(CultureInfo.InvariantCulture)
                MessageBox.Show(summary, "Notifications", MessageBoxButtons.OK, If(failed > 0, MessageBoxIcon.Warning, MessageBoxIcon.Information))
                SetStatus(If(failed > 0, "Notifications completed with failures.", "Notifications sent successfully."), failed > 0)
            End If

            ' The reload is forced so the message status columns show the attempts just made.
            Load_bill(True)
        Catch ex As Exception
            ' Any failure ends the batch at that point and skips the reload above; the Finally
            ' block still re-enables the controls.
            SetStatus("Notification failed: " & FriendlyErrorText(ex), True)
            MessageBox.Show("The notification could not be processed." & Environment.NewLine & Environment.NewLine & FriendlyErrorText(ex), "Notification Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            notificationWorkerRunning = False
            UpdateSelectionSummary()
        End Try
    End Function
#End Region

End Class
