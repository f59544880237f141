<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPOS_Complimentary_Report
    Inherits PrisaVex.MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.rootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.titlePanel = New System.Windows.Forms.Panel()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnFilter = New System.Windows.Forms.Button()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btnExportExcel = New System.Windows.Forms.Button()
        Me.btnOpenBill = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.summaryCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.summaryLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblFilterSummary = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.metricLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCountValue = New System.Windows.Forms.Label()
        Me._lblTotals = New System.Windows.Forms.Label()
        Me.lblTopReasonValue = New System.Windows.Forms.Label()
        Me.lblTopCashierValue = New System.Windows.Forms.Label()
        Me.gridCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me._grid = New System.Windows.Forms.DataGridView()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rootLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.actionBar.RightPanel.SuspendLayout()
        Me.titlePanel.SuspendLayout()
        Me.summaryCard.BodyPanel.SuspendLayout()
        Me.summaryLayout.SuspendLayout()
        Me.metricLayout.SuspendLayout()
        Me.gridCard.BodyPanel.SuspendLayout()
        CType(Me._grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.rootLayout.Controls.Add(Me.summaryCard, 0, 1)
        Me.rootLayout.Controls.Add(Me.gridCard, 0, 2)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.rootLayout.RowCount = 3
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 72.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 116.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Size = New System.Drawing.Size(1180, 720)
        Me.rootLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "Complimentary report viewer actions"
        Me.actionBar.BackColor = System.Drawing.Color.White
        Me.actionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.Font = New System.Drawing.Font("Tahoma", 9.0!)
        '
        'actionBar.LeftPanel
        '
        Me.actionBar.LeftPanel.Controls.Add(Me.titlePanel)
        Me.actionBar.LeftPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.actionBar.LeftPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.LeftPanel.Name = "leftFlow"
        Me.actionBar.LeftPanel.Size = New System.Drawing.Size(426, 72)
        Me.actionBar.LeftPanel.TabIndex = 0
        Me.actionBar.LeftPanel.WrapContents = False
        Me.actionBar.Location = New System.Drawing.Point(12, 12)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.MinimumSize = New System.Drawing.Size(760, 62)
        Me.actionBar.Name = "actionBar"
        Me.actionBar.Padding = New System.Windows.Forms.Padding(12, 10, 12, 10)
        '
        'actionBar.RightPanel
        '
        Me.actionBar.RightPanel.AutoSize = True
        Me.actionBar.RightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.actionBar.RightPanel.Controls.Add(Me.btnFilter)
        Me.actionBar.RightPanel.Controls.Add(Me.btnLoad)
        Me.actionBar.RightPanel.Controls.Add(Me.btnPreview)
        Me.actionBar.RightPanel.Controls.Add(Me.btnExportExcel)
        Me.actionBar.RightPanel.Controls.Add(Me.btnOpenBill)
        Me.actionBar.RightPanel.Controls.Add(Me.btnClose)
        Me.actionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionBar.RightPanel.Location = New System.Drawing.Point(426, 0)
        Me.actionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.RightPanel.Name = "rightFlow"
        Me.actionBar.RightPanel.Size = New System.Drawing.Size(730, 72)
        Me.actionBar.RightPanel.TabIndex = 1
        Me.actionBar.RightPanel.WrapContents = False
        Me.actionBar.Size = New System.Drawing.Size(1156, 72)
        Me.actionBar.TabIndex = 0
        Me.actionBar.TabStop = False
        '
        'titlePanel
        '
        Me.titlePanel.Controls.Add(Me.lblSubtitle)
        Me.titlePanel.Controls.Add(Me.lblTitle)
        Me.titlePanel.Location = New System.Drawing.Point(0, 0)
        Me.titlePanel.Margin = New System.Windows.Forms.Padding(0)
        Me.titlePanel.Name = "titlePanel"
        Me.titlePanel.Size = New System.Drawing.Size(430, 48)
        Me.titlePanel.TabIndex = 0
        '
        'lblSubtitle
        '
        Me.lblSubtitle.AutoEllipsis = True
        Me.lblSubtitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSubtitle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblSubtitle.Location = New System.Drawing.Point(0, 27)
        Me.lblSubtitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(430, 19)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Review complimentary POS lines. Use Filter to change report criteria."
        Me.lblSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.AutoEllipsis = True
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(430, 27)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "POS Complimentary Report"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnFilter
        '
        Me.btnFilter.AccessibleName = "Open report filters"
        Me.btnFilter.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnFilter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFilter.FlatAppearance.BorderSize = 0
        Me.btnFilter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFilter.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnFilter.ForeColor = System.Drawing.Color.White
        Me.btnFilter.Image = My.Resources.Resources.filefind
        Me.btnFilter.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFilter.Location = New System.Drawing.Point(616, 0)
        Me.btnFilter.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.btnFilter.MinimumSize = New System.Drawing.Size(110, 42)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.btnFilter.Size = New System.Drawing.Size(110, 42)
        Me.btnFilter.TabIndex = 0
        Me.btnFilter.Text = "Filter"
        Me.btnFilter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFilter.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnFilter.UseVisualStyleBackColor = False
        '
        'btnLoad
        '
        Me.btnLoad.AccessibleName = "Refresh complimentary report"
        Me.btnLoad.BackColor = System.Drawing.Color.White
        Me.btnLoad.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLoad.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnLoad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLoad.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnLoad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnLoad.Image = My.Resources.Resources.refreshx16
        Me.btnLoad.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLoad.Location = New System.Drawing.Point(502, 0)
        Me.btnLoad.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.btnLoad.MinimumSize = New System.Drawing.Size(110, 42)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.btnLoad.Size = New System.Drawing.Size(110, 42)
        Me.btnLoad.TabIndex = 1
        Me.btnLoad.Text = "Refresh"
        Me.btnLoad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLoad.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnLoad.UseVisualStyleBackColor = False
        '
        'btnPreview
        '
        Me.btnPreview.AccessibleName = "Preview and print complimentary report"
        Me.btnPreview.BackColor = System.Drawing.Color.White
        Me.btnPreview.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPreview.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreview.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnPreview.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnPreview.Image = My.Resources.Resources.icons8_Send_to_Printer_24
        Me.btnPreview.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPreview.Location = New System.Drawing.Point(348, 0)
        Me.btnPreview.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.btnPreview.MinimumSize = New System.Drawing.Size(150, 42)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.btnPreview.Size = New System.Drawing.Size(150, 42)
        Me.btnPreview.TabIndex = 2
        Me.btnPreview.Text = "Print / Export"
        Me.btnPreview.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPreview.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnPreview.UseVisualStyleBackColor = False
        '
        'btnExportExcel
        '
        Me.btnExportExcel.AccessibleName = "Export complimentary report to Excel"
        Me.btnExportExcel.BackColor = System.Drawing.Color.White
        Me.btnExportExcel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnExportExcel.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnExportExcel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExportExcel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnExportExcel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnExportExcel.Image = My.Resources.Resources.excelx32
        Me.btnExportExcel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExportExcel.Location = New System.Drawing.Point(234, 0)
        Me.btnExportExcel.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.btnExportExcel.MinimumSize = New System.Drawing.Size(110, 42)
        Me.btnExportExcel.Name = "btnExportExcel"
        Me.btnExportExcel.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.btnExportExcel.Size = New System.Drawing.Size(110, 42)
        Me.btnExportExcel.TabIndex = 3
        Me.btnExportExcel.Text = "Excel"
        Me.btnExportExcel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnExportExcel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnExportExcel.UseVisualStyleBackColor = False
        '
        'btnOpenBill
        '
        Me.btnOpenBill.AccessibleName = "Open selected complimentary bill"
        Me.btnOpenBill.BackColor = System.Drawing.Color.White
        Me.btnOpenBill.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOpenBill.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnOpenBill.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOpenBill.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnOpenBill.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnOpenBill.Image = My.Resources.Resources.filefind
        Me.btnOpenBill.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOpenBill.Location = New System.Drawing.Point(110, 0)
        Me.btnOpenBill.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.btnOpenBill.MinimumSize = New System.Drawing.Size(120, 42)
        Me.btnOpenBill.Name = "btnOpenBill"
        Me.btnOpenBill.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.btnOpenBill.Size = New System.Drawing.Size(120, 42)
        Me.btnOpenBill.TabIndex = 4
        Me.btnOpenBill.Text = "Open Bill"
        Me.btnOpenBill.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOpenBill.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnOpenBill.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.AccessibleName = "Close complimentary report"
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnClose.Image = My.Resources.Resources.Closeing
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.Location = New System.Drawing.Point(4, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 0, 8, 0)
        Me.btnClose.MinimumSize = New System.Drawing.Size(86, 42)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.btnClose.Size = New System.Drawing.Size(86, 42)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Close"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'summaryCard
        '
        Me.summaryCard.AccessibleName = "Complimentary report summary"
        Me.summaryCard.BackColor = System.Drawing.Color.White
        Me.summaryCard.BodyBackColor = System.Drawing.Color.White
        '
        'summaryCard.BodyPanel
        '
        Me.summaryCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.summaryCard.BodyPanel.Controls.Add(Me.summaryLayout)
        Me.summaryCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.summaryCard.BodyPanel.Location = New System.Drawing.Point(14, 42)
        Me.summaryCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.summaryCard.BodyPanel.Name = "contentPanel"
        Me.summaryCard.BodyPanel.Size = New System.Drawing.Size(1126, 46)
        Me.summaryCard.BodyPanel.TabIndex = 1
        Me.summaryCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.summaryCard.CardBackColor = System.Drawing.Color.White
        Me.summaryCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.summaryCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.summaryCard.Location = New System.Drawing.Point(12, 96)
        Me.summaryCard.Margin = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.summaryCard.MinimumSize = New System.Drawing.Size(760, 94)
        Me.summaryCard.Name = "summaryCard"
        Me.summaryCard.Size = New System.Drawing.Size(1156, 104)
        Me.summaryCard.TabIndex = 1
        Me.summaryCard.TabStop = False
        Me.summaryCard.Title = "Report Summary"
        Me.summaryCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'summaryLayout
        '
        Me.summaryLayout.BackColor = System.Drawing.Color.White
        Me.summaryLayout.ColumnCount = 2
        Me.summaryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 44.0!))
        Me.summaryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 56.0!))
        Me.summaryLayout.Controls.Add(Me.lblFilterSummary, 0, 0)
        Me.summaryLayout.Controls.Add(Me.lblStatus, 0, 1)
        Me.summaryLayout.Controls.Add(Me.metricLayout, 1, 0)
        Me.summaryLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.summaryLayout.Location = New System.Drawing.Point(0, 0)
        Me.summaryLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.summaryLayout.Name = "summaryLayout"
        Me.summaryLayout.RowCount = 2
        Me.summaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 56.0!))
        Me.summaryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 44.0!))
        Me.summaryLayout.Size = New System.Drawing.Size(1126, 46)
        Me.summaryLayout.TabIndex = 0
        '
        'lblFilterSummary
        '
        Me.lblFilterSummary.AutoEllipsis = True
        Me.lblFilterSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFilterSummary.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblFilterSummary.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblFilterSummary.Location = New System.Drawing.Point(0, 0)
        Me.lblFilterSummary.Margin = New System.Windows.Forms.Padding(0, 0, 12, 0)
        Me.lblFilterSummary.Name = "lblFilterSummary"
        Me.lblFilterSummary.Size = New System.Drawing.Size(483, 25)
        Me.lblFilterSummary.TabIndex = 0
        Me.lblFilterSummary.Text = "Today"
        Me.lblFilterSummary.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStatus
        '
        Me.lblStatus.AutoEllipsis = True
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblStatus.Location = New System.Drawing.Point(0, 25)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(0, 0, 12, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(483, 21)
        Me.lblStatus.TabIndex = 1
        Me.lblStatus.Text = "Ready"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'metricLayout
        '
        Me.metricLayout.ColumnCount = 4
        Me.metricLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.metricLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.metricLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 31.0!))
        Me.metricLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 31.0!))
        Me.metricLayout.Controls.Add(Me.lblCountValue, 0, 0)
        Me.metricLayout.Controls.Add(Me._lblTotals, 1, 0)
        Me.metricLayout.Controls.Add(Me.lblTopReasonValue, 2, 0)
        Me.metricLayout.Controls.Add(Me.lblTopCashierValue, 3, 0)
        Me.metricLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.metricLayout.Location = New System.Drawing.Point(495, 0)
        Me.metricLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.metricLayout.Name = "metricLayout"
        Me.summaryLayout.SetRowSpan(Me.metricLayout, 2)
        Me.metricLayout.RowCount = 1
        Me.metricLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.metricLayout.Size = New System.Drawing.Size(631, 46)
        Me.metricLayout.TabIndex = 2
        '
        'lblCountValue
        '
        Me.lblCountValue.AutoEllipsis = True
        Me.lblCountValue.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.lblCountValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCountValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblCountValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblCountValue.Location = New System.Drawing.Point(0, 0)
        Me.lblCountValue.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.lblCountValue.Name = "lblCountValue"
        Me.lblCountValue.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lblCountValue.Size = New System.Drawing.Size(107, 46)
        Me.lblCountValue.TabIndex = 0
        Me.lblCountValue.Text = "Count: 0"
        Me.lblCountValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '_lblTotals
        '
        Me._lblTotals.AutoEllipsis = True
        Me._lblTotals.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me._lblTotals.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblTotals.Dock = System.Windows.Forms.DockStyle.Fill
        Me._lblTotals.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me._lblTotals.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me._lblTotals.Location = New System.Drawing.Point(113, 0)
        Me._lblTotals.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me._lblTotals.Name = "_lblTotals"
        Me._lblTotals.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me._lblTotals.Size = New System.Drawing.Size(120, 46)
        Me._lblTotals.TabIndex = 1
        Me._lblTotals.Text = "Amount: 0.000"
        Me._lblTotals.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTopReasonValue
        '
        Me.lblTopReasonValue.AutoEllipsis = True
        Me.lblTopReasonValue.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.lblTopReasonValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTopReasonValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTopReasonValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblTopReasonValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblTopReasonValue.Location = New System.Drawing.Point(239, 0)
        Me.lblTopReasonValue.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.lblTopReasonValue.Name = "lblTopReasonValue"
        Me.lblTopReasonValue.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lblTopReasonValue.Size = New System.Drawing.Size(189, 46)
        Me.lblTopReasonValue.TabIndex = 2
        Me.lblTopReasonValue.Text = "Top Reason: None"
        Me.lblTopReasonValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTopCashierValue
        '
        Me.lblTopCashierValue.AutoEllipsis = True
        Me.lblTopCashierValue.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.lblTopCashierValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTopCashierValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTopCashierValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblTopCashierValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblTopCashierValue.Location = New System.Drawing.Point(434, 0)
        Me.lblTopCashierValue.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTopCashierValue.Name = "lblTopCashierValue"
        Me.lblTopCashierValue.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lblTopCashierValue.Size = New System.Drawing.Size(197, 46)
        Me.lblTopCashierValue.TabIndex = 3
        Me.lblTopCashierValue.Text = "Top Cashier: None"
        Me.lblTopCashierValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gridCard
        '
        Me.gridCard.AccessibleName = "Complimentary report grid"
        Me.gridCard.BackColor = System.Drawing.Color.White
        '
        'gridCard.BodyPanel
        '
        Me.gridCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.gridCard.BodyPanel.Controls.Add(Me._grid)
        Me.gridCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridCard.BodyPanel.Location = New System.Drawing.Point(1, 43)
        Me.gridCard.BodyPanel.Margin = New System.Windows.Forms.Padding(1)
        Me.gridCard.BodyPanel.Name = "contentPanel"
        Me.gridCard.BodyPanel.Size = New System.Drawing.Size(1152, 448)
        Me.gridCard.BodyPanel.TabIndex = 1
        Me.gridCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.gridCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.gridCard.Location = New System.Drawing.Point(12, 212)
        Me.gridCard.Margin = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.gridCard.MinimumSize = New System.Drawing.Size(760, 300)
        Me.gridCard.Name = "gridCard"
        Me.gridCard.Size = New System.Drawing.Size(1156, 496)
        Me.gridCard.SummaryText = "Records: 0"
        Me.gridCard.TabIndex = 2
        Me.gridCard.TabStop = False
        Me.gridCard.Title = "Complimentary Lines"
        '
        '_grid
        '
        Me._grid.AllowUserToAddRows = False
        Me._grid.AllowUserToDeleteRows = False
        Me._grid.AllowUserToResizeRows = False
        Me._grid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me._grid.BackgroundColor = System.Drawing.Color.White
        Me._grid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._grid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me._grid.ColumnHeadersHeight = 36
        Me._grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me._grid.Dock = System.Windows.Forms.DockStyle.Fill
        Me._grid.EnableHeadersVisualStyles = False
        Me._grid.GridColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me._grid.Location = New System.Drawing.Point(0, 0)
        Me._grid.MultiSelect = False
        Me._grid.Name = "_grid"
        Me._grid.ReadOnly = True
        Me._grid.RowHeadersVisible = False
        Me._grid.RowTemplate.Height = 31
        Me._grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me._grid.Size = New System.Drawing.Size(1152, 448)
        Me._grid.TabIndex = 0
        '
        'frmPOS_Complimentary_Report
        '
        Me.AcceptButton = Me.btnLoad
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(1180, 720)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(980, 620)
        Me.Name = "frmPOS_Complimentary_Report"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "POS Complimentary Report"
        Me.rootLayout.ResumeLayout(False)
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.actionBar.RightPanel.ResumeLayout(False)
        Me.titlePanel.ResumeLayout(False)
        Me.summaryCard.BodyPanel.ResumeLayout(False)
        Me.summaryLayout.ResumeLayout(False)
        Me.metricLayout.ResumeLayout(False)
        Me.gridCard.BodyPanel.ResumeLayout(False)
        CType(Me._grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rootLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents actionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents titlePanel As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblSubtitle As System.Windows.Forms.Label
    Friend WithEvents btnFilter As System.Windows.Forms.Button
    Friend WithEvents btnLoad As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnExportExcel As System.Windows.Forms.Button
    Friend WithEvents btnOpenBill As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents summaryCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents summaryLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblFilterSummary As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents metricLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCountValue As System.Windows.Forms.Label
    Friend WithEvents _lblTotals As System.Windows.Forms.Label
    Friend WithEvents lblTopReasonValue As System.Windows.Forms.Label
    Friend WithEvents lblTopCashierValue As System.Windows.Forms.Label
    Friend WithEvents gridCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents _grid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
