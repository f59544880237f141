<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_financial_period_close
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnValidate = New System.Windows.Forms.ToolStripButton()
        Me.btnViewExceptions = New System.Windows.Forms.ToolStripButton()
        Me.btnSoftClose = New System.Windows.Forms.ToolStripButton()
        Me.btnHardClose = New System.Windows.Forms.ToolStripButton()
        Me.btnYearEndClose = New System.Windows.Forms.ToolStripButton()
        Me.btnGenerateOpen = New System.Windows.Forms.ToolStripButton()
        Me.btnReopen = New System.Windows.Forms.ToolStripButton()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.grpScope = New System.Windows.Forms.GroupBox()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtClosingDate = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblCloseModeInfo = New System.Windows.Forms.Label()
        Me.cmbCloseMode = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbPeriod = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbFiscalYear = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabOverview = New System.Windows.Forms.TabPage()
        Me.dgvHistory = New System.Windows.Forms.DataGridView()
        Me.grpSummary = New System.Windows.Forms.GroupBox()
        Me.txtNextPeriod = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtStoreStatus = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtWarnings = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtBlocking = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtLastClose = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtJournalCount = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tabStore = New System.Windows.Forms.TabPage()
        Me.btnMarkStorePending = New System.Windows.Forms.Button()
        Me.btnMarkStoreDone = New System.Windows.Forms.Button()
        Me.lblStoreGuide = New System.Windows.Forms.Label()
        Me.dgvStoreChecklist = New System.Windows.Forms.DataGridView()
        Me.tabValidation = New System.Windows.Forms.TabPage()
        Me.dgvValidation = New System.Windows.Forms.DataGridView()
        Me.grpValidation = New System.Windows.Forms.GroupBox()
        Me.txtInfoCount = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtWarningCount = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtBlockingCount = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tabExecution = New System.Windows.Forms.TabPage()
        Me.lstSteps = New System.Windows.Forms.ListBox()
        Me.grpExecution = New System.Windows.Forms.GroupBox()
        Me.lblExecutionHint = New System.Windows.Forms.Label()
        Me.txtRetainedEarnings = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.chkForceBalanceRefresh = New System.Windows.Forms.CheckBox()
        Me.chkAllowAdjustment = New System.Windows.Forms.CheckBox()
        Me.grpProgress = New System.Windows.Forms.GroupBox()
        Me.lblWizardStep = New System.Windows.Forms.Label()
        Me.btnWizardBack = New System.Windows.Forms.Button()
        Me.btnWizardNext = New System.Windows.Forms.Button()
        Me.btnWizardRun = New System.Windows.Forms.Button()
        Me.lblProgressStatus = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ToolStrip1.SuspendLayout()
        Me.grpScope.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabOverview.SuspendLayout()
        CType(Me.dgvHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSummary.SuspendLayout()
        Me.tabStore.SuspendLayout()
        CType(Me.dgvStoreChecklist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabValidation.SuspendLayout()
        CType(Me.dgvValidation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpValidation.SuspendLayout()
        Me.tabExecution.SuspendLayout()
        Me.grpExecution.SuspendLayout()
        Me.grpProgress.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnValidate, Me.btnViewExceptions, Me.btnSoftClose, Me.btnHardClose, Me.btnYearEndClose, Me.btnGenerateOpen, Me.btnReopen, Me.btnPrint, Me.closebutton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1468, 66)
        Me.ToolStrip1.TabIndex = 3
        '
        'btnValidate
        '
        Me.btnValidate.AutoSize = False
        Me.btnValidate.Image = My.Resources.Resources.filefind
        Me.btnValidate.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnValidate.Name = "btnValidate"
        Me.btnValidate.Size = New System.Drawing.Size(90, 51)
        Me.btnValidate.Text = "Validate"
        '
        'btnViewExceptions
        '
        Me.btnViewExceptions.AutoSize = False
        Me.btnViewExceptions.Image = My.Resources.Resources.Internet_Search
        Me.btnViewExceptions.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnViewExceptions.Name = "btnViewExceptions"
        Me.btnViewExceptions.Size = New System.Drawing.Size(125, 51)
        Me.btnViewExceptions.Text = "Exceptions"
        '
        'btnSoftClose
        '
        Me.btnSoftClose.AutoSize = False
        Me.btnSoftClose.Image = My.Resources.Resources.Save
        Me.btnSoftClose.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSoftClose.Name = "btnSoftClose"
        Me.btnSoftClose.Size = New System.Drawing.Size(95, 51)
        Me.btnSoftClose.Text = "Soft Close"
        '
        'btnHardClose
        '
        Me.btnHardClose.AutoSize = False
        Me.btnHardClose.Image = My.Resources.Resources.Save
        Me.btnHardClose.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnHardClose.Name = "btnHardClose"
        Me.btnHardClose.Size = New System.Drawing.Size(95, 51)
        Me.btnHardClose.Text = "Hard Close"
        '
        'btnYearEndClose
        '
        Me.btnYearEndClose.AutoSize = False
        Me.btnYearEndClose.Image = My.Resources.Resources.Save
        Me.btnYearEndClose.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnYearEndClose.Name = "btnYearEndClose"
        Me.btnYearEndClose.Size = New System.Drawing.Size(95, 51)
        Me.btnYearEndClose.Text = "Year-End"
        '
        'btnGenerateOpen
        '
        Me.btnGenerateOpen.AutoSize = False
        Me.btnGenerateOpen.Image = My.Resources.Resources.Save
        Me.btnGenerateOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnGenerateOpen.Name = "btnGenerateOpen"
        Me.btnGenerateOpen.Size = New System.Drawing.Size(120, 51)
        Me.btnGenerateOpen.Text = "Generate OPEN"
        '
        'btnReopen
        '
        Me.btnReopen.AutoSize = False
        Me.btnReopen.Image = My.Resources.Resources._New
        Me.btnReopen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnReopen.Name = "btnReopen"
        Me.btnReopen.Size = New System.Drawing.Size(85, 51)
        Me.btnReopen.Text = "Reopen"
        '
        'btnPrint
        '
        Me.btnPrint.AutoSize = False
        Me.btnPrint.Image = My.Resources.Resources.Printer
        Me.btnPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(75, 51)
        Me.btnPrint.Text = "Print"
        '
        'closebutton
        '
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(73, 63)
        Me.closebutton.Text = "Close"
        '
        'grpScope
        '
        Me.grpScope.Controls.Add(Me.txtStatus)
        Me.grpScope.Controls.Add(Me.Label5)
        Me.grpScope.Controls.Add(Me.dtClosingDate)
        Me.grpScope.Controls.Add(Me.Label4)
        Me.grpScope.Controls.Add(Me.lblCloseModeInfo)
        Me.grpScope.Controls.Add(Me.cmbCloseMode)
        Me.grpScope.Controls.Add(Me.Label3)
        Me.grpScope.Controls.Add(Me.cmbPeriod)
        Me.grpScope.Controls.Add(Me.Label2)
        Me.grpScope.Controls.Add(Me.cmbFiscalYear)
        Me.grpScope.Controls.Add(Me.Label1)
        Me.grpScope.Location = New System.Drawing.Point(16, 74)
        Me.grpScope.Name = "grpScope"
        Me.grpScope.Size = New System.Drawing.Size(1437, 110)
        Me.grpScope.TabIndex = 2
        Me.grpScope.TabStop = False
        Me.grpScope.Text = "Close Scope"
        '
        'txtStatus
        '
        Me.txtStatus.Location = New System.Drawing.Point(1190, 34)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.Size = New System.Drawing.Size(218, 22)
        Me.txtStatus.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(1136, 37)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 17)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Status"
        '
        'dtClosingDate
        '
        Me.dtClosingDate.Location = New System.Drawing.Point(878, 34)
        Me.dtClosingDate.Name = "dtClosingDate"
        Me.dtClosingDate.Size = New System.Drawing.Size(230, 22)
        Me.dtClosingDate.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(785, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 17)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Closing Date"
        '
        'lblCloseModeInfo
        '
        Me.lblCloseModeInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCloseModeInfo.Location = New System.Drawing.Point(533, 62)
        Me.lblCloseModeInfo.Name = "lblCloseModeInfo"
        Me.lblCloseModeInfo.Size = New System.Drawing.Size(430, 42)
        Me.lblCloseModeInfo.TabIndex = 17
        '
        'cmbCloseMode
        '
        Me.cmbCloseMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCloseMode.Location = New System.Drawing.Point(533, 34)
        Me.cmbCloseMode.Name = "cmbCloseMode"
        Me.cmbCloseMode.Size = New System.Drawing.Size(206, 24)
        Me.cmbCloseMode.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(448, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Close Mode"
        '
        'cmbPeriod
        '
        Me.cmbPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPeriod.Location = New System.Drawing.Point(299, 34)
        Me.cmbPeriod.Name = "cmbPeriod"
        Me.cmbPeriod.Size = New System.Drawing.Size(118, 24)
        Me.cmbPeriod.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(246, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 17)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Period"
        '
        'cmbFiscalYear
        '
        Me.cmbFiscalYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFiscalYear.Location = New System.Drawing.Point(106, 34)
        Me.cmbFiscalYear.Name = "cmbFiscalYear"
        Me.cmbFiscalYear.Size = New System.Drawing.Size(118, 24)
        Me.cmbFiscalYear.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 17)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Fiscal Year"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabOverview)
        Me.TabControl1.Controls.Add(Me.tabStore)
        Me.TabControl1.Controls.Add(Me.tabValidation)
        Me.TabControl1.Controls.Add(Me.tabExecution)
        Me.TabControl1.Location = New System.Drawing.Point(16, 192)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1437, 547)
        Me.TabControl1.TabIndex = 1
        '
        'tabOverview
        '
        Me.tabOverview.Controls.Add(Me.dgvHistory)
        Me.tabOverview.Controls.Add(Me.grpSummary)
        Me.tabOverview.Location = New System.Drawing.Point(4, 25)
        Me.tabOverview.Name = "tabOverview"
        Me.tabOverview.Size = New System.Drawing.Size(1429, 518)
        Me.tabOverview.TabIndex = 0
        Me.tabOverview.Text = "Overview"
        '
        'dgvHistory
        '
        Me.dgvHistory.AllowUserToAddRows = False
        Me.dgvHistory.AllowUserToDeleteRows = False
        Me.dgvHistory.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvHistory.Location = New System.Drawing.Point(17, 177)
        Me.dgvHistory.Name = "dgvHistory"
        Me.dgvHistory.ReadOnly = True
        Me.dgvHistory.Size = New System.Drawing.Size(1394, 349)
        Me.dgvHistory.TabIndex = 0
        '
        'grpSummary
        '
        Me.grpSummary.Controls.Add(Me.txtNextPeriod)
        Me.grpSummary.Controls.Add(Me.Label11)
        Me.grpSummary.Controls.Add(Me.txtStoreStatus)
        Me.grpSummary.Controls.Add(Me.Label10)
        Me.grpSummary.Controls.Add(Me.txtWarnings)
        Me.grpSummary.Controls.Add(Me.Label9)
        Me.grpSummary.Controls.Add(Me.txtBlocking)
        Me.grpSummary.Controls.Add(Me.Label8)
        Me.grpSummary.Controls.Add(Me.txtLastClose)
        Me.grpSummary.Controls.Add(Me.Label7)
        Me.grpSummary.Controls.Add(Me.txtJournalCount)
        Me.grpSummary.Controls.Add(Me.Label6)
        Me.grpSummary.Location = New System.Drawing.Point(17, 18)
        Me.grpSummary.Name = "grpSummary"
        Me.grpSummary.Size = New System.Drawing.Size(1394, 143)
        Me.grpSummary.TabIndex = 1
        Me.grpSummary.TabStop = False
        Me.grpSummary.Text = "Period Summary"
        '
        'txtNextPeriod
        '
        Me.txtNextPeriod.Location = New System.Drawing.Point(1094, 88)
        Me.txtNextPeriod.Name = "txtNextPeriod"
        Me.txtNextPeriod.ReadOnly = True
        Me.txtNextPeriod.Size = New System.Drawing.Size(264, 22)
        Me.txtNextPeriod.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(1016, 91)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(81, 17)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Next Period"
        '
        'txtStoreStatus
        '
        Me.txtStoreStatus.Location = New System.Drawing.Point(601, 88)
        Me.txtStoreStatus.Name = "txtStoreStatus"
        Me.txtStoreStatus.ReadOnly = True
        Me.txtStoreStatus.Size = New System.Drawing.Size(374, 22)
        Me.txtStoreStatus.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(519, 91)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(81, 17)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Store Close"
        '
        'txtWarnings
        '
        Me.txtWarnings.Location = New System.Drawing.Point(331, 88)
        Me.txtWarnings.Name = "txtWarnings"
        Me.txtWarnings.ReadOnly = True
        Me.txtWarnings.Size = New System.Drawing.Size(126, 22)
        Me.txtWarnings.TabIndex = 4
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(255, 91)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(68, 17)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Warnings"
        '
        'txtBlocking
        '
        Me.txtBlocking.Location = New System.Drawing.Point(108, 88)
        Me.txtBlocking.Name = "txtBlocking"
        Me.txtBlocking.ReadOnly = True
        Me.txtBlocking.Size = New System.Drawing.Size(120, 22)
        Me.txtBlocking.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 91)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(105, 17)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Blocking Issues"
        '
        'txtLastClose
        '
        Me.txtLastClose.Location = New System.Drawing.Point(601, 39)
        Me.txtLastClose.Name = "txtLastClose"
        Me.txtLastClose.ReadOnly = True
        Me.txtLastClose.Size = New System.Drawing.Size(757, 22)
        Me.txtLastClose.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(519, 42)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(74, 17)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Last Close"
        '
        'txtJournalCount
        '
        Me.txtJournalCount.Location = New System.Drawing.Point(108, 39)
        Me.txtJournalCount.Name = "txtJournalCount"
        Me.txtJournalCount.ReadOnly = True
        Me.txtJournalCount.Size = New System.Drawing.Size(120, 22)
        Me.txtJournalCount.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 17)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Journal Count"
        '
        'tabStore
        '
        Me.tabStore.Controls.Add(Me.btnMarkStorePending)
        Me.tabStore.Controls.Add(Me.btnMarkStoreDone)
        Me.tabStore.Controls.Add(Me.lblStoreGuide)
        Me.tabStore.Controls.Add(Me.dgvStoreChecklist)
        Me.tabStore.Location = New System.Drawing.Point(4, 25)
        Me.tabStore.Name = "tabStore"
        Me.tabStore.Size = New System.Drawing.Size(1429, 542)
        Me.tabStore.TabIndex = 1
        Me.tabStore.Text = "Store Closing"
        '
        'btnMarkStorePending
        '
        Me.btnMarkStorePending.Location = New System.Drawing.Point(172, 22)
        Me.btnMarkStorePending.Name = "btnMarkStorePending"
        Me.btnMarkStorePending.Size = New System.Drawing.Size(143, 32)
        Me.btnMarkStorePending.TabIndex = 0
        Me.btnMarkStorePending.Text = "Mark Pending"
        '
        'btnMarkStoreDone
        '
        Me.btnMarkStoreDone.Location = New System.Drawing.Point(16, 22)
        Me.btnMarkStoreDone.Name = "btnMarkStoreDone"
        Me.btnMarkStoreDone.Size = New System.Drawing.Size(143, 32)
        Me.btnMarkStoreDone.TabIndex = 1
        Me.btnMarkStoreDone.Text = "Mark Completed"
        '
        'lblStoreGuide
        '
        Me.lblStoreGuide.Location = New System.Drawing.Point(341, 16)
        Me.lblStoreGuide.Name = "lblStoreGuide"
        Me.lblStoreGuide.Size = New System.Drawing.Size(1069, 43)
        Me.lblStoreGuide.TabIndex = 2
        Me.lblStoreGuide.Text = "Complete stock count, approve variances, finalize valuation, and lock all target " &
    "stores before hard close."
        '
        'dgvStoreChecklist
        '
        Me.dgvStoreChecklist.AllowUserToAddRows = False
        Me.dgvStoreChecklist.AllowUserToDeleteRows = False
        Me.dgvStoreChecklist.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvStoreChecklist.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvStoreChecklist.Location = New System.Drawing.Point(16, 74)
        Me.dgvStoreChecklist.Name = "dgvStoreChecklist"
        Me.dgvStoreChecklist.Size = New System.Drawing.Size(1394, 452)
        Me.dgvStoreChecklist.TabIndex = 3
        '
        'tabValidation
        '
        Me.tabValidation.Controls.Add(Me.dgvValidation)
        Me.tabValidation.Controls.Add(Me.grpValidation)
        Me.tabValidation.Location = New System.Drawing.Point(4, 25)
        Me.tabValidation.Name = "tabValidation"
        Me.tabValidation.Size = New System.Drawing.Size(1429, 542)
        Me.tabValidation.TabIndex = 2
        Me.tabValidation.Text = "Validation"
        '
        'dgvValidation
        '
        Me.dgvValidation.AllowUserToAddRows = False
        Me.dgvValidation.AllowUserToDeleteRows = False
        Me.dgvValidation.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvValidation.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvValidation.Location = New System.Drawing.Point(17, 114)
        Me.dgvValidation.Name = "dgvValidation"
        Me.dgvValidation.ReadOnly = True
        Me.dgvValidation.Size = New System.Drawing.Size(1393, 412)
        Me.dgvValidation.TabIndex = 0
        '
        'grpValidation
        '
        Me.grpValidation.Controls.Add(Me.txtInfoCount)
        Me.grpValidation.Controls.Add(Me.Label14)
        Me.grpValidation.Controls.Add(Me.txtWarningCount)
        Me.grpValidation.Controls.Add(Me.Label13)
        Me.grpValidation.Controls.Add(Me.txtBlockingCount)
        Me.grpValidation.Controls.Add(Me.Label12)
        Me.grpValidation.Location = New System.Drawing.Point(17, 18)
        Me.grpValidation.Name = "grpValidation"
        Me.grpValidation.Size = New System.Drawing.Size(1393, 78)
        Me.grpValidation.TabIndex = 1
        Me.grpValidation.TabStop = False
        Me.grpValidation.Text = "Validation Totals"
        '
        'txtInfoCount
        '
        Me.txtInfoCount.Location = New System.Drawing.Point(584, 35)
        Me.txtInfoCount.Name = "txtInfoCount"
        Me.txtInfoCount.ReadOnly = True
        Me.txtInfoCount.Size = New System.Drawing.Size(120, 22)
        Me.txtInfoCount.TabIndex = 0
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(540, 38)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(31, 17)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "Info"
        '
        'txtWarningCount
        '
        Me.txtWarningCount.Location = New System.Drawing.Point(345, 35)
        Me.txtWarningCount.Name = "txtWarningCount"
        Me.txtWarningCount.ReadOnly = True
        Me.txtWarningCount.Size = New System.Drawing.Size(120, 22)
        Me.txtWarningCount.TabIndex = 2
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(269, 38)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(68, 17)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Warnings"
        '
        'txtBlockingCount
        '
        Me.txtBlockingCount.Location = New System.Drawing.Point(129, 35)
        Me.txtBlockingCount.Name = "txtBlockingCount"
        Me.txtBlockingCount.ReadOnly = True
        Me.txtBlockingCount.Size = New System.Drawing.Size(120, 22)
        Me.txtBlockingCount.TabIndex = 4
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(16, 38)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(105, 17)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Blocking Issues"
        '
        'tabExecution
        '
        Me.tabExecution.Controls.Add(Me.lstSteps)
        Me.tabExecution.Controls.Add(Me.grpExecution)
        Me.tabExecution.Location = New System.Drawing.Point(4, 25)
        Me.tabExecution.Name = "tabExecution"
        Me.tabExecution.Size = New System.Drawing.Size(1429, 542)
        Me.tabExecution.TabIndex = 3
        Me.tabExecution.Text = "Execution"
        '
        'lstSteps
        '
        Me.lstSteps.FormattingEnabled = True
        Me.lstSteps.ItemHeight = 16
        Me.lstSteps.Location = New System.Drawing.Point(19, 119)
        Me.lstSteps.Name = "lstSteps"
        Me.lstSteps.Size = New System.Drawing.Size(1391, 404)
        Me.lstSteps.TabIndex = 0
        '
        'grpExecution
        '
        Me.grpExecution.Controls.Add(Me.lblExecutionHint)
        Me.grpExecution.Controls.Add(Me.txtRetainedEarnings)
        Me.grpExecution.Controls.Add(Me.Label15)
        Me.grpExecution.Controls.Add(Me.chkForceBalanceRefresh)
        Me.grpExecution.Controls.Add(Me.chkAllowAdjustment)
        Me.grpExecution.Location = New System.Drawing.Point(19, 18)
        Me.grpExecution.Name = "grpExecution"
        Me.grpExecution.Size = New System.Drawing.Size(1391, 82)
        Me.grpExecution.TabIndex = 1
        Me.grpExecution.TabStop = False
        Me.grpExecution.Text = "Execution Options"
        '
        'lblExecutionHint
        '
        Me.lblExecutionHint.Location = New System.Drawing.Point(778, 21)
        Me.lblExecutionHint.Name = "lblExecutionHint"
        Me.lblExecutionHint.Size = New System.Drawing.Size(592, 45)
        Me.lblExecutionHint.TabIndex = 0
        Me.lblExecutionHint.Text = "Year-end close transfers income and expense balances into retained earnings. Hard" &
    " close requires store checklist completion."
        '
        'txtRetainedEarnings
        '
        Me.txtRetainedEarnings.Location = New System.Drawing.Point(573, 34)
        Me.txtRetainedEarnings.Name = "txtRetainedEarnings"
        Me.txtRetainedEarnings.Size = New System.Drawing.Size(167, 22)
        Me.txtRetainedEarnings.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(430, 37)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(125, 17)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Retained Earnings"
        '
        'chkForceBalanceRefresh
        '
        Me.chkForceBalanceRefresh.AutoSize = True
        Me.chkForceBalanceRefresh.Location = New System.Drawing.Point(222, 36)
        Me.chkForceBalanceRefresh.Name = "chkForceBalanceRefresh"
        Me.chkForceBalanceRefresh.Size = New System.Drawing.Size(175, 21)
        Me.chkForceBalanceRefresh.TabIndex = 3
        Me.chkForceBalanceRefresh.Text = "Force Balance Refresh"
        '
        'chkAllowAdjustment
        '
        Me.chkAllowAdjustment.AutoSize = True
        Me.chkAllowAdjustment.Checked = True
        Me.chkAllowAdjustment.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllowAdjustment.Location = New System.Drawing.Point(20, 36)
        Me.chkAllowAdjustment.Name = "chkAllowAdjustment"
        Me.chkAllowAdjustment.Size = New System.Drawing.Size(184, 21)
        Me.chkAllowAdjustment.TabIndex = 4
        Me.chkAllowAdjustment.Text = "Allow Adjustment Entries"
        '
        'grpProgress
        '
        Me.grpProgress.Controls.Add(Me.lblWizardStep)
        Me.grpProgress.Controls.Add(Me.btnWizardBack)
        Me.grpProgress.Controls.Add(Me.btnWizardNext)
        Me.grpProgress.Controls.Add(Me.btnWizardRun)
        Me.grpProgress.Controls.Add(Me.lblProgressStatus)
        Me.grpProgress.Controls.Add(Me.ProgressBar1)
        Me.grpProgress.Location = New System.Drawing.Point(16, 745)
        Me.grpProgress.Name = "grpProgress"
        Me.grpProgress.Size = New System.Drawing.Size(1437, 74)
        Me.grpProgress.TabIndex = 0
        Me.grpProgress.TabStop = False
        Me.grpProgress.Text = "Progress"
        '
        'lblWizardStep
        '
        Me.lblWizardStep.AutoSize = True
        Me.lblWizardStep.Location = New System.Drawing.Point(19, 23)
        Me.lblWizardStep.Name = "lblWizardStep"
        Me.lblWizardStep.Size = New System.Drawing.Size(176, 17)
        Me.lblWizardStep.TabIndex = 0
        Me.lblWizardStep.Text = "Step 1/4: Scope & Summary"
        '
        'btnWizardBack
        '
        Me.btnWizardBack.Location = New System.Drawing.Point(1068, 18)
        Me.btnWizardBack.Name = "btnWizardBack"
        Me.btnWizardBack.Size = New System.Drawing.Size(103, 24)
        Me.btnWizardBack.TabIndex = 1
        Me.btnWizardBack.Text = "Back"
        Me.btnWizardBack.UseVisualStyleBackColor = True
        '
        'btnWizardNext
        '
        Me.btnWizardNext.Location = New System.Drawing.Point(1178, 18)
        Me.btnWizardNext.Name = "btnWizardNext"
        Me.btnWizardNext.Size = New System.Drawing.Size(103, 24)
        Me.btnWizardNext.TabIndex = 2
        Me.btnWizardNext.Text = "Next"
        Me.btnWizardNext.UseVisualStyleBackColor = True
        '
        'btnWizardRun
        '
        Me.btnWizardRun.Location = New System.Drawing.Point(1288, 18)
        Me.btnWizardRun.Name = "btnWizardRun"
        Me.btnWizardRun.Size = New System.Drawing.Size(125, 24)
        Me.btnWizardRun.TabIndex = 3
        Me.btnWizardRun.Text = "Execute Action"
        Me.btnWizardRun.UseVisualStyleBackColor = True
        '
        'lblProgressStatus
        '
        Me.lblProgressStatus.AutoSize = True
        Me.lblProgressStatus.Location = New System.Drawing.Point(334, 23)
        Me.lblProgressStatus.Name = "lblProgressStatus"
        Me.lblProgressStatus.Size = New System.Drawing.Size(209, 17)
        Me.lblProgressStatus.TabIndex = 4
        Me.lblProgressStatus.Text = "Waiting for validation or closing."
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(22, 46)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(1391, 18)
        Me.ProgressBar1.TabIndex = 5
        '
        'frm_financial_period_close
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1468, 831)
        Me.Controls.Add(Me.grpProgress)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.grpScope)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frm_financial_period_close"
        Me.Text = "Financial Period Closing"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.grpScope.ResumeLayout(False)
        Me.grpScope.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tabOverview.ResumeLayout(False)
        CType(Me.dgvHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSummary.ResumeLayout(False)
        Me.grpSummary.PerformLayout()
        Me.tabStore.ResumeLayout(False)
        CType(Me.dgvStoreChecklist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabValidation.ResumeLayout(False)
        CType(Me.dgvValidation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpValidation.ResumeLayout(False)
        Me.grpValidation.PerformLayout()
        Me.tabExecution.ResumeLayout(False)
        Me.grpExecution.ResumeLayout(False)
        Me.grpExecution.PerformLayout()
        Me.grpProgress.ResumeLayout(False)
        Me.grpProgress.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnValidate As ToolStripButton
    Friend WithEvents btnViewExceptions As ToolStripButton
    Friend WithEvents btnSoftClose As ToolStripButton
    Friend WithEvents btnHardClose As ToolStripButton
    Friend WithEvents btnYearEndClose As ToolStripButton
    Friend WithEvents btnGenerateOpen As ToolStripButton
    Friend WithEvents btnReopen As ToolStripButton
    Friend WithEvents btnPrint As ToolStripButton
    Friend WithEvents closebutton As ToolStripButton
    Friend WithEvents grpScope As GroupBox
    Friend WithEvents txtStatus As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents dtClosingDate As DateTimePicker
    Friend WithEvents Label4 As Label
    Friend WithEvents cmbCloseMode As ComboBox
    Friend WithEvents lblCloseModeInfo As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbPeriod As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cmbFiscalYear As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents tabOverview As TabPage
    Friend WithEvents dgvHistory As DataGridView
    Friend WithEvents grpSummary As GroupBox
    Friend WithEvents txtNextPeriod As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents txtStoreStatus As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents txtWarnings As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents txtBlocking As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txtLastClose As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txtJournalCount As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents tabStore As TabPage
    Friend WithEvents btnMarkStorePending As Button
    Friend WithEvents btnMarkStoreDone As Button
    Friend WithEvents lblStoreGuide As Label
    Friend WithEvents dgvStoreChecklist As DataGridView
    Friend WithEvents tabValidation As TabPage
    Friend WithEvents dgvValidation As DataGridView
    Friend WithEvents grpValidation As GroupBox
    Friend WithEvents txtInfoCount As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents txtWarningCount As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents txtBlockingCount As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents tabExecution As TabPage
    Friend WithEvents lstSteps As ListBox
    Friend WithEvents grpExecution As GroupBox
    Friend WithEvents lblExecutionHint As Label
    Friend WithEvents txtRetainedEarnings As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents chkForceBalanceRefresh As CheckBox
    Friend WithEvents chkAllowAdjustment As CheckBox
    Friend WithEvents grpProgress As GroupBox
    Friend WithEvents lblProgressStatus As Label
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents lblWizardStep As Label
    Friend WithEvents btnWizardBack As Button
    Friend WithEvents btnWizardNext As Button
    Friend WithEvents btnWizardRun As Button
End Class
