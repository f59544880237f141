Partial Class frm_maxplus_zatca_management
    Inherits PrisaVex.MyFrmStyle

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.mainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.titleActionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.titleStack = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblSubTitle = New System.Windows.Forms.Label()
        Me.btnSettings = New System.Windows.Forms.Button()
        Me.btnRefreshService = New System.Windows.Forms.Button()
        Me.lblServiceStatus = New System.Windows.Forms.Label()
        Me.filterCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.filterLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbProfile = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.dtFrom = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me.dtTo = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me.cmbStatus = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.cmbSource = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.cmbInvoiceType = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.txtBranch = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.nudLimit = New MaxBootstrapWinFormsControls.usrBsNumericField()
        Me.operationCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.operationLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOperationStatus = New System.Windows.Forms.Label()
        Me.prgOperation = New System.Windows.Forms.ProgressBar()
        Me.btnCancelOperation = New System.Windows.Forms.Button()
        Me.outboxGridCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me.outboxGridLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.documentToolStrip = New System.Windows.Forms.ToolStrip()
        Me.tsSelectAll = New System.Windows.Forms.ToolStripButton()
        Me.tsClearSelection = New System.Windows.Forms.ToolStripButton()
        Me.tsActions = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsActionDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActionQueue = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActionUpload = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActionRetryQueue = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActionRetryNow = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActionForceFreshUpload = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsRefresh = New System.Windows.Forms.ToolStripButton()
        Me.tsCancelAutoSubmit = New System.Windows.Forms.ToolStripButton()
        Me.tsSelectedCount = New System.Windows.Forms.ToolStripLabel()
        Me.dgvOutbox = New System.Windows.Forms.DataGridView()
        Me.outboxPagerPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnPrevPage = New System.Windows.Forms.Button()
        Me.lblPageInfo = New System.Windows.Forms.Label()
        Me.btnNextPage = New System.Windows.Forms.Button()
        Me.statusStrip = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.filterErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.deviceStatusPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblDeviceIdentityStatus = New System.Windows.Forms.Label()
        Me.lblDeviceEnvironmentStatus = New System.Windows.Forms.Label()
        Me.lblDeviceLifecycleStatus = New System.Windows.Forms.Label()
        Me.lblDeviceCertificateStatus = New System.Windows.Forms.Label()
        Me.lblDeviceReadyStatus = New System.Windows.Forms.Label()
        Me.lblDeviceCheckedStatus = New System.Windows.Forms.Label()
        Me.actionPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnQueueSelected = New System.Windows.Forms.Button()
        Me.btnUploadNow = New System.Windows.Forms.Button()
        Me.btnRetryQueue = New System.Windows.Forms.Button()
        Me.btnRetryNow = New System.Windows.Forms.Button()
        Me.btnDetails = New System.Windows.Forms.Button()
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        Me.rightSplit = New System.Windows.Forms.SplitContainer()
        Me.deviceGridCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me.dgvDeviceStatus = New System.Windows.Forms.DataGridView()
        Me.resultsGridCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me.dgvOperationResults = New System.Windows.Forms.DataGridView()
        Me.mainLayout.SuspendLayout()
        Me.titleActionBar.LeftPanel.SuspendLayout()
        Me.titleActionBar.RightPanel.SuspendLayout()
        Me.titleStack.SuspendLayout()
        Me.filterCard.BodyPanel.SuspendLayout()
        Me.filterLayout.SuspendLayout()
        CType(Me.nudLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.operationCard.BodyPanel.SuspendLayout()
        Me.operationLayout.SuspendLayout()
        Me.outboxGridCard.BodyPanel.SuspendLayout()
        Me.outboxGridLayout.SuspendLayout()
        Me.documentToolStrip.SuspendLayout()
        CType(Me.dgvOutbox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.outboxPagerPanel.SuspendLayout()
        Me.statusStrip.SuspendLayout()
        CType(Me.filterErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitMain.SuspendLayout()
        CType(Me.rightSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.rightSplit.SuspendLayout()
        CType(Me.dgvDeviceStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvOperationResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mainLayout
        '
        Me.mainLayout.ColumnCount = 1
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Controls.Add(Me.titleActionBar, 0, 0)
        Me.mainLayout.Controls.Add(Me.filterCard, 0, 1)
        Me.mainLayout.Controls.Add(Me.operationCard, 0, 2)
        Me.mainLayout.Controls.Add(Me.outboxGridCard, 0, 3)
        Me.mainLayout.Controls.Add(Me.statusStrip, 0, 4)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(0, 0)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.Padding = New System.Windows.Forms.Padding(8)
        Me.mainLayout.RowCount = 5
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 156.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 76.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.mainLayout.Size = New System.Drawing.Size(1280, 720)
        Me.mainLayout.TabIndex = 0
        '
        'titleActionBar
        '
        Me.titleActionBar.BackColor = System.Drawing.Color.Transparent
        Me.titleActionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.titleActionBar.Font = New System.Drawing.Font("Tahoma", 9.0!)
        '
        'titleActionBar.LeftPanel
        '
        Me.titleActionBar.LeftPanel.Controls.Add(Me.titleStack)
        Me.titleActionBar.LeftPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.titleActionBar.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.titleActionBar.LeftPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.titleActionBar.LeftPanel.Name = "leftFlow"
        Me.titleActionBar.LeftPanel.Size = New System.Drawing.Size(937, 40)
        Me.titleActionBar.LeftPanel.TabIndex = 0
        Me.titleActionBar.LeftPanel.WrapContents = False
        Me.titleActionBar.Location = New System.Drawing.Point(10, 10)
        Me.titleActionBar.Margin = New System.Windows.Forms.Padding(2)
        Me.titleActionBar.Name = "titleActionBar"
        Me.titleActionBar.Padding = New System.Windows.Forms.Padding(2)
        '
        'titleActionBar.RightPanel
        '
        Me.titleActionBar.RightPanel.AutoSize = True
        Me.titleActionBar.RightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.titleActionBar.RightPanel.Controls.Add(Me.btnSettings)
        Me.titleActionBar.RightPanel.Controls.Add(Me.btnRefreshService)
        Me.titleActionBar.RightPanel.Controls.Add(Me.lblServiceStatus)
        Me.titleActionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.titleActionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.titleActionBar.RightPanel.Location = New System.Drawing.Point(937, 0)
        Me.titleActionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.titleActionBar.RightPanel.Name = "rightFlow"
        Me.titleActionBar.RightPanel.Size = New System.Drawing.Size(319, 40)
        Me.titleActionBar.RightPanel.TabIndex = 1
        Me.titleActionBar.RightPanel.WrapContents = False
        Me.titleActionBar.Size = New System.Drawing.Size(1260, 44)
        Me.titleActionBar.TabIndex = 0
        '
        'titleStack
        '
        Me.titleStack.ColumnCount = 1
        Me.titleStack.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.titleStack.Controls.Add(Me.lblTitle, 0, 0)
        Me.titleStack.Controls.Add(Me.lblSubTitle, 0, 1)
        Me.titleStack.Location = New System.Drawing.Point(0, 0)
        Me.titleStack.Margin = New System.Windows.Forms.Padding(0)
        Me.titleStack.Name = "titleStack"
        Me.titleStack.RowCount = 2
        Me.titleStack.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.titleStack.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 17.0!))
        Me.titleStack.Size = New System.Drawing.Size(937, 40)
        Me.titleStack.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 13.5!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(937, 27)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Max Plus ZATCA"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSubTitle
        '
        Me.lblSubTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSubTitle.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblSubTitle.Location = New System.Drawing.Point(0, 27)
        Me.lblSubTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(937, 17)
        Me.lblSubTitle.TabIndex = 1
        Me.lblSubTitle.Text = "Document processing and submission"
        Me.lblSubTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSettings
        '
        Me.btnSettings.AutoSize = True
        Me.btnSettings.Location = New System.Drawing.Point(233, 5)
        Me.btnSettings.Margin = New System.Windows.Forms.Padding(4, 5, 4, 0)
        Me.btnSettings.MinimumSize = New System.Drawing.Size(82, 30)
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.Size = New System.Drawing.Size(82, 30)
        Me.btnSettings.TabIndex = 0
        Me.btnSettings.Text = "Settings"
        Me.btnSettings.UseVisualStyleBackColor = True
        '
        'btnRefreshService
        '
        Me.btnRefreshService.AutoSize = True
        Me.btnRefreshService.Location = New System.Drawing.Point(118, 5)
        Me.btnRefreshService.Margin = New System.Windows.Forms.Padding(4, 5, 4, 0)
        Me.btnRefreshService.MinimumSize = New System.Drawing.Size(105, 30)
        Me.btnRefreshService.Name = "btnRefreshService"
        Me.btnRefreshService.Size = New System.Drawing.Size(107, 30)
        Me.btnRefreshService.TabIndex = 1
        Me.btnRefreshService.Text = "System status ▾"
        Me.btnRefreshService.UseVisualStyleBackColor = True
        '
        'lblServiceStatus
        '
        Me.lblServiceStatus.AutoSize = True
        Me.lblServiceStatus.Location = New System.Drawing.Point(4, 8)
        Me.lblServiceStatus.Margin = New System.Windows.Forms.Padding(4, 8, 6, 0)
        Me.lblServiceStatus.MinimumSize = New System.Drawing.Size(104, 28)
        Me.lblServiceStatus.Name = "lblServiceStatus"
        Me.lblServiceStatus.Size = New System.Drawing.Size(104, 28)
        Me.lblServiceStatus.TabIndex = 2
        Me.lblServiceStatus.Text = "Checking..."
        Me.lblServiceStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'filterCard
        '
        Me.filterCard.BackColor = System.Drawing.Color.White
        Me.filterCard.BodyBackColor = System.Drawing.Color.White
        '
        'filterCard.BodyPanel
        '
        Me.filterCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.filterCard.BodyPanel.Controls.Add(Me.filterLayout)
        Me.filterCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.filterCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.filterCard.BodyPanel.Name = "contentPanel"
        Me.filterCard.BodyPanel.Size = New System.Drawing.Size(1246, 106)
        Me.filterCard.BodyPanel.TabIndex = 1
        Me.filterCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.filterCard.CardBackColor = System.Drawing.Color.White
        Me.filterCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.filterCard.Location = New System.Drawing.Point(10, 60)
        Me.filterCard.Margin = New System.Windows.Forms.Padding(2, 4, 2, 2)
        Me.filterCard.Name = "filterCard"
        Me.filterCard.Size = New System.Drawing.Size(1260, 150)
        Me.filterCard.TabIndex = 1
        Me.filterCard.Title = "Filters"
        Me.filterCard.TitleForeColor = System.Drawing.Color.FromArgb(15, 23, 42)
        '
        'filterLayout
        '
        Me.filterLayout.ColumnCount = 16
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.25!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.25!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.25!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.25!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.25!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.25!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.25!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.25!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.25!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.25!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.25!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.25!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.25!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.25!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.25!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.25!))
        Me.filterLayout.Controls.Add(Me.cmbProfile, 0, 0)
        Me.filterLayout.Controls.Add(Me.dtFrom, 4, 0)
        Me.filterLayout.Controls.Add(Me.dtTo, 6, 0)
        Me.filterLayout.Controls.Add(Me.cmbStatus, 8, 0)
        Me.filterLayout.Controls.Add(Me.cmbSource, 11, 0)
        Me.filterLayout.Controls.Add(Me.cmbInvoiceType, 13, 0)
        Me.filterLayout.Controls.Add(Me.txtBranch, 0, 1)
        Me.filterLayout.Controls.Add(Me.nudLimit, 3, 1)
        Me.filterLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterLayout.Location = New System.Drawing.Point(0, 0)
        Me.filterLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.filterLayout.MinimumSize = New System.Drawing.Size(0, 116)
        Me.filterLayout.Name = "filterLayout"
        Me.filterLayout.RowCount = 2
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.filterLayout.Size = New System.Drawing.Size(1246, 116)
        Me.filterLayout.TabIndex = 0
        '
        'cmbProfile
        '
        Me.cmbProfile.BackColor = System.Drawing.Color.White
        Me.cmbProfile.Caption = "Field"
        Me.filterLayout.SetColumnSpan(Me.cmbProfile, 4)
        Me.cmbProfile.DataSource = Nothing
        Me.cmbProfile.DisplayMember = ""
        Me.cmbProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProfile.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmbProfile.FormattingEnabled = True
        Me.cmbProfile.Location = New System.Drawing.Point(3, 3)
        Me.cmbProfile.Name = "cmbProfile"
        Me.cmbProfile.SelectedIndex = -1
        Me.cmbProfile.SelectedItem = Nothing
        Me.cmbProfile.SelectedValue = Nothing
        Me.cmbProfile.Size = New System.Drawing.Size(260, 52)
        Me.cmbProfile.TabIndex = 0
        Me.cmbProfile.ValueMember = ""
        '
        'dtFrom
        '
        Me.dtFrom.BackColor = System.Drawing.Color.White
        Me.dtFrom.Caption = "Date"
        Me.dtFrom.Checked = True
        Me.filterLayout.SetColumnSpan(Me.dtFrom, 2)
        Me.dtFrom.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dtFrom.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtFrom.Location = New System.Drawing.Point(311, 3)
        Me.dtFrom.Name = "dtFrom"
        Me.dtFrom.ShowCheckBox = False
        Me.dtFrom.Size = New System.Drawing.Size(148, 52)
        Me.dtFrom.TabIndex = 1
        Me.dtFrom.Value = New Date(2026, 7, 28, 21, 23, 57, 693)
        '
        'dtTo
        '
        Me.dtTo.BackColor = System.Drawing.Color.White
        Me.dtTo.Caption = "Date"
        Me.dtTo.Checked = True
        Me.filterLayout.SetColumnSpan(Me.dtTo, 2)
        Me.dtTo.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dtTo.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtTo.Location = New System.Drawing.Point(465, 3)
        Me.dtTo.Name = "dtTo"
        Me.dtTo.ShowCheckBox = False
        Me.dtTo.Size = New System.Drawing.Size(148, 52)
        Me.dtTo.TabIndex = 2
        Me.dtTo.Value = New Date(2026, 7, 28, 21, 23, 57, 697)
        '
        'cmbStatus
        '
        Me.cmbStatus.BackColor = System.Drawing.Color.White
        Me.cmbStatus.Caption = "Field"
        Me.filterLayout.SetColumnSpan(Me.cmbStatus, 3)
        Me.cmbStatus.DataSource = Nothing
        Me.cmbStatus.DisplayMember = ""
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmbStatus.FormattingEnabled = True
        Me.cmbStatus.Location = New System.Drawing.Point(619, 3)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.SelectedIndex = -1
        Me.cmbStatus.SelectedItem = Nothing
        Me.cmbStatus.SelectedValue = Nothing
        Me.cmbStatus.Size = New System.Drawing.Size(225, 52)
        Me.cmbStatus.TabIndex = 3
        Me.cmbStatus.ValueMember = ""
        '
        'cmbSource
        '
        Me.cmbSource.BackColor = System.Drawing.Color.White
        Me.cmbSource.Caption = "Field"
        Me.filterLayout.SetColumnSpan(Me.cmbSource, 2)
        Me.cmbSource.DataSource = Nothing
        Me.cmbSource.DisplayMember = ""
        Me.cmbSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSource.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmbSource.FormattingEnabled = True
        Me.cmbSource.Location = New System.Drawing.Point(850, 3)
        Me.cmbSource.Name = "cmbSource"
        Me.cmbSource.SelectedIndex = -1
        Me.cmbSource.SelectedItem = Nothing
        Me.cmbSource.SelectedValue = Nothing
        Me.cmbSource.Size = New System.Drawing.Size(148, 52)
        Me.cmbSource.TabIndex = 4
        Me.cmbSource.ValueMember = ""
        '
        'cmbInvoiceType
        '
        Me.cmbInvoiceType.BackColor = System.Drawing.Color.White
        Me.cmbInvoiceType.Caption = "Field"
        Me.filterLayout.SetColumnSpan(Me.cmbInvoiceType, 3)
        Me.cmbInvoiceType.DataSource = Nothing
        Me.cmbInvoiceType.DisplayMember = ""
        Me.cmbInvoiceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInvoiceType.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmbInvoiceType.FormattingEnabled = True
        Me.cmbInvoiceType.Location = New System.Drawing.Point(1004, 3)
        Me.cmbInvoiceType.Name = "cmbInvoiceType"
        Me.cmbInvoiceType.SelectedIndex = -1
        Me.cmbInvoiceType.SelectedItem = Nothing
        Me.cmbInvoiceType.SelectedValue = Nothing
        Me.cmbInvoiceType.Size = New System.Drawing.Size(239, 52)
        Me.cmbInvoiceType.TabIndex = 5
        Me.cmbInvoiceType.ValueMember = ""
        '
        'txtBranch
        '
        Me.txtBranch.BackColor = System.Drawing.Color.White
        Me.txtBranch.Caption = "Branch"
        Me.filterLayout.SetColumnSpan(Me.txtBranch, 3)
        Me.txtBranch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBranch.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtBranch.Location = New System.Drawing.Point(1, 59)
        Me.txtBranch.Margin = New System.Windows.Forms.Padding(1)
        Me.txtBranch.Multiline = False
        Me.txtBranch.Name = "txtBranch"
        Me.txtBranch.ReadOnly = False
        Me.txtBranch.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtBranch.Size = New System.Drawing.Size(229, 56)
        Me.txtBranch.TabIndex = 6
        Me.txtBranch.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBranch.UseSystemPasswordChar = False
        '
        'nudLimit
        '
        Me.nudLimit.BackColor = System.Drawing.Color.White
        Me.nudLimit.Caption = "Page size"
        Me.filterLayout.SetColumnSpan(Me.nudLimit, 2)
        Me.nudLimit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudLimit.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.nudLimit.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudLimit.Location = New System.Drawing.Point(232, 59)
        Me.nudLimit.Margin = New System.Windows.Forms.Padding(1)
        Me.nudLimit.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.nudLimit.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudLimit.Name = "nudLimit"
        Me.nudLimit.Size = New System.Drawing.Size(152, 56)
        Me.nudLimit.TabIndex = 7
        Me.nudLimit.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'operationCard
        '
        Me.operationCard.BackColor = System.Drawing.Color.White
        Me.operationCard.BodyBackColor = System.Drawing.Color.White
        '
        'operationCard.BodyPanel
        '
        Me.operationCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.operationCard.BodyPanel.Controls.Add(Me.operationLayout)
        Me.operationCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.operationCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.operationCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.operationCard.BodyPanel.Name = "contentPanel"
        Me.operationCard.BodyPanel.Size = New System.Drawing.Size(1246, 28)
        Me.operationCard.BodyPanel.TabIndex = 1
        Me.operationCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.operationCard.CardBackColor = System.Drawing.Color.White
        Me.operationCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.operationCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.operationCard.Location = New System.Drawing.Point(10, 214)
        Me.operationCard.Margin = New System.Windows.Forms.Padding(2)
        Me.operationCard.Name = "operationCard"
        Me.operationCard.Size = New System.Drawing.Size(1260, 72)
        Me.operationCard.TabIndex = 2
        Me.operationCard.Title = "Processing"
        Me.operationCard.TitleForeColor = System.Drawing.Color.FromArgb(15, 23, 42)
        '
        'operationLayout
        '
        Me.operationLayout.ColumnCount = 3
        Me.operationLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.operationLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.operationLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.operationLayout.Controls.Add(Me.lblOperationStatus, 0, 0)
        Me.operationLayout.Controls.Add(Me.prgOperation, 1, 0)
        Me.operationLayout.Controls.Add(Me.btnCancelOperation, 2, 0)
        Me.operationLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.operationLayout.Location = New System.Drawing.Point(0, 0)
        Me.operationLayout.Name = "operationLayout"
        Me.operationLayout.RowCount = 1
        Me.operationLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.operationLayout.Size = New System.Drawing.Size(1246, 28)
        Me.operationLayout.TabIndex = 0
        '
        'lblOperationStatus
        '
        Me.lblOperationStatus.AutoEllipsis = True
        Me.lblOperationStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOperationStatus.Location = New System.Drawing.Point(3, 0)
        Me.lblOperationStatus.Name = "lblOperationStatus"
        Me.lblOperationStatus.Size = New System.Drawing.Size(980, 28)
        Me.lblOperationStatus.TabIndex = 0
        Me.lblOperationStatus.Text = "Ready"
        Me.lblOperationStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'prgOperation
        '
        Me.prgOperation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.prgOperation.Location = New System.Drawing.Point(992, 8)
        Me.prgOperation.Margin = New System.Windows.Forms.Padding(6, 8, 6, 8)
        Me.prgOperation.Name = "prgOperation"
        Me.prgOperation.Size = New System.Drawing.Size(168, 12)
        Me.prgOperation.TabIndex = 1
        '
        'btnCancelOperation
        '
        Me.btnCancelOperation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCancelOperation.Enabled = False
        Me.btnCancelOperation.Location = New System.Drawing.Point(1170, 4)
        Me.btnCancelOperation.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancelOperation.Name = "btnCancelOperation"
        Me.btnCancelOperation.Size = New System.Drawing.Size(72, 20)
        Me.btnCancelOperation.TabIndex = 2
        Me.btnCancelOperation.Text = "Cancel"
        '
        'outboxGridCard
        '
        Me.outboxGridCard.BackColor = System.Drawing.Color.White
        '
        'outboxGridCard.BodyPanel
        '
        Me.outboxGridCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.outboxGridCard.BodyPanel.Controls.Add(Me.outboxGridLayout)
        Me.outboxGridCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.outboxGridCard.BodyPanel.Location = New System.Drawing.Point(1, 43)
        Me.outboxGridCard.BodyPanel.Margin = New System.Windows.Forms.Padding(1)
        Me.outboxGridCard.BodyPanel.Name = "contentPanel"
        Me.outboxGridCard.BodyPanel.Size = New System.Drawing.Size(1256, 350)
        Me.outboxGridCard.BodyPanel.TabIndex = 1
        Me.outboxGridCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.outboxGridCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.outboxGridCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.outboxGridCard.Location = New System.Drawing.Point(10, 290)
        Me.outboxGridCard.Margin = New System.Windows.Forms.Padding(2)
        Me.outboxGridCard.Name = "outboxGridCard"
        Me.outboxGridCard.Size = New System.Drawing.Size(1260, 396)
        Me.outboxGridCard.SummaryText = "0 selected"
        Me.outboxGridCard.TabIndex = 3
        Me.outboxGridCard.Title = "Invoices and documents"
        '
        'outboxGridLayout
        '
        Me.outboxGridLayout.ColumnCount = 1
        Me.outboxGridLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.outboxGridLayout.Controls.Add(Me.documentToolStrip, 0, 0)
        Me.outboxGridLayout.Controls.Add(Me.dgvOutbox, 0, 1)
        Me.outboxGridLayout.Controls.Add(Me.outboxPagerPanel, 0, 2)
        Me.outboxGridLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.outboxGridLayout.Location = New System.Drawing.Point(0, 0)
        Me.outboxGridLayout.Name = "outboxGridLayout"
        Me.outboxGridLayout.RowCount = 3
        Me.outboxGridLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.outboxGridLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.outboxGridLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.outboxGridLayout.Size = New System.Drawing.Size(1256, 350)
        Me.outboxGridLayout.TabIndex = 0
        '
        'documentToolStrip
        '
        Me.documentToolStrip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.documentToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.documentToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSelectAll, Me.tsClearSelection, Me.tsActions, Me.tsSeparator1, Me.tsRefresh, Me.tsCancelAutoSubmit, Me.tsSelectedCount})
        Me.documentToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.documentToolStrip.Name = "documentToolStrip"
        Me.documentToolStrip.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.documentToolStrip.Size = New System.Drawing.Size(1256, 32)
        Me.documentToolStrip.TabIndex = 0
        '
        'tsSelectAll
        '
        Me.tsSelectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSelectAll.Name = "tsSelectAll"
        Me.tsSelectAll.Size = New System.Drawing.Size(71, 25)
        Me.tsSelectAll.Text = "Select page"
        '
        'tsClearSelection
        '
        Me.tsClearSelection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsClearSelection.Name = "tsClearSelection"
        Me.tsClearSelection.Size = New System.Drawing.Size(38, 25)
        Me.tsClearSelection.Text = "Clear"
        '
        'tsActions
        '
        Me.tsActions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsActions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsActionDetails, Me.tsActionQueue, Me.tsActionUpload, Me.tsActionRetryQueue, Me.tsActionRetryNow, Me.tsActionForceFreshUpload})
        Me.tsActions.Name = "tsActions"
        Me.tsActions.Size = New System.Drawing.Size(73, 25)
        Me.tsActions.Text = "Actions ▾"
        '
        'tsActionDetails
        '
        Me.tsActionDetails.Name = "tsActionDetails"
        Me.tsActionDetails.Size = New System.Drawing.Size(186, 22)
        Me.tsActionDetails.Text = "Open details"
        '
        'tsActionQueue
        '
        Me.tsActionQueue.Name = "tsActionQueue"
        Me.tsActionQueue.Size = New System.Drawing.Size(186, 22)
        Me.tsActionQueue.Text = "Queue selected"
        '
        'tsActionUpload
        '
        Me.tsActionUpload.Name = "tsActionUpload"
        Me.tsActionUpload.Size = New System.Drawing.Size(186, 22)
        Me.tsActionUpload.Text = "Upload now"
        '
        'tsActionRetryQueue
        '
        Me.tsActionRetryQueue.Name = "tsActionRetryQueue"
        Me.tsActionRetryQueue.Size = New System.Drawing.Size(186, 22)
        Me.tsActionRetryQueue.Text = "Retry through service"
        '
        'tsActionRetryNow
        '
        Me.tsActionRetryNow.Name = "tsActionRetryNow"
        Me.tsActionRetryNow.Size = New System.Drawing.Size(186, 22)
        Me.tsActionRetryNow.Text = "Retry now"
        '
        'tsActionForceFreshUpload
        '
        Me.tsActionForceFreshUpload.Name = "tsActionForceFreshUpload"
        Me.tsActionForceFreshUpload.Size = New System.Drawing.Size(186, 22)
        Me.tsActionForceFreshUpload.Text = "Fresh rebuild/upload"
        '
        'tsSeparator1
        '
        Me.tsSeparator1.Name = "tsSeparator1"
        Me.tsSeparator1.Size = New System.Drawing.Size(6, 28)
        '
        'tsRefresh
        '
        Me.tsRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsRefresh.Name = "tsRefresh"
        Me.tsRefresh.Size = New System.Drawing.Size(50, 25)
        Me.tsRefresh.Text = "Refresh"
        '
        'tsCancelAutoSubmit
        '
        Me.tsCancelAutoSubmit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsCancelAutoSubmit.Enabled = False
        Me.tsCancelAutoSubmit.Name = "tsCancelAutoSubmit"
        Me.tsCancelAutoSubmit.Size = New System.Drawing.Size(131, 25)
        Me.tsCancelAutoSubmit.Text = "Cancel auto submit (0)"
        '
        'tsSelectedCount
        '
        Me.tsSelectedCount.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsSelectedCount.Name = "tsSelectedCount"
        Me.tsSelectedCount.Size = New System.Drawing.Size(59, 25)
        Me.tsSelectedCount.Text = "0 selected"
        '
        'dgvOutbox
        '
        Me.dgvOutbox.AllowUserToAddRows = False
        Me.dgvOutbox.AllowUserToDeleteRows = False
        Me.dgvOutbox.AllowUserToResizeRows = False
        Me.dgvOutbox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOutbox.Location = New System.Drawing.Point(0, 32)
        Me.dgvOutbox.Margin = New System.Windows.Forms.Padding(0)
        Me.dgvOutbox.Name = "dgvOutbox"
        Me.dgvOutbox.RowHeadersVisible = False
        Me.dgvOutbox.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOutbox.Size = New System.Drawing.Size(1256, 280)
        Me.dgvOutbox.TabIndex = 1
        '
        'outboxPagerPanel
        '
        Me.outboxPagerPanel.Controls.Add(Me.btnPrevPage)
        Me.outboxPagerPanel.Controls.Add(Me.lblPageInfo)
        Me.outboxPagerPanel.Controls.Add(Me.btnNextPage)
        Me.outboxPagerPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.outboxPagerPanel.Location = New System.Drawing.Point(3, 315)
        Me.outboxPagerPanel.Name = "outboxPagerPanel"
        Me.outboxPagerPanel.Padding = New System.Windows.Forms.Padding(6, 3, 6, 0)
        Me.outboxPagerPanel.Size = New System.Drawing.Size(1250, 32)
        Me.outboxPagerPanel.TabIndex = 2
        '
        'btnPrevPage
        '
        Me.btnPrevPage.Location = New System.Drawing.Point(9, 6)
        Me.btnPrevPage.MinimumSize = New System.Drawing.Size(72, 29)
        Me.btnPrevPage.Name = "btnPrevPage"
        Me.btnPrevPage.Size = New System.Drawing.Size(75, 29)
        Me.btnPrevPage.TabIndex = 0
        Me.btnPrevPage.Text = "Previous"
        Me.btnPrevPage.UseVisualStyleBackColor = True
        '
        'lblPageInfo
        '
        Me.lblPageInfo.AutoSize = True
        Me.lblPageInfo.Location = New System.Drawing.Point(97, 10)
        Me.lblPageInfo.Margin = New System.Windows.Forms.Padding(10, 7, 10, 0)
        Me.lblPageInfo.MinimumSize = New System.Drawing.Size(260, 20)
        Me.lblPageInfo.Name = "lblPageInfo"
        Me.lblPageInfo.Size = New System.Drawing.Size(260, 20)
        Me.lblPageInfo.TabIndex = 1
        Me.lblPageInfo.Text = "Page 1 of 1 (0 records)"
        '
        'btnNextPage
        '
        Me.btnNextPage.Location = New System.Drawing.Point(370, 6)
        Me.btnNextPage.MinimumSize = New System.Drawing.Size(72, 29)
        Me.btnNextPage.Name = "btnNextPage"
        Me.btnNextPage.Size = New System.Drawing.Size(75, 29)
        Me.btnNextPage.TabIndex = 2
        Me.btnNextPage.Text = "Next"
        Me.btnNextPage.UseVisualStyleBackColor = True
        '
        'statusStrip
        '
        Me.statusStrip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.statusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.statusStrip.Location = New System.Drawing.Point(8, 688)
        Me.statusStrip.Name = "statusStrip"
        Me.statusStrip.Size = New System.Drawing.Size(1264, 24)
        Me.statusStrip.TabIndex = 4
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(39, 19)
        Me.lblStatus.Text = "Ready"
        '
        'filterErrorProvider
        '
        Me.filterErrorProvider.ContainerControl = Me
        '
        'deviceStatusPanel
        '
        Me.deviceStatusPanel.Location = New System.Drawing.Point(0, 0)
        Me.deviceStatusPanel.Name = "deviceStatusPanel"
        Me.deviceStatusPanel.Size = New System.Drawing.Size(200, 100)
        Me.deviceStatusPanel.TabIndex = 0
        Me.deviceStatusPanel.Visible = False
        '
        'lblDeviceIdentityStatus
        '
        Me.lblDeviceIdentityStatus.Location = New System.Drawing.Point(0, 0)
        Me.lblDeviceIdentityStatus.Name = "lblDeviceIdentityStatus"
        Me.lblDeviceIdentityStatus.Size = New System.Drawing.Size(100, 23)
        Me.lblDeviceIdentityStatus.TabIndex = 0
        '
        'lblDeviceEnvironmentStatus
        '
        Me.lblDeviceEnvironmentStatus.Location = New System.Drawing.Point(0, 0)
        Me.lblDeviceEnvironmentStatus.Name = "lblDeviceEnvironmentStatus"
        Me.lblDeviceEnvironmentStatus.Size = New System.Drawing.Size(100, 23)
        Me.lblDeviceEnvironmentStatus.TabIndex = 0
        '
        'lblDeviceLifecycleStatus
        '
        Me.lblDeviceLifecycleStatus.Location = New System.Drawing.Point(0, 0)
        Me.lblDeviceLifecycleStatus.Name = "lblDeviceLifecycleStatus"
        Me.lblDeviceLifecycleStatus.Size = New System.Drawing.Size(100, 23)
        Me.lblDeviceLifecycleStatus.TabIndex = 0
        '
        'lblDeviceCertificateStatus
        '
        Me.lblDeviceCertificateStatus.Location = New System.Drawing.Point(0, 0)
        Me.lblDeviceCertificateStatus.Name = "lblDeviceCertificateStatus"
        Me.lblDeviceCertificateStatus.Size = New System.Drawing.Size(100, 23)
        Me.lblDeviceCertificateStatus.TabIndex = 0
        '
        'lblDeviceReadyStatus
        '
        Me.lblDeviceReadyStatus.Location = New System.Drawing.Point(0, 0)
        Me.lblDeviceReadyStatus.Name = "lblDeviceReadyStatus"
        Me.lblDeviceReadyStatus.Size = New System.Drawing.Size(100, 23)
        Me.lblDeviceReadyStatus.TabIndex = 0
        '
        'lblDeviceCheckedStatus
        '
        Me.lblDeviceCheckedStatus.Location = New System.Drawing.Point(0, 0)
        Me.lblDeviceCheckedStatus.Name = "lblDeviceCheckedStatus"
        Me.lblDeviceCheckedStatus.Size = New System.Drawing.Size(100, 23)
        Me.lblDeviceCheckedStatus.TabIndex = 0
        '
        'actionPanel
        '
        Me.actionPanel.Location = New System.Drawing.Point(0, 0)
        Me.actionPanel.Name = "actionPanel"
        Me.actionPanel.Size = New System.Drawing.Size(200, 100)
        Me.actionPanel.TabIndex = 0
        Me.actionPanel.Visible = False
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(0, 0)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnRefresh.TabIndex = 0
        Me.btnRefresh.Text = "Refresh"
        '
        'btnQueueSelected
        '
        Me.btnQueueSelected.Location = New System.Drawing.Point(0, 0)
        Me.btnQueueSelected.Name = "btnQueueSelected"
        Me.btnQueueSelected.Size = New System.Drawing.Size(75, 23)
        Me.btnQueueSelected.TabIndex = 0
        Me.btnQueueSelected.Text = "Queue selected"
        '
        'btnUploadNow
        '
        Me.btnUploadNow.Location = New System.Drawing.Point(0, 0)
        Me.btnUploadNow.Name = "btnUploadNow"
        Me.btnUploadNow.Size = New System.Drawing.Size(75, 23)
        Me.btnUploadNow.TabIndex = 0
        Me.btnUploadNow.Text = "Upload now"
        '
        'btnRetryQueue
        '
        Me.btnRetryQueue.Location = New System.Drawing.Point(0, 0)
        Me.btnRetryQueue.Name = "btnRetryQueue"
        Me.btnRetryQueue.Size = New System.Drawing.Size(75, 23)
        Me.btnRetryQueue.TabIndex = 0
        Me.btnRetryQueue.Text = "Retry queue"
        '
        'btnRetryNow
        '
        Me.btnRetryNow.Location = New System.Drawing.Point(0, 0)
        Me.btnRetryNow.Name = "btnRetryNow"
        Me.btnRetryNow.Size = New System.Drawing.Size(75, 23)
        Me.btnRetryNow.TabIndex = 0
        Me.btnRetryNow.Text = "Retry now"
        '
        'btnDetails
        '
        Me.btnDetails.Location = New System.Drawing.Point(0, 0)
        Me.btnDetails.Name = "btnDetails"
        Me.btnDetails.Size = New System.Drawing.Size(75, 23)
        Me.btnDetails.TabIndex = 0
        Me.btnDetails.Text = "Details"
        '
        'splitMain
        '
        Me.splitMain.Location = New System.Drawing.Point(0, 0)
        Me.splitMain.Name = "splitMain"
        Me.splitMain.Size = New System.Drawing.Size(150, 100)
        Me.splitMain.TabIndex = 0
        Me.splitMain.Visible = False
        '
        'rightSplit
        '
        Me.rightSplit.Location = New System.Drawing.Point(0, 0)
        Me.rightSplit.Name = "rightSplit"
        Me.rightSplit.Size = New System.Drawing.Size(150, 100)
        Me.rightSplit.TabIndex = 0
        Me.rightSplit.Visible = False
        '
        'deviceGridCard
        '
        Me.deviceGridCard.BackColor = System.Drawing.Color.White
        '
        'deviceGridCard.BodyPanel
        '
        Me.deviceGridCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.deviceGridCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.deviceGridCard.BodyPanel.Location = New System.Drawing.Point(1, 43)
        Me.deviceGridCard.BodyPanel.Margin = New System.Windows.Forms.Padding(1)
        Me.deviceGridCard.BodyPanel.Name = "contentPanel"
        Me.deviceGridCard.BodyPanel.Size = New System.Drawing.Size(676, 214)
        Me.deviceGridCard.BodyPanel.TabIndex = 1
        Me.deviceGridCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.deviceGridCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.deviceGridCard.Location = New System.Drawing.Point(0, 0)
        Me.deviceGridCard.Name = "deviceGridCard"
        Me.deviceGridCard.Size = New System.Drawing.Size(680, 260)
        Me.deviceGridCard.SummaryText = "Qty: 0"
        Me.deviceGridCard.TabIndex = 0
        Me.deviceGridCard.Title = "Grid"
        Me.deviceGridCard.Visible = False
        '
        'dgvDeviceStatus
        '
        Me.dgvDeviceStatus.Location = New System.Drawing.Point(0, 0)
        Me.dgvDeviceStatus.Name = "dgvDeviceStatus"
        Me.dgvDeviceStatus.Size = New System.Drawing.Size(240, 150)
        Me.dgvDeviceStatus.TabIndex = 0
        '
        'resultsGridCard
        '
        Me.resultsGridCard.BackColor = System.Drawing.Color.White
        '
        'resultsGridCard.BodyPanel
        '
        Me.resultsGridCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.resultsGridCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.resultsGridCard.BodyPanel.Location = New System.Drawing.Point(1, 43)
        Me.resultsGridCard.BodyPanel.Margin = New System.Windows.Forms.Padding(1)
        Me.resultsGridCard.BodyPanel.Name = "contentPanel"
        Me.resultsGridCard.BodyPanel.Size = New System.Drawing.Size(676, 214)
        Me.resultsGridCard.BodyPanel.TabIndex = 1
        Me.resultsGridCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.resultsGridCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.resultsGridCard.Location = New System.Drawing.Point(0, 0)
        Me.resultsGridCard.Name = "resultsGridCard"
        Me.resultsGridCard.Size = New System.Drawing.Size(680, 260)
        Me.resultsGridCard.SummaryText = "Qty: 0"
        Me.resultsGridCard.TabIndex = 0
        Me.resultsGridCard.Title = "Grid"
        Me.resultsGridCard.Visible = False
        '
        'dgvOperationResults
        '
        Me.dgvOperationResults.Location = New System.Drawing.Point(0, 0)
        Me.dgvOperationResults.Name = "dgvOperationResults"
        Me.dgvOperationResults.Size = New System.Drawing.Size(240, 150)
        Me.dgvOperationResults.TabIndex = 0
        '
        'frm_maxplus_zatca_management
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1280, 720)
        Me.Controls.Add(Me.mainLayout)
        Me.DoubleBuffered = True
        Me.MinimumSize = New System.Drawing.Size(1050, 650)
        Me.Name = "frm_maxplus_zatca_management"
        Me.Text = "Max Plus ZATCA Management"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.mainLayout.ResumeLayout(False)
        Me.mainLayout.PerformLayout()
        Me.titleActionBar.LeftPanel.ResumeLayout(False)
        Me.titleActionBar.RightPanel.ResumeLayout(False)
        Me.titleActionBar.RightPanel.PerformLayout()
        Me.titleStack.ResumeLayout(False)
        Me.filterCard.BodyPanel.ResumeLayout(False)
        Me.filterLayout.ResumeLayout(False)
        CType(Me.nudLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.operationCard.BodyPanel.ResumeLayout(False)
        Me.operationLayout.ResumeLayout(False)
        Me.outboxGridCard.BodyPanel.ResumeLayout(False)
        Me.outboxGridLayout.ResumeLayout(False)
        Me.outboxGridLayout.PerformLayout()
        Me.documentToolStrip.ResumeLayout(False)
        Me.documentToolStrip.PerformLayout()
        CType(Me.dgvOutbox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.outboxPagerPanel.ResumeLayout(False)
        Me.outboxPagerPanel.PerformLayout()
        Me.statusStrip.ResumeLayout(False)
        Me.statusStrip.PerformLayout()
        CType(Me.filterErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitMain.ResumeLayout(False)
        CType(Me.rightSplit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.rightSplit.ResumeLayout(False)
        CType(Me.dgvDeviceStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvOperationResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents mainLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents titleActionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents titleStack As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblSubTitle As System.Windows.Forms.Label
    Friend WithEvents btnSettings As System.Windows.Forms.Button
    Friend WithEvents btnRefreshService As System.Windows.Forms.Button
    Friend WithEvents lblServiceStatus As System.Windows.Forms.Label
    Friend WithEvents filterCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents filterLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmbProfile As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents dtFrom As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents dtTo As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents cmbStatus As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents cmbSource As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents cmbInvoiceType As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents txtBranch As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents nudLimit As MaxBootstrapWinFormsControls.usrBsNumericField
    Friend WithEvents operationCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents operationLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblOperationStatus As System.Windows.Forms.Label
    Friend WithEvents prgOperation As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCancelOperation As System.Windows.Forms.Button
    Friend WithEvents outboxGridCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents outboxGridLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents documentToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tsSelectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsClearSelection As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsActions As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsActionDetails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsActionQueue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsActionUpload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsActionRetryQueue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsActionRetryNow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsActionForceFreshUpload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsCancelAutoSubmit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSelectedCount As System.Windows.Forms.ToolStripLabel
    Friend WithEvents dgvOutbox As System.Windows.Forms.DataGridView
    Friend WithEvents outboxPagerPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnPrevPage As System.Windows.Forms.Button
    Friend WithEvents lblPageInfo As System.Windows.Forms.Label
    Friend WithEvents btnNextPage As System.Windows.Forms.Button
    Friend WithEvents statusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents filterErrorProvider As System.Windows.Forms.ErrorProvider

    Friend WithEvents deviceStatusPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblDeviceIdentityStatus As System.Windows.Forms.Label
    Friend WithEvents lblDeviceEnvironmentStatus As System.Windows.Forms.Label
    Friend WithEvents lblDeviceLifecycleStatus As System.Windows.Forms.Label
    Friend WithEvents lblDeviceCertificateStatus As System.Windows.Forms.Label
    Friend WithEvents lblDeviceReadyStatus As System.Windows.Forms.Label
    Friend WithEvents lblDeviceCheckedStatus As System.Windows.Forms.Label
    Friend WithEvents actionPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnQueueSelected As System.Windows.Forms.Button
    Friend WithEvents btnUploadNow As System.Windows.Forms.Button
    Friend WithEvents btnRetryQueue As System.Windows.Forms.Button
    Friend WithEvents btnRetryNow As System.Windows.Forms.Button
    Friend WithEvents btnDetails As System.Windows.Forms.Button
    Friend WithEvents splitMain As System.Windows.Forms.SplitContainer
    Friend WithEvents rightSplit As System.Windows.Forms.SplitContainer
    Friend WithEvents deviceGridCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents dgvDeviceStatus As System.Windows.Forms.DataGridView
    Friend WithEvents resultsGridCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents dgvOperationResults As System.Windows.Forms.DataGridView

End Class
