<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_document_adjustment_master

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
        Me.mainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.toolStrip = New System.Windows.Forms.ToolStrip()
        Me.tsNew = New System.Windows.Forms.ToolStripButton()
        Me.tsSave = New System.Windows.Forms.ToolStripButton()
        Me.tsDeactivate = New System.Windows.Forms.ToolStripButton()
        Me.tsRefresh = New System.Windows.Forms.ToolStripButton()
        Me.tsClose = New System.Windows.Forms.ToolStripButton()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        Me.grpList = New System.Windows.Forms.GroupBox()
        Me.dgvTypes = New System.Windows.Forms.DataGridView()
        Me.grpDetails = New System.Windows.Forms.GroupBox()
        Me.detailLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.lblSort = New System.Windows.Forms.Label()
        Me.nudSort = New System.Windows.Forms.NumericUpDown()
        Me.lblNameEn = New System.Windows.Forms.Label()
        Me.txtNameEn = New System.Windows.Forms.TextBox()
        Me.lblNameAr = New System.Windows.Forms.Label()
        Me.txtNameAr = New System.Windows.Forms.TextBox()
        Me.lblProcessingKind = New System.Windows.Forms.Label()
        Me.cmbProcessingKind = New System.Windows.Forms.ComboBox()
        Me.lblEffectSign = New System.Windows.Forms.Label()
        Me.cmbEffectSign = New System.Windows.Forms.ComboBox()
        Me.lblCalcMode = New System.Windows.Forms.Label()
        Me.cmbCalcMode = New System.Windows.Forms.ComboBox()
        Me.lblTaxBehavior = New System.Windows.Forms.Label()
        Me.cmbTaxBehavior = New System.Windows.Forms.ComboBox()
        Me.lblAllocation = New System.Windows.Forms.Label()
        Me.cmbAllocation = New System.Windows.Forms.ComboBox()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.lblPostingAccount = New System.Windows.Forms.Label()
        Me.txtPostingAccount = New System.Windows.Forms.TextBox()
        Me.lblContraAccount = New System.Windows.Forms.Label()
        Me.txtContraAccount = New System.Windows.Forms.TextBox()
        Me.flagsPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkAffectsTaxBase = New System.Windows.Forms.CheckBox()
        Me.chkAffectsDocumentTotal = New System.Windows.Forms.CheckBox()
        Me.chkAffectsNetDue = New System.Windows.Forms.CheckBox()
        Me.chkAffectsInventoryCost = New System.Windows.Forms.CheckBox()
        Me.chkAllowLandedCost = New System.Windows.Forms.CheckBox()
        Me.lblHint = New System.Windows.Forms.Label()
        Me.mainLayout.SuspendLayout()
        Me.toolStrip.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        Me.grpList.SuspendLayout()
        CType(Me.dgvTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDetails.SuspendLayout()
        Me.detailLayout.SuspendLayout()
        CType(Me.nudSort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flagsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainLayout
        '
        Me.mainLayout.ColumnCount = 1
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Controls.Add(Me.toolStrip, 0, 0)
        Me.mainLayout.Controls.Add(Me.pnlHeader, 0, 1)
        Me.mainLayout.Controls.Add(Me.splitMain, 0, 2)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(0, 0)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.Padding = New System.Windows.Forms.Padding(10)
        Me.mainLayout.RowCount = 3
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Size = New System.Drawing.Size(1184, 681)
        Me.mainLayout.TabIndex = 0
        '
        'toolStrip
        '
        Me.toolStrip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.toolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.toolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsNew, Me.tsSave, Me.tsDeactivate, Me.tsRefresh, Me.tsClose})
        Me.toolStrip.Location = New System.Drawing.Point(10, 10)
        Me.toolStrip.Name = "toolStrip"
        Me.toolStrip.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.toolStrip.Size = New System.Drawing.Size(1164, 40)
        Me.toolStrip.TabIndex = 0
        '
        'tsNew
        '
        Me.tsNew.Image = My.Resources.Resources._New
        Me.tsNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsNew.Name = "tsNew"
        Me.tsNew.Size = New System.Drawing.Size(59, 37)
        Me.tsNew.Text = "New"
        '
        'tsSave
        '
        Me.tsSave.Image = My.Resources.Resources.Save
        Me.tsSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSave.Name = "tsSave"
        Me.tsSave.Size = New System.Drawing.Size(59, 37)
        Me.tsSave.Text = "Save"
        '
        'tsDeactivate
        '
        Me.tsDeactivate.Image = My.Resources.Resources.Delete
        Me.tsDeactivate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsDeactivate.Margin = New System.Windows.Forms.Padding(14, 1, 0, 2)
        Me.tsDeactivate.Name = "tsDeactivate"
        Me.tsDeactivate.Size = New System.Drawing.Size(99, 37)
        Me.tsDeactivate.Text = "Deactivate"
        '
        'tsRefresh
        '
        Me.tsRefresh.Image = My.Resources.Resources.reload
        Me.tsRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsRefresh.Margin = New System.Windows.Forms.Padding(14, 1, 0, 2)
        Me.tsRefresh.Name = "tsRefresh"
        Me.tsRefresh.Size = New System.Drawing.Size(78, 37)
        Me.tsRefresh.Text = "Refresh"
        '
        'tsClose
        '
        Me.tsClose.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsClose.Image = My.Resources.Resources.Closeing
        Me.tsClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsClose.Name = "tsClose"
        Me.tsClose.Size = New System.Drawing.Size(64, 37)
        Me.tsClose.Text = "Close"
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnlHeader.Controls.Add(Me.lblSubtitle)
        Me.pnlHeader.Controls.Add(Me.lblTitle)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHeader.Location = New System.Drawing.Point(13, 53)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Padding = New System.Windows.Forms.Padding(18, 10, 18, 10)
        Me.pnlHeader.Size = New System.Drawing.Size(1158, 72)
        Me.pnlHeader.TabIndex = 1
        '
        'lblSubtitle
        '
        Me.lblSubtitle.AutoEllipsis = True
        Me.lblSubtitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSubtitle.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(86, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(111, Byte), Integer))
        Me.lblSubtitle.Location = New System.Drawing.Point(18, 39)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(1122, 22)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Maintain document, settlement, and landed-cost adjustment setup."
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(23, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(18, 10)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(1122, 29)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Document Adjustments"
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.Location = New System.Drawing.Point(13, 131)
        Me.splitMain.Name = "splitMain"
        '
        'splitMain.Panel1
        '
        Me.splitMain.Panel1.Controls.Add(Me.grpList)
        Me.splitMain.Panel1MinSize = 430
        '
        'splitMain.Panel2
        '
        Me.splitMain.Panel2.Controls.Add(Me.grpDetails)
        Me.splitMain.Panel2MinSize = 500
        Me.splitMain.Size = New System.Drawing.Size(1158, 537)
        Me.splitMain.SplitterDistance = 501
        Me.splitMain.SplitterWidth = 8
        Me.splitMain.TabIndex = 2
        '
        'grpList
        '
        Me.grpList.Controls.Add(Me.dgvTypes)
        Me.grpList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpList.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.grpList.Location = New System.Drawing.Point(0, 0)
        Me.grpList.Name = "grpList"
        Me.grpList.Padding = New System.Windows.Forms.Padding(10, 28, 10, 10)
        Me.grpList.Size = New System.Drawing.Size(501, 537)
        Me.grpList.TabIndex = 0
        Me.grpList.TabStop = False
        Me.grpList.Text = "Adjustment Types"
        '
        'dgvTypes
        '
        Me.dgvTypes.AllowUserToAddRows = False
        Me.dgvTypes.AllowUserToDeleteRows = False
        Me.dgvTypes.BackgroundColor = System.Drawing.Color.White
        Me.dgvTypes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvTypes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTypes.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.dgvTypes.Location = New System.Drawing.Point(10, 44)
        Me.dgvTypes.MultiSelect = False
        Me.dgvTypes.Name = "dgvTypes"
        Me.dgvTypes.ReadOnly = True
        Me.dgvTypes.RowHeadersWidth = 28
        Me.dgvTypes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTypes.Size = New System.Drawing.Size(481, 483)
        Me.dgvTypes.TabIndex = 0
        '
        'grpDetails
        '
        Me.grpDetails.Controls.Add(Me.detailLayout)
        Me.grpDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpDetails.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.grpDetails.Location = New System.Drawing.Point(0, 0)
        Me.grpDetails.Name = "grpDetails"
        Me.grpDetails.Padding = New System.Windows.Forms.Padding(12, 28, 12, 12)
        Me.grpDetails.Size = New System.Drawing.Size(649, 537)
        Me.grpDetails.TabIndex = 0
        Me.grpDetails.TabStop = False
        Me.grpDetails.Text = "Setup Details"
        '
        'detailLayout
        '
        Me.detailLayout.AutoScroll = True
        Me.detailLayout.ColumnCount = 4
        Me.detailLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 128.0!))
        Me.detailLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.detailLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 118.0!))
        Me.detailLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.detailLayout.Controls.Add(Me.lblCode, 0, 0)
        Me.detailLayout.Controls.Add(Me.txtCode, 1, 0)
        Me.detailLayout.Controls.Add(Me.lblSort, 2, 0)
        Me.detailLayout.Controls.Add(Me.nudSort, 3, 0)
        Me.detailLayout.Controls.Add(Me.lblNameEn, 0, 1)
        Me.detailLayout.Controls.Add(Me.txtNameEn, 1, 1)
        Me.detailLayout.Controls.Add(Me.lblNameAr, 0, 2)
        Me.detailLayout.Controls.Add(Me.txtNameAr, 1, 2)
        Me.detailLayout.Controls.Add(Me.lblProcessingKind, 0, 3)
        Me.detailLayout.Controls.Add(Me.cmbProcessingKind, 1, 3)
        Me.detailLayout.Controls.Add(Me.lblEffectSign, 2, 3)
        Me.detailLayout.Controls.Add(Me.cmbEffectSign, 3, 3)
        Me.detailLayout.Controls.Add(Me.lblCalcMode, 0, 4)
        Me.detailLayout.Controls.Add(Me.cmbCalcMode, 1, 4)
        Me.detailLayout.Controls.Add(Me.lblTaxBehavior, 2, 4)
        Me.detailLayout.Controls.Add(Me.cmbTaxBehavior, 3, 4)
        Me.detailLayout.Controls.Add(Me.lblAllocation, 0, 5)
        Me.detailLayout.Controls.Add(Me.cmbAllocation, 1, 5)
        Me.detailLayout.Controls.Add(Me.chkActive, 3, 5)
        Me.detailLayout.Controls.Add(Me.lblPostingAccount, 0, 6)
        Me.detailLayout.Controls.Add(Me.txtPostingAccount, 1, 6)
        Me.detailLayout.Controls.Add(Me.lblContraAccount, 2, 6)
        Me.detailLayout.Controls.Add(Me.txtContraAccount, 3, 6)
        Me.detailLayout.Controls.Add(Me.flagsPanel, 0, 7)
        Me.detailLayout.Controls.Add(Me.lblHint, 0, 8)
        Me.detailLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.detailLayout.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.detailLayout.Location = New System.Drawing.Point(12, 44)
        Me.detailLayout.Name = "detailLayout"
        Me.detailLayout.RowCount = 9
        Me.detailLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.detailLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.detailLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.detailLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.detailLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.detailLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.detailLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.detailLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.detailLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.detailLayout.Size = New System.Drawing.Size(625, 481)
        Me.detailLayout.TabIndex = 0
        '
        'lblCode
        '
        Me.lblCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCode.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblCode.Location = New System.Drawing.Point(3, 0)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(122, 42)
        Me.lblCode.TabIndex = 0
        Me.lblCode.Text = "Code"
        Me.lblCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCode
        '
        Me.txtCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCode.Location = New System.Drawing.Point(131, 8)
        Me.txtCode.Margin = New System.Windows.Forms.Padding(3, 8, 12, 6)
        Me.txtCode.MaxLength = 50
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(171, 23)
        Me.txtCode.TabIndex = 1
        '
        'lblSort
        '
        Me.lblSort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSort.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSort.Location = New System.Drawing.Point(317, 0)
        Me.lblSort.Name = "lblSort"
        Me.lblSort.Size = New System.Drawing.Size(112, 42)
        Me.lblSort.TabIndex = 2
        Me.lblSort.Text = "Sort"
        Me.lblSort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudSort
        '
        Me.nudSort.Dock = System.Windows.Forms.DockStyle.Left
        Me.nudSort.Location = New System.Drawing.Point(435, 8)
        Me.nudSort.Margin = New System.Windows.Forms.Padding(3, 8, 3, 6)
        Me.nudSort.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudSort.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudSort.Name = "nudSort"
        Me.nudSort.Size = New System.Drawing.Size(92, 23)
        Me.nudSort.TabIndex = 2
        '
        'lblNameEn
        '
        Me.lblNameEn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNameEn.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblNameEn.Location = New System.Drawing.Point(3, 42)
        Me.lblNameEn.Name = "lblNameEn"
        Me.lblNameEn.Size = New System.Drawing.Size(122, 42)
        Me.lblNameEn.TabIndex = 3
        Me.lblNameEn.Text = "English name"
        Me.lblNameEn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNameEn
        '
        Me.detailLayout.SetColumnSpan(Me.txtNameEn, 3)
        Me.txtNameEn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNameEn.Location = New System.Drawing.Point(131, 50)
        Me.txtNameEn.Margin = New System.Windows.Forms.Padding(3, 8, 3, 6)
        Me.txtNameEn.MaxLength = 100
        Me.txtNameEn.Name = "txtNameEn"
        Me.txtNameEn.Size = New System.Drawing.Size(491, 23)
        Me.txtNameEn.TabIndex = 3
        '
        'lblNameAr
        '
        Me.lblNameAr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNameAr.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblNameAr.Location = New System.Drawing.Point(3, 84)
        Me.lblNameAr.Name = "lblNameAr"
        Me.lblNameAr.Size = New System.Drawing.Size(122, 42)
        Me.lblNameAr.TabIndex = 4
        Me.lblNameAr.Text = "Arabic name"
        Me.lblNameAr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNameAr
        '
        Me.detailLayout.SetColumnSpan(Me.txtNameAr, 3)
        Me.txtNameAr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNameAr.Location = New System.Drawing.Point(131, 92)
        Me.txtNameAr.Margin = New System.Windows.Forms.Padding(3, 8, 3, 6)
        Me.txtNameAr.MaxLength = 100
        Me.txtNameAr.Name = "txtNameAr"
        Me.txtNameAr.Size = New System.Drawing.Size(491, 23)
        Me.txtNameAr.TabIndex = 4
        '
        'lblProcessingKind
        '
        Me.lblProcessingKind.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProcessingKind.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblProcessingKind.Location = New System.Drawing.Point(3, 126)
        Me.lblProcessingKind.Name = "lblProcessingKind"
        Me.lblProcessingKind.Size = New System.Drawing.Size(122, 42)
        Me.lblProcessingKind.TabIndex = 5
        Me.lblProcessingKind.Text = "Processing"
        Me.lblProcessingKind.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbProcessingKind
        '
        Me.cmbProcessingKind.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbProcessingKind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProcessingKind.FormattingEnabled = True
        Me.cmbProcessingKind.Location = New System.Drawing.Point(131, 134)
        Me.cmbProcessingKind.Margin = New System.Windows.Forms.Padding(3, 8, 12, 6)
        Me.cmbProcessingKind.Name = "cmbProcessingKind"
        Me.cmbProcessingKind.Size = New System.Drawing.Size(171, 23)
        Me.cmbProcessingKind.TabIndex = 5
        '
        'lblEffectSign
        '
        Me.lblEffectSign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEffectSign.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblEffectSign.Location = New System.Drawing.Point(317, 126)
        Me.lblEffectSign.Name = "lblEffectSign"
        Me.lblEffectSign.Size = New System.Drawing.Size(112, 42)
        Me.lblEffectSign.TabIndex = 6
        Me.lblEffectSign.Text = "Sign"
        Me.lblEffectSign.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbEffectSign
        '
        Me.cmbEffectSign.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmbEffectSign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEffectSign.FormattingEnabled = True
        Me.cmbEffectSign.Location = New System.Drawing.Point(435, 134)
        Me.cmbEffectSign.Margin = New System.Windows.Forms.Padding(3, 8, 3, 6)
        Me.cmbEffectSign.Name = "cmbEffectSign"
        Me.cmbEffectSign.Size = New System.Drawing.Size(88, 23)
        Me.cmbEffectSign.TabIndex = 6
        '
        'lblCalcMode
        '
        Me.lblCalcMode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCalcMode.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblCalcMode.Location = New System.Drawing.Point(3, 168)
        Me.lblCalcMode.Name = "lblCalcMode"
        Me.lblCalcMode.Size = New System.Drawing.Size(122, 42)
        Me.lblCalcMode.TabIndex = 7
        Me.lblCalcMode.Text = "Mode"
        Me.lblCalcMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbCalcMode
        '
        Me.cmbCalcMode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbCalcMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCalcMode.FormattingEnabled = True
        Me.cmbCalcMode.Location = New System.Drawing.Point(131, 176)
        Me.cmbCalcMode.Margin = New System.Windows.Forms.Padding(3, 8, 12, 6)
        Me.cmbCalcMode.Name = "cmbCalcMode"
        Me.cmbCalcMode.Size = New System.Drawing.Size(171, 23)
        Me.cmbCalcMode.TabIndex = 7
        '
        'lblTaxBehavior
        '
        Me.lblTaxBehavior.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTaxBehavior.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblTaxBehavior.Location = New System.Drawing.Point(317, 168)
        Me.lblTaxBehavior.Name = "lblTaxBehavior"
        Me.lblTaxBehavior.Size = New System.Drawing.Size(112, 42)
        Me.lblTaxBehavior.TabIndex = 8
        Me.lblTaxBehavior.Text = "Tax behavior"
        Me.lblTaxBehavior.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbTaxBehavior
        '
        Me.cmbTaxBehavior.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbTaxBehavior.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTaxBehavior.FormattingEnabled = True
        Me.cmbTaxBehavior.Location = New System.Drawing.Point(435, 176)
        Me.cmbTaxBehavior.Margin = New System.Windows.Forms.Padding(3, 8, 3, 6)
        Me.cmbTaxBehavior.Name = "cmbTaxBehavior"
        Me.cmbTaxBehavior.Size = New System.Drawing.Size(187, 23)
        Me.cmbTaxBehavior.TabIndex = 8
        '
        'lblAllocation
        '
        Me.lblAllocation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAllocation.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblAllocation.Location = New System.Drawing.Point(3, 210)
        Me.lblAllocation.Name = "lblAllocation"
        Me.lblAllocation.Size = New System.Drawing.Size(122, 42)
        Me.lblAllocation.TabIndex = 9
        Me.lblAllocation.Text = "Allocation"
        Me.lblAllocation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbAllocation
        '
        Me.cmbAllocation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbAllocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAllocation.FormattingEnabled = True
        Me.cmbAllocation.Location = New System.Drawing.Point(131, 218)
        Me.cmbAllocation.Margin = New System.Windows.Forms.Padding(3, 8, 12, 6)
        Me.cmbAllocation.Name = "cmbAllocation"
        Me.cmbAllocation.Size = New System.Drawing.Size(171, 23)
        Me.cmbAllocation.TabIndex = 9
        '
        'chkActive
        '
        Me.chkActive.AutoSize = True
        Me.chkActive.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkActive.Location = New System.Drawing.Point(435, 219)
        Me.chkActive.Margin = New System.Windows.Forms.Padding(3, 9, 3, 6)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(59, 27)
        Me.chkActive.TabIndex = 10
        Me.chkActive.Text = "Active"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'lblPostingAccount
        '
        Me.lblPostingAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPostingAccount.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblPostingAccount.Location = New System.Drawing.Point(3, 252)
        Me.lblPostingAccount.Name = "lblPostingAccount"
        Me.lblPostingAccount.Size = New System.Drawing.Size(122, 42)
        Me.lblPostingAccount.TabIndex = 11
        Me.lblPostingAccount.Text = "Posting account"
        Me.lblPostingAccount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPostingAccount
        '
        Me.txtPostingAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPostingAccount.Location = New System.Drawing.Point(131, 260)
        Me.txtPostingAccount.Margin = New System.Windows.Forms.Padding(3, 8, 12, 6)
        Me.txtPostingAccount.MaxLength = 50
        Me.txtPostingAccount.Name = "txtPostingAccount"
        Me.txtPostingAccount.Size = New System.Drawing.Size(171, 23)
        Me.txtPostingAccount.TabIndex = 11
        '
        'lblContraAccount
        '
        Me.lblContraAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblContraAccount.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblContraAccount.Location = New System.Drawing.Point(317, 252)
        Me.lblContraAccount.Name = "lblContraAccount"
        Me.lblContraAccount.Size = New System.Drawing.Size(112, 42)
        Me.lblContraAccount.TabIndex = 12
        Me.lblContraAccount.Text = "Contra account"
        Me.lblContraAccount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtContraAccount
        '
        Me.txtContraAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtContraAccount.Location = New System.Drawing.Point(435, 260)
        Me.txtContraAccount.Margin = New System.Windows.Forms.Padding(3, 8, 3, 6)
        Me.txtContraAccount.MaxLength = 50
        Me.txtContraAccount.Name = "txtContraAccount"
        Me.txtContraAccount.Size = New System.Drawing.Size(187, 23)
        Me.txtContraAccount.TabIndex = 12
        '
        'flagsPanel
        '
        Me.flagsPanel.AutoScroll = True
        Me.detailLayout.SetColumnSpan(Me.flagsPanel, 4)
        Me.flagsPanel.Controls.Add(Me.chkAffectsTaxBase)
        Me.flagsPanel.Controls.Add(Me.chkAffectsDocumentTotal)
        Me.flagsPanel.Controls.Add(Me.chkAffectsNetDue)
        Me.flagsPanel.Controls.Add(Me.chkAffectsInventoryCost)
        Me.flagsPanel.Controls.Add(Me.chkAllowLandedCost)
        Me.flagsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flagsPanel.Location = New System.Drawing.Point(3, 303)
        Me.flagsPanel.Margin = New System.Windows.Forms.Padding(3, 9, 3, 3)
        Me.flagsPanel.Name = "flagsPanel"
        Me.flagsPanel.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.flagsPanel.Size = New System.Drawing.Size(619, 74)
        Me.flagsPanel.TabIndex = 13
        Me.flagsPanel.WrapContents = True
        '
        'chkAffectsTaxBase
        '
        Me.chkAffectsTaxBase.AutoSize = True
        Me.chkAffectsTaxBase.Location = New System.Drawing.Point(3, 5)
        Me.chkAffectsTaxBase.Margin = New System.Windows.Forms.Padding(3, 3, 20, 8)
        Me.chkAffectsTaxBase.Name = "chkAffectsTaxBase"
        Me.chkAffectsTaxBase.Size = New System.Drawing.Size(109, 19)
        Me.chkAffectsTaxBase.TabIndex = 13
        Me.chkAffectsTaxBase.Text = "Affects tax base"
        Me.chkAffectsTaxBase.UseVisualStyleBackColor = True
        '
        'chkAffectsDocumentTotal
        '
        Me.chkAffectsDocumentTotal.AutoSize = True
        Me.chkAffectsDocumentTotal.Location = New System.Drawing.Point(135, 5)
        Me.chkAffectsDocumentTotal.Margin = New System.Windows.Forms.Padding(3, 3, 20, 8)
        Me.chkAffectsDocumentTotal.Name = "chkAffectsDocumentTotal"
        Me.chkAffectsDocumentTotal.Size = New System.Drawing.Size(143, 19)
        Me.chkAffectsDocumentTotal.TabIndex = 14
        Me.chkAffectsDocumentTotal.Text = "Affects document total"
        Me.chkAffectsDocumentTotal.UseVisualStyleBackColor = True
        '
        'chkAffectsNetDue
        '
        Me.chkAffectsNetDue.AutoSize = True
        Me.chkAffectsNetDue.Location = New System.Drawing.Point(301, 5)
        Me.chkAffectsNetDue.Margin = New System.Windows.Forms.Padding(3, 3, 20, 8)
        Me.chkAffectsNetDue.Name = "chkAffectsNetDue"
        Me.chkAffectsNetDue.Size = New System.Drawing.Size(124, 19)
        Me.chkAffectsNetDue.TabIndex = 15
        Me.chkAffectsNetDue.Text = "Affects due amount"
        Me.chkAffectsNetDue.UseVisualStyleBackColor = True
        '
        'chkAffectsInventoryCost
        '
        Me.chkAffectsInventoryCost.AutoSize = True
        Me.chkAffectsInventoryCost.Location = New System.Drawing.Point(448, 5)
        Me.chkAffectsInventoryCost.Margin = New System.Windows.Forms.Padding(3, 3, 20, 8)
        Me.chkAffectsInventoryCost.Name = "chkAffectsInventoryCost"
        Me.chkAffectsInventoryCost.Size = New System.Drawing.Size(137, 19)
        Me.chkAffectsInventoryCost.TabIndex = 16
        Me.chkAffectsInventoryCost.Text = "Affects inventory cost"
        Me.chkAffectsInventoryCost.UseVisualStyleBackColor = True
        '
        'chkAllowLandedCost
        '
        Me.chkAllowLandedCost.AutoSize = True
        Me.chkAllowLandedCost.Location = New System.Drawing.Point(3, 35)
        Me.chkAllowLandedCost.Margin = New System.Windows.Forms.Padding(3, 3, 20, 8)
        Me.chkAllowLandedCost.Name = "chkAllowLandedCost"
        Me.chkAllowLandedCost.Size = New System.Drawing.Size(116, 19)
        Me.chkAllowLandedCost.TabIndex = 17
        Me.chkAllowLandedCost.Text = "Allow landed cost"
        Me.chkAllowLandedCost.UseVisualStyleBackColor = True
        '
        'lblHint
        '
        Me.lblHint.AutoEllipsis = True
        Me.detailLayout.SetColumnSpan(Me.lblHint, 4)
        Me.lblHint.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(117, Byte), Integer))
        Me.lblHint.Location = New System.Drawing.Point(3, 390)
        Me.lblHint.Margin = New System.Windows.Forms.Padding(3, 10, 3, 0)
        Me.lblHint.Name = "lblHint"
        Me.lblHint.Size = New System.Drawing.Size(619, 42)
        Me.lblHint.TabIndex = 18
        Me.lblHint.Text = "Settlement-only types cannot be marked as landed cost. Deactivate instead of dele" &
    "ting used types."
        '
        'frm_document_adjustment_master
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1184, 681)
        Me.Controls.Add(Me.mainLayout)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MinimumSize = New System.Drawing.Size(1040, 620)
        Me.Name = "frm_document_adjustment_master"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Document Adjustments"
        Me.mainLayout.ResumeLayout(False)
        Me.mainLayout.PerformLayout()
        Me.toolStrip.ResumeLayout(False)
        Me.toolStrip.PerformLayout()
        Me.pnlHeader.ResumeLayout(False)
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel2.ResumeLayout(False)
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitMain.ResumeLayout(False)
        Me.grpList.ResumeLayout(False)
        CType(Me.dgvTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDetails.ResumeLayout(False)
        Me.detailLayout.ResumeLayout(False)
        Me.detailLayout.PerformLayout()
        CType(Me.nudSort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flagsPanel.ResumeLayout(False)
        Me.flagsPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents mainLayout As TableLayoutPanel
    Friend WithEvents toolStrip As ToolStrip
    Friend WithEvents tsNew As ToolStripButton
    Friend WithEvents tsSave As ToolStripButton
    Friend WithEvents tsDeactivate As ToolStripButton
    Friend WithEvents tsRefresh As ToolStripButton
    Friend WithEvents tsClose As ToolStripButton
    Friend WithEvents pnlHeader As Panel
    Friend WithEvents lblSubtitle As Label
    Friend WithEvents lblTitle As Label
    Friend WithEvents splitMain As SplitContainer
    Friend WithEvents grpList As GroupBox
    Friend WithEvents dgvTypes As DataGridView
    Friend WithEvents grpDetails As GroupBox
    Friend WithEvents detailLayout As TableLayoutPanel
    Friend WithEvents lblCode As Label
    Friend WithEvents txtCode As TextBox
    Friend WithEvents lblSort As Label
    Friend WithEvents nudSort As NumericUpDown
    Friend WithEvents lblNameEn As Label
    Friend WithEvents txtNameEn As TextBox
    Friend WithEvents lblNameAr As Label
    Friend WithEvents txtNameAr As TextBox
    Friend WithEvents lblProcessingKind As Label
    Friend WithEvents cmbProcessingKind As ComboBox
    Friend WithEvents lblEffectSign As Label
    Friend WithEvents cmbEffectSign As ComboBox
    Friend WithEvents lblCalcMode As Label
    Friend WithEvents cmbCalcMode As ComboBox
    Friend WithEvents lblTaxBehavior As Label
    Friend WithEvents cmbTaxBehavior As ComboBox
    Friend WithEvents lblAllocation As Label
    Friend WithEvents cmbAllocation As ComboBox
    Friend WithEvents chkActive As CheckBox
    Friend WithEvents lblPostingAccount As Label
    Friend WithEvents txtPostingAccount As TextBox
    Friend WithEvents lblContraAccount As Label
    Friend WithEvents txtContraAccount As TextBox
    Friend WithEvents flagsPanel As FlowLayoutPanel
    Friend WithEvents chkAffectsTaxBase As CheckBox
    Friend WithEvents chkAffectsDocumentTotal As CheckBox
    Friend WithEvents chkAffectsNetDue As CheckBox
    Friend WithEvents chkAffectsInventoryCost As CheckBox
    Friend WithEvents chkAllowLandedCost As CheckBox
    Friend WithEvents lblHint As Label
End Class
