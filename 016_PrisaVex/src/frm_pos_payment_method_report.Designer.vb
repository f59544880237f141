<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_pos_payment_method_report
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.rootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.titlePanel = New System.Windows.Forms.Panel()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.filterCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.filterLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.dtFromDate = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me.dtToDate = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me.cmb_branch = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.paperSizePanel = New System.Windows.Forms.Panel()
        Me.paperSizeLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPaperSize = New System.Windows.Forms.Label()
        Me.paperFlow = New System.Windows.Forms.FlowLayoutPanel()
        Me.rd_a4 = New System.Windows.Forms.RadioButton()
        Me.rd_small = New System.Windows.Forms.RadioButton()
        Me.lblFilterHint = New System.Windows.Forms.Label()
        Me.paymentCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.paymentLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.paymentHeaderPanel = New System.Windows.Forms.Panel()
        Me.paymentActionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.lblPaymentMethods = New System.Windows.Forms.Label()
        Me.btnSelectAllPaymentMethods = New System.Windows.Forms.Button()
        Me.btnClearPaymentMethods = New System.Windows.Forms.Button()
        Me.clbPaymentMethods = New System.Windows.Forms.CheckedListBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rootLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.actionBar.RightPanel.SuspendLayout()
        Me.titlePanel.SuspendLayout()
        Me.filterCard.BodyPanel.SuspendLayout()
        Me.filterLayout.SuspendLayout()
        Me.paperSizePanel.SuspendLayout()
        Me.paperSizeLayout.SuspendLayout()
        Me.paperFlow.SuspendLayout()
        Me.paymentCard.BodyPanel.SuspendLayout()
        Me.paymentLayout.SuspendLayout()
        Me.paymentHeaderPanel.SuspendLayout()
        Me.paymentActionBar.LeftPanel.SuspendLayout()
        Me.paymentActionBar.RightPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.rootLayout.Controls.Add(Me.filterCard, 0, 1)
        Me.rootLayout.Controls.Add(Me.paymentCard, 0, 2)
        Me.rootLayout.Controls.Add(Me.ProgressBar1, 0, 3)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.rootLayout.RowCount = 4
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 178.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.rootLayout.Size = New System.Drawing.Size(960, 680)
        Me.rootLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "POS payment report actions"
        Me.actionBar.BackColor = System.Drawing.Color.Transparent
        Me.actionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.actionBar.Location = New System.Drawing.Point(12, 12)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.actionBar.Name = "actionBar"
        Me.actionBar.Padding = New System.Windows.Forms.Padding(12, 8, 12, 8)
        Me.actionBar.Size = New System.Drawing.Size(936, 56)
        Me.actionBar.TabIndex = 0
        '
        'actionBar.LeftPanel
        '
        Me.actionBar.LeftPanel.Controls.Add(Me.titlePanel)
        '
        'actionBar.RightPanel
        '
        Me.actionBar.RightPanel.Controls.Add(Me.btnPrint)
        Me.actionBar.RightPanel.Controls.Add(Me.btnCancel)
        '
        'titlePanel
        '
        Me.titlePanel.Controls.Add(Me.lblSubtitle)
        Me.titlePanel.Controls.Add(Me.lblTitle)
        Me.titlePanel.Location = New System.Drawing.Point(0, 0)
        Me.titlePanel.Margin = New System.Windows.Forms.Padding(0)
        Me.titlePanel.Name = "titlePanel"
        Me.titlePanel.Size = New System.Drawing.Size(560, 40)
        Me.titlePanel.TabIndex = 0
        '
        'lblSubtitle
        '
        Me.lblSubtitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSubtitle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblSubtitle.Location = New System.Drawing.Point(0, 24)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(560, 16)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Settlement report with branch, date range, payment method, HTML, and PDF export."
        Me.lblSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(560, 24)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "POS Sales by Payment Method"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnPrint
        '
        Me.btnPrint.AccessibleName = "Preview POS payment sales report"
        Me.btnPrint.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPrint.FlatAppearance.BorderSize = 0
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrint.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnPrint.ForeColor = System.Drawing.Color.White
        Me.btnPrint.Image = My.Resources.Resources.Printer
        Me.btnPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPrint.Location = New System.Drawing.Point(124, 0)
        Me.btnPrint.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.btnPrint.MinimumSize = New System.Drawing.Size(132, 40)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.btnPrint.Size = New System.Drawing.Size(132, 40)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "Preview"
        Me.btnPrint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnPrint, "Preview report, then print or export PDF")
        Me.btnPrint.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleName = "Close POS payment sales report"
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnCancel.Image = My.Resources.Resources.Closeing
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(8, 0)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 0, 8, 0)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(108, 40)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.btnCancel.Size = New System.Drawing.Size(108, 40)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Close"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnCancel, "Close")
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'filterCard
        '
        Me.filterCard.AccessibleName = "Report filters"
        Me.filterCard.BackColor = System.Drawing.Color.White
        Me.filterCard.BodyBackColor = System.Drawing.Color.White
        '
        'filterCard.BodyPanel
        '
        Me.filterCard.BodyPanel.Controls.Add(Me.filterLayout)
        Me.filterCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.filterCard.CardBackColor = System.Drawing.Color.White
        Me.filterCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.filterCard.Location = New System.Drawing.Point(12, 76)
        Me.filterCard.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.filterCard.Name = "filterCard"
        Me.filterCard.Size = New System.Drawing.Size(936, 170)
        Me.filterCard.TabIndex = 1
        Me.filterCard.Title = "Filters"
        Me.filterCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'filterLayout
        '
        Me.filterLayout.ColumnCount = 12
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.filterLayout.Controls.Add(Me.dtFromDate, 0, 0)
        Me.filterLayout.Controls.Add(Me.dtToDate, 3, 0)
        Me.filterLayout.Controls.Add(Me.cmb_branch, 6, 0)
        Me.filterLayout.Controls.Add(Me.paperSizePanel, 9, 0)
        Me.filterLayout.Controls.Add(Me.lblFilterHint, 0, 1)
        Me.filterLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterLayout.Location = New System.Drawing.Point(0, 0)
        Me.filterLayout.Name = "filterLayout"
        Me.filterLayout.RowCount = 2
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 66.0!))
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.filterLayout.Size = New System.Drawing.Size(906, 118)
        Me.filterLayout.TabIndex = 0
        '
        'dtFromDate
        '
        Me.dtFromDate.AccessibleName = "From sales date"
        Me.dtFromDate.BackColor = System.Drawing.Color.White
        Me.dtFromDate.Caption = "From Date"
        Me.filterLayout.SetColumnSpan(Me.dtFromDate, 3)
        Me.dtFromDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtFromDate.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dtFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtFromDate.Location = New System.Drawing.Point(0, 0)
        Me.dtFromDate.Margin = New System.Windows.Forms.Padding(0, 0, 12, 8)
        Me.dtFromDate.Name = "dtFromDate"
        Me.dtFromDate.Size = New System.Drawing.Size(213, 58)
        Me.dtFromDate.TabIndex = 0
        '
        'dtToDate
        '
        Me.dtToDate.AccessibleName = "To sales date"
        Me.dtToDate.BackColor = System.Drawing.Color.White
        Me.dtToDate.Caption = "To Date"
        Me.filterLayout.SetColumnSpan(Me.dtToDate, 3)
        Me.dtToDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtToDate.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dtToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtToDate.Location = New System.Drawing.Point(225, 0)
        Me.dtToDate.Margin = New System.Windows.Forms.Padding(0, 0, 12, 8)
        Me.dtToDate.Name = "dtToDate"
        Me.dtToDate.Size = New System.Drawing.Size(213, 58)
        Me.dtToDate.TabIndex = 1
        '
        'cmb_branch
        '
        Me.cmb_branch.AccessibleName = "Branch"
        Me.cmb_branch.BackColor = System.Drawing.Color.White
        Me.cmb_branch.Caption = "Branch"
        Me.filterLayout.SetColumnSpan(Me.cmb_branch, 3)
        Me.cmb_branch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmb_branch.FormattingEnabled = True
        Me.cmb_branch.Location = New System.Drawing.Point(450, 0)
        Me.cmb_branch.Margin = New System.Windows.Forms.Padding(0, 0, 12, 8)
        Me.cmb_branch.Name = "cmb_branch"
        Me.cmb_branch.Size = New System.Drawing.Size(213, 58)
        Me.cmb_branch.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.cmb_branch, "Report branch")
        '
        'paperSizePanel
        '
        Me.paperSizePanel.BackColor = System.Drawing.Color.White
        Me.filterLayout.SetColumnSpan(Me.paperSizePanel, 3)
        Me.paperSizePanel.Controls.Add(Me.paperSizeLayout)
        Me.paperSizePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paperSizePanel.Location = New System.Drawing.Point(675, 0)
        Me.paperSizePanel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.paperSizePanel.Name = "paperSizePanel"
        Me.paperSizePanel.Size = New System.Drawing.Size(231, 58)
        Me.paperSizePanel.TabIndex = 3
        '
        'paperSizeLayout
        '
        Me.paperSizeLayout.ColumnCount = 1
        Me.paperSizeLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.paperSizeLayout.Controls.Add(Me.lblPaperSize, 0, 0)
        Me.paperSizeLayout.Controls.Add(Me.paperFlow, 0, 1)
        Me.paperSizeLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paperSizeLayout.Location = New System.Drawing.Point(0, 0)
        Me.paperSizeLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.paperSizeLayout.Name = "paperSizeLayout"
        Me.paperSizeLayout.RowCount = 2
        Me.paperSizeLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.paperSizeLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.paperSizeLayout.Size = New System.Drawing.Size(231, 58)
        Me.paperSizeLayout.TabIndex = 0
        '
        'lblPaperSize
        '
        Me.lblPaperSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPaperSize.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblPaperSize.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblPaperSize.Location = New System.Drawing.Point(3, 0)
        Me.lblPaperSize.Name = "lblPaperSize"
        Me.lblPaperSize.Size = New System.Drawing.Size(225, 20)
        Me.lblPaperSize.TabIndex = 0
        Me.lblPaperSize.Text = "Paper Size"
        Me.lblPaperSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'paperFlow
        '
        Me.paperFlow.Controls.Add(Me.rd_a4)
        Me.paperFlow.Controls.Add(Me.rd_small)
        Me.paperFlow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paperFlow.Location = New System.Drawing.Point(0, 20)
        Me.paperFlow.Margin = New System.Windows.Forms.Padding(0)
        Me.paperFlow.Name = "paperFlow"
        Me.paperFlow.Size = New System.Drawing.Size(231, 38)
        Me.paperFlow.TabIndex = 1
        Me.paperFlow.WrapContents = False
        '
        'rd_a4
        '
        Me.rd_a4.AutoSize = True
        Me.rd_a4.Checked = True
        Me.rd_a4.Location = New System.Drawing.Point(3, 7)
        Me.rd_a4.Margin = New System.Windows.Forms.Padding(3, 7, 18, 3)
        Me.rd_a4.Name = "rd_a4"
        Me.rd_a4.Size = New System.Drawing.Size(40, 18)
        Me.rd_a4.TabIndex = 0
        Me.rd_a4.TabStop = True
        Me.rd_a4.Text = "A4"
        Me.ToolTip1.SetToolTip(Me.rd_a4, "A4 landscape HTML report")
        Me.rd_a4.UseVisualStyleBackColor = True
        '
        'rd_small
        '
        Me.rd_small.AutoSize = True
        Me.rd_small.Location = New System.Drawing.Point(64, 7)
        Me.rd_small.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.rd_small.Name = "rd_small"
        Me.rd_small.Size = New System.Drawing.Size(72, 18)
        Me.rd_small.TabIndex = 1
        Me.rd_small.Text = "Compact"
        Me.ToolTip1.SetToolTip(Me.rd_small, "Compact HTML report")
        Me.rd_small.UseVisualStyleBackColor = True
        '
        'lblFilterHint
        '
        Me.lblFilterHint.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.filterLayout.SetColumnSpan(Me.lblFilterHint, 12)
        Me.lblFilterHint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFilterHint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblFilterHint.Location = New System.Drawing.Point(0, 66)
        Me.lblFilterHint.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFilterHint.Name = "lblFilterHint"
        Me.lblFilterHint.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.lblFilterHint.Size = New System.Drawing.Size(906, 52)
        Me.lblFilterHint.TabIndex = 4
        Me.lblFilterHint.Text = "The report uses selected payment methods as the settlement base. Split-payment bi" &
    "lls can appear once per selected method."
        Me.lblFilterHint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'paymentCard
        '
        Me.paymentCard.AccessibleName = "Payment methods"
        Me.paymentCard.BackColor = System.Drawing.Color.White
        Me.paymentCard.BodyBackColor = System.Drawing.Color.White
        '
        'paymentCard.BodyPanel
        '
        Me.paymentCard.BodyPanel.Controls.Add(Me.paymentLayout)
        Me.paymentCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.paymentCard.CardBackColor = System.Drawing.Color.White
        Me.paymentCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paymentCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.paymentCard.Location = New System.Drawing.Point(12, 254)
        Me.paymentCard.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.paymentCard.Name = "paymentCard"
        Me.paymentCard.Size = New System.Drawing.Size(936, 398)
        Me.paymentCard.TabIndex = 2
        Me.paymentCard.Title = "Payment Methods"
        Me.paymentCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'paymentLayout
        '
        Me.paymentLayout.ColumnCount = 1
        Me.paymentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.paymentLayout.Controls.Add(Me.paymentHeaderPanel, 0, 0)
        Me.paymentLayout.Controls.Add(Me.clbPaymentMethods, 0, 1)
        Me.paymentLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paymentLayout.Location = New System.Drawing.Point(0, 0)
        Me.paymentLayout.Name = "paymentLayout"
        Me.paymentLayout.RowCount = 2
        Me.paymentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.paymentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.paymentLayout.Size = New System.Drawing.Size(906, 346)
        Me.paymentLayout.TabIndex = 0
        '
        'paymentHeaderPanel
        '
        Me.paymentHeaderPanel.BackColor = System.Drawing.Color.White
        Me.paymentHeaderPanel.Controls.Add(Me.paymentActionBar)
        Me.paymentHeaderPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paymentHeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.paymentHeaderPanel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.paymentHeaderPanel.Name = "paymentHeaderPanel"
        Me.paymentHeaderPanel.Size = New System.Drawing.Size(906, 42)
        Me.paymentHeaderPanel.TabIndex = 0
        '
        'paymentActionBar
        '
        Me.paymentActionBar.AccessibleName = "Payment method selection actions"
        Me.paymentActionBar.BackColor = System.Drawing.Color.Transparent
        Me.paymentActionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paymentActionBar.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.paymentActionBar.Location = New System.Drawing.Point(0, 0)
        Me.paymentActionBar.Margin = New System.Windows.Forms.Padding(0)
        Me.paymentActionBar.Name = "paymentActionBar"
        Me.paymentActionBar.Size = New System.Drawing.Size(906, 42)
        Me.paymentActionBar.TabIndex = 0
        '
        'paymentActionBar.LeftPanel
        '
        Me.paymentActionBar.LeftPanel.Controls.Add(Me.lblPaymentMethods)
        '
        'paymentActionBar.RightPanel
        '
        Me.paymentActionBar.RightPanel.Controls.Add(Me.btnSelectAllPaymentMethods)
        Me.paymentActionBar.RightPanel.Controls.Add(Me.btnClearPaymentMethods)
        '
        'lblPaymentMethods
        '
        Me.lblPaymentMethods.AutoEllipsis = True
        Me.lblPaymentMethods.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblPaymentMethods.Location = New System.Drawing.Point(0, 6)
        Me.lblPaymentMethods.Margin = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.lblPaymentMethods.MinimumSize = New System.Drawing.Size(360, 28)
        Me.lblPaymentMethods.Name = "lblPaymentMethods"
        Me.lblPaymentMethods.Size = New System.Drawing.Size(560, 28)
        Me.lblPaymentMethods.TabIndex = 0
        Me.lblPaymentMethods.Text = "Select one or more payment methods. Charges use payment method setup."
        Me.lblPaymentMethods.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lblPaymentMethods, "Charge percentage is read from pos_bill_payment.charge_perc.")
        '
        'btnSelectAllPaymentMethods
        '
        Me.btnSelectAllPaymentMethods.AccessibleName = "Select all payment methods"
        Me.btnSelectAllPaymentMethods.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnSelectAllPaymentMethods.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSelectAllPaymentMethods.FlatAppearance.BorderSize = 0
        Me.btnSelectAllPaymentMethods.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelectAllPaymentMethods.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSelectAllPaymentMethods.ForeColor = System.Drawing.Color.White
        Me.btnSelectAllPaymentMethods.Location = New System.Drawing.Point(150, 3)
        Me.btnSelectAllPaymentMethods.Margin = New System.Windows.Forms.Padding(4, 3, 0, 3)
        Me.btnSelectAllPaymentMethods.Name = "btnSelectAllPaymentMethods"
        Me.btnSelectAllPaymentMethods.Size = New System.Drawing.Size(106, 32)
        Me.btnSelectAllPaymentMethods.TabIndex = 0
        Me.btnSelectAllPaymentMethods.Text = "Select All"
        Me.ToolTip1.SetToolTip(Me.btnSelectAllPaymentMethods, "Select all payment methods")
        Me.btnSelectAllPaymentMethods.UseVisualStyleBackColor = False
        '
        'btnClearPaymentMethods
        '
        Me.btnClearPaymentMethods.AccessibleName = "Clear selected payment methods"
        Me.btnClearPaymentMethods.BackColor = System.Drawing.Color.White
        Me.btnClearPaymentMethods.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClearPaymentMethods.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnClearPaymentMethods.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClearPaymentMethods.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnClearPaymentMethods.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnClearPaymentMethods.Location = New System.Drawing.Point(48, 3)
        Me.btnClearPaymentMethods.Margin = New System.Windows.Forms.Padding(4, 3, 8, 3)
        Me.btnClearPaymentMethods.Name = "btnClearPaymentMethods"
        Me.btnClearPaymentMethods.Size = New System.Drawing.Size(94, 32)
        Me.btnClearPaymentMethods.TabIndex = 1
        Me.btnClearPaymentMethods.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.btnClearPaymentMethods, "Clear selected payment methods")
        Me.btnClearPaymentMethods.UseVisualStyleBackColor = False
        '
        'clbPaymentMethods
        '
        Me.clbPaymentMethods.AccessibleName = "Payment method checklist"
        Me.clbPaymentMethods.BackColor = System.Drawing.Color.White
        Me.clbPaymentMethods.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.clbPaymentMethods.CheckOnClick = True
        Me.clbPaymentMethods.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clbPaymentMethods.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.clbPaymentMethods.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.clbPaymentMethods.FormattingEnabled = True
        Me.clbPaymentMethods.HorizontalScrollbar = True
        Me.clbPaymentMethods.IntegralHeight = False
        Me.clbPaymentMethods.Location = New System.Drawing.Point(0, 50)
        Me.clbPaymentMethods.Margin = New System.Windows.Forms.Padding(0)
        Me.clbPaymentMethods.Name = "clbPaymentMethods"
        Me.clbPaymentMethods.Size = New System.Drawing.Size(906, 296)
        Me.clbPaymentMethods.TabIndex = 1
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 660)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(0)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(936, 8)
        Me.ProgressBar1.TabIndex = 3
        '
        'frm_pos_payment_method_report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(960, 680)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.MinimumSize = New System.Drawing.Size(820, 560)
        Me.Name = "frm_pos_payment_method_report"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "POS Sales by Payment Method"
        Me.rootLayout.ResumeLayout(False)
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.actionBar.RightPanel.ResumeLayout(False)
        Me.titlePanel.ResumeLayout(False)
        Me.filterCard.BodyPanel.ResumeLayout(False)
        Me.filterLayout.ResumeLayout(False)
        Me.paperSizePanel.ResumeLayout(False)
        Me.paperSizeLayout.ResumeLayout(False)
        Me.paperFlow.ResumeLayout(False)
        Me.paperFlow.PerformLayout()
        Me.paymentCard.BodyPanel.ResumeLayout(False)
        Me.paymentLayout.ResumeLayout(False)
        Me.paymentHeaderPanel.ResumeLayout(False)
        Me.paymentActionBar.LeftPanel.ResumeLayout(False)
        Me.paymentActionBar.RightPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rootLayout As TableLayoutPanel
    Friend WithEvents actionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents titlePanel As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblSubtitle As Label
    Friend WithEvents btnPrint As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents filterCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents filterLayout As TableLayoutPanel
    Friend WithEvents dtFromDate As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents dtToDate As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents cmb_branch As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents paperSizePanel As Panel
    Friend WithEvents paperSizeLayout As TableLayoutPanel
    Friend WithEvents lblPaperSize As Label
    Friend WithEvents paperFlow As FlowLayoutPanel
    Friend WithEvents rd_a4 As RadioButton
    Friend WithEvents rd_small As RadioButton
    Friend WithEvents lblFilterHint As Label
    Friend WithEvents paymentCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents paymentLayout As TableLayoutPanel
    Friend WithEvents paymentHeaderPanel As Panel
    Friend WithEvents paymentActionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents lblPaymentMethods As Label
    Friend WithEvents btnSelectAllPaymentMethods As Button
    Friend WithEvents btnClearPaymentMethods As Button
    Friend WithEvents clbPaymentMethods As CheckedListBox
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents ToolTip1 As ToolTip
End Class
