Partial Class UsrDocumentTransactions
    Inherits System.Windows.Forms.UserControl

    ' Standard totals panel height
    Private Const StandardTotalsPanelHeight As Integer = 56

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnRemove = New System.Windows.Forms.ToolStripButton()
        Me.btnaddItem = New System.Windows.Forms.ToolStripButton()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.cmbTax = New System.Windows.Forms.ToolStripComboBox()
        Me.cmbPriceList = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnCreateNewItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnItemCard = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImportFrom = New System.Windows.Forms.ToolStripDropDownButton()
        Me.dropCopyFrom = New System.Windows.Forms.ToolStripDropDownButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.summaryTotalsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlTotalAmt = New System.Windows.Forms.Panel()
        Me.lblTotalAmt = New System.Windows.Forms.Label()
        Me.txtTotalAmt = New System.Windows.Forms.TextBox()
        Me.pnlTotalDiscount = New System.Windows.Forms.Panel()
        Me.lbltotalDiscount = New System.Windows.Forms.Label()
        Me.txttotalDiscount = New System.Windows.Forms.TextBox()
        Me.pnlTotalVat = New System.Windows.Forms.Panel()
        Me.lbltotalVat = New System.Windows.Forms.Label()
        Me.txtTotalVat = New System.Windows.Forms.TextBox()
        Me.pnlLineNet = New System.Windows.Forms.Panel()
        Me.lblnetAmt = New System.Windows.Forms.Label()
        Me.txttotalNetAmt = New System.Windows.Forms.TextBox()
        Me.pnlTotalAdjustments = New System.Windows.Forms.Panel()
        Me.lblTotalAdjustments = New System.Windows.Forms.Label()
        Me.txtTotalAdjustments = New System.Windows.Forms.TextBox()
        Me.pnlNetDocumentAmount = New System.Windows.Forms.Panel()
        Me.lblNetDocumentAmount = New System.Windows.Forms.Label()
        Me.txtNetDocumentAmount = New System.Windows.Forms.TextBox()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.summaryTotalsLayout.SuspendLayout()
        Me.pnlTotalAmt.SuspendLayout()
        Me.pnlTotalDiscount.SuspendLayout()
        Me.pnlTotalVat.SuspendLayout()
        Me.pnlLineNet.SuspendLayout()
        Me.pnlTotalAdjustments.SuspendLayout()
        Me.pnlNetDocumentAmount.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 48)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 51
        Me.DataGridView1.Size = New System.Drawing.Size(1086, 324)
        Me.DataGridView1.TabIndex = 5
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.backgroundTexture
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRemove, Me.btnaddItem, Me.btnRefresh, Me.cmbTax, Me.cmbPriceList, Me.ToolStripDropDownButton1, Me.btnImportFrom, Me.dropCopyFrom})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1086, 48)
        Me.ToolStrip1.TabIndex = 7
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnRemove
        '
        Me.btnRemove.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnRemove.Image = My.Resources.Resources.delete16
        Me.btnRemove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(87, 45)
        Me.btnRemove.Text = "Remove"
        '
        'btnaddItem
        '
        Me.btnaddItem.Image = My.Resources.Resources.add16x16
        Me.btnaddItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnaddItem.Name = "btnaddItem"
        Me.btnaddItem.Size = New System.Drawing.Size(95, 45)
        Me.btnaddItem.Text = "Add Item"
        '
        'btnRefresh
        '
        Me.btnRefresh.Image = My.Resources.Resources.icons8_refresh_161
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(82, 45)
        Me.btnRefresh.Text = "Refresh"
        '
        'cmbTax
        '
        Me.cmbTax.AutoSize = False
        Me.cmbTax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTax.Name = "cmbTax"
        Me.cmbTax.Size = New System.Drawing.Size(180, 28)
        '
        'cmbPriceList
        '
        Me.cmbPriceList.AutoSize = False
        Me.cmbPriceList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPriceList.Name = "cmbPriceList"
        Me.cmbPriceList.Size = New System.Drawing.Size(180, 28)
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCreateNewItem, Me.btnItemCard})
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.activate24
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Padding = New System.Windows.Forms.Padding(3)
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(84, 45)
        Me.ToolStripDropDownButton1.Text = "More"
        '
        'btnCreateNewItem
        '
        Me.btnCreateNewItem.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnCreateNewItem.Image = My.Resources.Resources.ccopy_70x50
        Me.btnCreateNewItem.Name = "btnCreateNewItem"
        Me.btnCreateNewItem.Size = New System.Drawing.Size(231, 28)
        Me.btnCreateNewItem.Text = "Create New Item"
        '
        'btnItemCard
        '
        Me.btnItemCard.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnItemCard.Image = My.Resources.Resources.editline
        Me.btnItemCard.Name = "btnItemCard"
        Me.btnItemCard.Size = New System.Drawing.Size(231, 28)
        Me.btnItemCard.Text = "Edit Selected Item"
        '
        'btnImportFrom
        '
        Me.btnImportFrom.Image = My.Resources.Resources.import16x16
        Me.btnImportFrom.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnImportFrom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnImportFrom.Name = "btnImportFrom"
        Me.btnImportFrom.Size = New System.Drawing.Size(84, 45)
        Me.btnImportFrom.Text = "Import"
        '
        'dropCopyFrom
        '
        Me.dropCopyFrom.Image = My.Resources.Resources.ccopy_70x50
        Me.dropCopyFrom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.dropCopyFrom.Name = "dropCopyFrom"
        Me.dropCopyFrom.Size = New System.Drawing.Size(115, 45)
        Me.dropCopyFrom.Text = "Copy From"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(248, 250, 252)
        Me.Panel1.Controls.Add(Me.summaryTotalsLayout)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 372)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel1.Size = New System.Drawing.Size(1086, StandardTotalsPanelHeight)
        Me.Panel1.TabIndex = 8
        '
        'summaryTotalsLayout
        '
        Me.summaryTotalsLayout.ColumnCount = 6
        Me.summaryTotalsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.summaryTotalsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.summaryTotalsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.summaryTotalsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.summaryTotalsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.summaryTotalsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.summaryTotalsLayout.Controls.Add(Me.pnlTotalAmt, 0, 0)
        Me.summaryTotalsLayout.Controls.Add(Me.pnlTotalDiscount, 1, 0)
        Me.summaryTotalsLayout.Controls.Add(Me.pnlTotalVat, 2, 0)
        Me.summaryTotalsLayout.Controls.Add(Me.pnlLineNet, 3, 0)
        Me.summaryTotalsLayout.Controls.Add(Me.pnlTotalAdjustments, 4, 0)
        Me.summaryTotalsLayout.Controls.Add(Me.pnlNetDocumentAmount, 5, 0)
        Me.summaryTotalsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.summaryTotalsLayout.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.summaryTotalsLayout.Location = New System.Drawing.Point(4, 3)
        Me.summaryTotalsLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.summaryTotalsLayout.Name = "summaryTotalsLayout"
        Me.summaryTotalsLayout.RowCount = 1
        Me.summaryTotalsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.summaryTotalsLayout.Size = New System.Drawing.Size(1078, 50)
        Me.summaryTotalsLayout.TabIndex = 0
        '
        'pnlTotalAmt
        '
        Me.pnlTotalAmt.BackColor = System.Drawing.Color.White
        Me.pnlTotalAmt.Controls.Add(Me.lblTotalAmt)
        Me.pnlTotalAmt.Controls.Add(Me.txtTotalAmt)
        Me.pnlTotalAmt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTotalAmt.Location = New System.Drawing.Point(2, 1)
        Me.pnlTotalAmt.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.pnlTotalAmt.Name = "pnlTotalAmt"
        Me.pnlTotalAmt.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.pnlTotalAmt.Size = New System.Drawing.Size(175, 48)
        Me.pnlTotalAmt.TabIndex = 0
        '
        'lblTotalAmt
        '
        Me.lblTotalAmt.AutoEllipsis = True
        Me.lblTotalAmt.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTotalAmt.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.lblTotalAmt.ForeColor = System.Drawing.Color.FromArgb(71, 85, 105)
        Me.lblTotalAmt.Location = New System.Drawing.Point(4, 2)
        Me.lblTotalAmt.Name = "lblTotalAmt"
        Me.lblTotalAmt.Size = New System.Drawing.Size(167, 16)
        Me.lblTotalAmt.TabIndex = 0
        Me.lblTotalAmt.Text = "Total"
        '
        'txtTotalAmt
        '
        Me.txtTotalAmt.BackColor = System.Drawing.Color.White
        Me.txtTotalAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTotalAmt.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtTotalAmt.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtTotalAmt.Location = New System.Drawing.Point(4, 18)
        Me.txtTotalAmt.Name = "txtTotalAmt"
        Me.txtTotalAmt.ReadOnly = True
        Me.txtTotalAmt.Size = New System.Drawing.Size(167, 27)
        Me.txtTotalAmt.TabIndex = 1
        Me.txtTotalAmt.TabStop = False
        Me.txtTotalAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlTotalDiscount
        '
        Me.pnlTotalDiscount.BackColor = System.Drawing.Color.White
        Me.pnlTotalDiscount.Controls.Add(Me.lbltotalDiscount)
        Me.pnlTotalDiscount.Controls.Add(Me.txttotalDiscount)
        Me.pnlTotalDiscount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTotalDiscount.Location = New System.Drawing.Point(181, 1)
        Me.pnlTotalDiscount.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.pnlTotalDiscount.Name = "pnlTotalDiscount"
        Me.pnlTotalDiscount.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.pnlTotalDiscount.Size = New System.Drawing.Size(175, 48)
        Me.pnlTotalDiscount.TabIndex = 1
        '
        'lbltotalDiscount
        '
        Me.lbltotalDiscount.AutoEllipsis = True
        Me.lbltotalDiscount.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbltotalDiscount.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.lbltotalDiscount.ForeColor = System.Drawing.Color.FromArgb(71, 85, 105)
        Me.lbltotalDiscount.Location = New System.Drawing.Point(4, 2)
        Me.lbltotalDiscount.Name = "lbltotalDiscount"
        Me.lbltotalDiscount.Size = New System.Drawing.Size(167, 16)
        Me.lbltotalDiscount.TabIndex = 0
        Me.lbltotalDiscount.Text = "Discount"
        '
        'txttotalDiscount
        '
        Me.txttotalDiscount.BackColor = System.Drawing.Color.White
        Me.txttotalDiscount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txttotalDiscount.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txttotalDiscount.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txttotalDiscount.Location = New System.Drawing.Point(4, 18)
        Me.txttotalDiscount.Name = "txttotalDiscount"
        Me.txttotalDiscount.ReadOnly = True
        Me.txttotalDiscount.Size = New System.Drawing.Size(167, 27)
        Me.txttotalDiscount.TabIndex = 1
        Me.txttotalDiscount.TabStop = False
        Me.txttotalDiscount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlTotalVat
        '
        Me.pnlTotalVat.BackColor = System.Drawing.Color.White
        Me.pnlTotalVat.Controls.Add(Me.lbltotalVat)
        Me.pnlTotalVat.Controls.Add(Me.txtTotalVat)
        Me.pnlTotalVat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTotalVat.Location = New System.Drawing.Point(360, 1)
        Me.pnlTotalVat.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.pnlTotalVat.Name = "pnlTotalVat"
        Me.pnlTotalVat.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.pnlTotalVat.Size = New System.Drawing.Size(175, 48)
        Me.pnlTotalVat.TabIndex = 2
        '
        'lbltotalVat
        '
        Me.lbltotalVat.AutoEllipsis = True
        Me.lbltotalVat.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbltotalVat.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.lbltotalVat.ForeColor = System.Drawing.Color.FromArgb(71, 85, 105)
        Me.lbltotalVat.Location = New System.Drawing.Point(4, 2)
        Me.lbltotalVat.Name = "lbltotalVat"
        Me.lbltotalVat.Size = New System.Drawing.Size(167, 16)
        Me.lbltotalVat.TabIndex = 0
        Me.lbltotalVat.Text = "VAT"
        '
        'txtTotalVat
        '
        Me.txtTotalVat.BackColor = System.Drawing.Color.White
        Me.txtTotalVat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTotalVat.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtTotalVat.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtTotalVat.Location = New System.Drawing.Point(4, 18)
        Me.txtTotalVat.Name = "txtTotalVat"
        Me.txtTotalVat.ReadOnly = True
        Me.txtTotalVat.Size = New System.Drawing.Size(167, 27)
        Me.txtTotalVat.TabIndex = 1
        Me.txtTotalVat.TabStop = False
        Me.txtTotalVat.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlLineNet
        '
        Me.pnlLineNet.BackColor = System.Drawing.Color.FromArgb(240, 253, 244)
        Me.pnlLineNet.Controls.Add(Me.lblnetAmt)
        Me.pnlLineNet.Controls.Add(Me.txttotalNetAmt)
        Me.pnlLineNet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLineNet.Location = New System.Drawing.Point(539, 1)
        Me.pnlLineNet.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.pnlLineNet.Name = "pnlLineNet"
        Me.pnlLineNet.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.pnlLineNet.Size = New System.Drawing.Size(175, 48)
        Me.pnlLineNet.TabIndex = 3
        '
        'lblnetAmt
        '
        Me.lblnetAmt.AutoEllipsis = True
        Me.lblnetAmt.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblnetAmt.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.lblnetAmt.ForeColor = System.Drawing.Color.FromArgb(21, 128, 61)
        Me.lblnetAmt.Location = New System.Drawing.Point(4, 2)
        Me.lblnetAmt.Name = "lblnetAmt"
        Me.lblnetAmt.Size = New System.Drawing.Size(167, 16)
        Me.lblnetAmt.TabIndex = 0
        Me.lblnetAmt.Text = "Line Net"
        '
        'txttotalNetAmt
        '
        Me.txttotalNetAmt.BackColor = System.Drawing.Color.FromArgb(220, 252, 231)
        Me.txttotalNetAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txttotalNetAmt.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txttotalNetAmt.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txttotalNetAmt.Location = New System.Drawing.Point(4, 18)
        Me.txttotalNetAmt.Name = "txttotalNetAmt"
        Me.txttotalNetAmt.ReadOnly = True
        Me.txttotalNetAmt.Size = New System.Drawing.Size(167, 27)
        Me.txttotalNetAmt.TabIndex = 1
        Me.txttotalNetAmt.TabStop = False
        Me.txttotalNetAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlTotalAdjustments
        '
        Me.pnlTotalAdjustments.BackColor = System.Drawing.Color.FromArgb(255, 247, 237)
        Me.pnlTotalAdjustments.Controls.Add(Me.lblTotalAdjustments)
        Me.pnlTotalAdjustments.Controls.Add(Me.txtTotalAdjustments)
        Me.pnlTotalAdjustments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTotalAdjustments.Location = New System.Drawing.Point(718, 1)
        Me.pnlTotalAdjustments.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.pnlTotalAdjustments.Name = "pnlTotalAdjustments"
        Me.pnlTotalAdjustments.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.pnlTotalAdjustments.Size = New System.Drawing.Size(175, 48)
        Me.pnlTotalAdjustments.TabIndex = 4
        '
        'lblTotalAdjustments
        '
        Me.lblTotalAdjustments.AutoEllipsis = True
        Me.lblTotalAdjustments.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTotalAdjustments.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.lblTotalAdjustments.ForeColor = System.Drawing.Color.FromArgb(154, 52, 18)
        Me.lblTotalAdjustments.Location = New System.Drawing.Point(4, 2)
        Me.lblTotalAdjustments.Name = "lblTotalAdjustments"
        Me.lblTotalAdjustments.Size = New System.Drawing.Size(167, 16)
        Me.lblTotalAdjustments.TabIndex = 0
        Me.lblTotalAdjustments.Text = "Adjustments (+/-)"
        '
        'txtTotalAdjustments
        '
        Me.txtTotalAdjustments.BackColor = System.Drawing.Color.FromArgb(255, 237, 213)
        Me.txtTotalAdjustments.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTotalAdjustments.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtTotalAdjustments.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtTotalAdjustments.Location = New System.Drawing.Point(4, 18)
        Me.txtTotalAdjustments.Name = "txtTotalAdjustments"
        Me.txtTotalAdjustments.ReadOnly = True
        Me.txtTotalAdjustments.Size = New System.Drawing.Size(167, 27)
        Me.txtTotalAdjustments.TabIndex = 1
        Me.txtTotalAdjustments.TabStop = False
        Me.txtTotalAdjustments.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlNetDocumentAmount
        '
        Me.pnlNetDocumentAmount.BackColor = System.Drawing.Color.FromArgb(239, 246, 255)
        Me.pnlNetDocumentAmount.Controls.Add(Me.lblNetDocumentAmount)
        Me.pnlNetDocumentAmount.Controls.Add(Me.txtNetDocumentAmount)
        Me.pnlNetDocumentAmount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNetDocumentAmount.Location = New System.Drawing.Point(897, 1)
        Me.pnlNetDocumentAmount.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.pnlNetDocumentAmount.Name = "pnlNetDocumentAmount"
        Me.pnlNetDocumentAmount.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.pnlNetDocumentAmount.Size = New System.Drawing.Size(179, 48)
        Me.pnlNetDocumentAmount.TabIndex = 5
        '
        'lblNetDocumentAmount
        '
        Me.lblNetDocumentAmount.AutoEllipsis = True
        Me.lblNetDocumentAmount.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNetDocumentAmount.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblNetDocumentAmount.ForeColor = System.Drawing.Color.FromArgb(30, 64, 175)
        Me.lblNetDocumentAmount.Location = New System.Drawing.Point(4, 2)
        Me.lblNetDocumentAmount.Name = "lblNetDocumentAmount"
        Me.lblNetDocumentAmount.Size = New System.Drawing.Size(171, 16)
        Me.lblNetDocumentAmount.TabIndex = 0
        Me.lblNetDocumentAmount.Text = "Net Document"
        '
        'txtNetDocumentAmount
        '
        Me.txtNetDocumentAmount.BackColor = System.Drawing.Color.FromArgb(219, 234, 254)
        Me.txtNetDocumentAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNetDocumentAmount.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtNetDocumentAmount.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtNetDocumentAmount.Location = New System.Drawing.Point(4, 18)
        Me.txtNetDocumentAmount.Name = "txtNetDocumentAmount"
        Me.txtNetDocumentAmount.ReadOnly = True
        Me.txtNetDocumentAmount.Size = New System.Drawing.Size(171, 27)
        Me.txtNetDocumentAmount.TabIndex = 1
        Me.txtNetDocumentAmount.TabStop = False
        Me.txtNetDocumentAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'UsrDocumentTransactions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "UsrDocumentTransactions"
        Me.Size = New System.Drawing.Size(1086, 428)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnlNetDocumentAmount.ResumeLayout(False)
        Me.pnlNetDocumentAmount.PerformLayout()
        Me.pnlTotalAdjustments.ResumeLayout(False)
        Me.pnlTotalAdjustments.PerformLayout()
        Me.pnlLineNet.ResumeLayout(False)
        Me.pnlLineNet.PerformLayout()
        Me.pnlTotalVat.ResumeLayout(False)
        Me.pnlTotalVat.PerformLayout()
        Me.pnlTotalDiscount.ResumeLayout(False)
        Me.pnlTotalDiscount.PerformLayout()
        Me.pnlTotalAmt.ResumeLayout(False)
        Me.pnlTotalAmt.PerformLayout()
        Me.summaryTotalsLayout.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnRemove As ToolStripButton
    Friend WithEvents btnRefresh As ToolStripButton
    Friend WithEvents cmbTax As ToolStripComboBox
    Friend WithEvents btnaddItem As ToolStripButton
    Friend WithEvents btnImportFrom As ToolStripDropDownButton
    Friend WithEvents cmbPriceList As ToolStripComboBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents summaryTotalsLayout As TableLayoutPanel
    Friend WithEvents pnlTotalAmt As Panel
    Friend WithEvents txtTotalAmt As TextBox
    Friend WithEvents lblTotalAmt As Label
    Friend WithEvents pnlLineNet As Panel
    Friend WithEvents txttotalNetAmt As TextBox
    Friend WithEvents lblnetAmt As Label
    Friend WithEvents pnlTotalVat As Panel
    Friend WithEvents txtTotalVat As TextBox
    Friend WithEvents lbltotalVat As Label
    Friend WithEvents pnlTotalDiscount As Panel
    Friend WithEvents txttotalDiscount As TextBox
    Friend WithEvents lbltotalDiscount As Label
    Friend WithEvents pnlTotalAdjustments As Panel
    Friend WithEvents lblTotalAdjustments As Label
    Friend WithEvents txtTotalAdjustments As TextBox
    Friend WithEvents pnlNetDocumentAmount As Panel
    Friend WithEvents lblNetDocumentAmount As Label
    Friend WithEvents txtNetDocumentAmount As TextBox
    Friend WithEvents ToolStripDropDownButton1 As ToolStripDropDownButton
    Friend WithEvents btnCreateNewItem As ToolStripMenuItem
    Friend WithEvents btnItemCard As ToolStripMenuItem
    Friend WithEvents dropCopyFrom As ToolStripDropDownButton
End Class
