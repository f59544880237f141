<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShiftEnd_Report
    Inherits MyFrmStyle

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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.rootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.headerPanel = New System.Windows.Forms.Panel()
        Me.headerLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.titlePanel = New System.Windows.Forms.Panel()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.headerActionsPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnHeaderPrint = New System.Windows.Forms.Button()
        Me.btnHeaderExport = New System.Windows.Forms.Button()
        Me.btnHeaderReclose = New System.Windows.Forms.Button()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.filterPanel = New System.Windows.Forms.Panel()
        Me.filterLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_from_date = New MaskBox_Rep()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_todate = New MaskBox_Rep()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmb_branch = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.previewCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me.previewLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.previewToolbar = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblPreviewZoom = New System.Windows.Forms.Label()
        Me.cmbPreviewZoom = New System.Windows.Forms.ComboBox()
        Me.btnPreviewZoomOut = New System.Windows.Forms.Button()
        Me.btnPreviewZoomIn = New System.Windows.Forms.Button()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.shiftGridCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me.shiftListLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.printActionsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPrintSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.exportActionsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuExportPdf = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.recloseActionsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRecloseSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRecloseAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rootLayout.SuspendLayout()
        Me.headerPanel.SuspendLayout()
        Me.headerLayout.SuspendLayout()
        Me.titlePanel.SuspendLayout()
        Me.headerActionsPanel.SuspendLayout()
        Me.filterPanel.SuspendLayout()
        Me.filterLayout.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.previewCard.BodyPanel.SuspendLayout()
        Me.previewLayout.SuspendLayout()
        Me.previewToolbar.SuspendLayout()
        Me.shiftGridCard.BodyPanel.SuspendLayout()
        Me.shiftListLayout.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.printActionsMenu.SuspendLayout()
        Me.exportActionsMenu.SuspendLayout()
        Me.recloseActionsMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.headerPanel, 0, 0)
        Me.rootLayout.Controls.Add(Me.filterPanel, 0, 1)
        Me.rootLayout.Controls.Add(Me.SplitContainer1, 0, 2)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.rootLayout.RowCount = 3
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 92.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Size = New System.Drawing.Size(1280, 720)
        Me.rootLayout.TabIndex = 0
        '
        'headerPanel
        '
        Me.headerPanel.AccessibleName = "Shift end report actions"
        Me.headerPanel.BackColor = System.Drawing.Color.Transparent
        Me.headerPanel.Controls.Add(Me.headerLayout)
        Me.headerPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.headerPanel.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.headerPanel.Location = New System.Drawing.Point(12, 12)
        Me.headerPanel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.headerPanel.Name = "headerPanel"
        Me.headerPanel.Padding = New System.Windows.Forms.Padding(12, 8, 12, 8)
        Me.headerPanel.Size = New System.Drawing.Size(1256, 82)
        Me.headerPanel.TabIndex = 0
        '
        'headerLayout
        '
        Me.headerLayout.ColumnCount = 2
        Me.headerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.headerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 570.0!))
        Me.headerLayout.Controls.Add(Me.titlePanel, 0, 0)
        Me.headerLayout.Controls.Add(Me.headerActionsPanel, 1, 0)
        Me.headerLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.headerLayout.Location = New System.Drawing.Point(12, 8)
        Me.headerLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.headerLayout.Name = "headerLayout"
        Me.headerLayout.RowCount = 1
        Me.headerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.headerLayout.Size = New System.Drawing.Size(1232, 66)
        Me.headerLayout.TabIndex = 0
        '
        'titlePanel
        '
        Me.titlePanel.Controls.Add(Me.lblSubtitle)
        Me.titlePanel.Controls.Add(Me.lblTitle)
        Me.titlePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.titlePanel.Location = New System.Drawing.Point(0, 0)
        Me.titlePanel.Margin = New System.Windows.Forms.Padding(0)
        Me.titlePanel.Name = "titlePanel"
        Me.titlePanel.Size = New System.Drawing.Size(662, 66)
        Me.titlePanel.TabIndex = 0
        '
        'lblSubtitle
        '
        Me.lblSubtitle.AutoEllipsis = True
        Me.lblSubtitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSubtitle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblSubtitle.Location = New System.Drawing.Point(0, 28)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(662, 24)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Preview selected shift receipts, print selected/all shifts, and re-close shifts w" & _
    "hen needed."
        Me.lblSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 13.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(662, 28)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Shift End Reports"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'headerActionsPanel
        '
        Me.headerActionsPanel.Controls.Add(Me.btnHeaderPrint)
        Me.headerActionsPanel.Controls.Add(Me.btnHeaderExport)
        Me.headerActionsPanel.Controls.Add(Me.btnHeaderReclose)
        Me.headerActionsPanel.Controls.Add(Me.btn_close)
        Me.headerActionsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.headerActionsPanel.Location = New System.Drawing.Point(662, 0)
        Me.headerActionsPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.headerActionsPanel.Name = "headerActionsPanel"
        Me.headerActionsPanel.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.headerActionsPanel.Size = New System.Drawing.Size(570, 66)
        Me.headerActionsPanel.TabIndex = 1
        Me.headerActionsPanel.WrapContents = False
        '
        'btnHeaderPrint
        '
        Me.btnHeaderPrint.AccessibleName = "Print shift reports"
        Me.btnHeaderPrint.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnHeaderPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnHeaderPrint.FlatAppearance.BorderSize = 0
        Me.btnHeaderPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHeaderPrint.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnHeaderPrint.ForeColor = System.Drawing.Color.White
        Me.btnHeaderPrint.Image = My.Resources.Resources.icons8_Send_to_Printer_24
        Me.btnHeaderPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHeaderPrint.Location = New System.Drawing.Point(0, 5)
        Me.btnHeaderPrint.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.btnHeaderPrint.MinimumSize = New System.Drawing.Size(124, 48)
        Me.btnHeaderPrint.Name = "btnHeaderPrint"
        Me.btnHeaderPrint.Padding = New System.Windows.Forms.Padding(10, 0, 12, 0)
        Me.btnHeaderPrint.Size = New System.Drawing.Size(124, 48)
        Me.btnHeaderPrint.TabIndex = 0
        Me.btnHeaderPrint.Text = "Print ▼"
        Me.btnHeaderPrint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnHeaderPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnHeaderPrint, "Print selected shifts or all visible shifts")
        Me.btnHeaderPrint.UseVisualStyleBackColor = False
        '
        'btnHeaderExport
        '
        Me.btnHeaderExport.AccessibleName = "Export selected shift report"
        Me.btnHeaderExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.btnHeaderExport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnHeaderExport.FlatAppearance.BorderSize = 0
        Me.btnHeaderExport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHeaderExport.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnHeaderExport.ForeColor = System.Drawing.Color.White
        Me.btnHeaderExport.Image = My.Resources.Resources.excelx32
        Me.btnHeaderExport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHeaderExport.Location = New System.Drawing.Point(132, 5)
        Me.btnHeaderExport.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.btnHeaderExport.MinimumSize = New System.Drawing.Size(132, 48)
        Me.btnHeaderExport.Name = "btnHeaderExport"
        Me.btnHeaderExport.Padding = New System.Windows.Forms.Padding(8, 0, 12, 0)
        Me.btnHeaderExport.Size = New System.Drawing.Size(132, 48)
        Me.btnHeaderExport.TabIndex = 1
        Me.btnHeaderExport.Text = "Export ▼"
        Me.btnHeaderExport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnHeaderExport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnHeaderExport, "Export the selected shift report to PDF or Excel")
        Me.btnHeaderExport.UseVisualStyleBackColor = False
        '
        'btnHeaderReclose
        '
        Me.btnHeaderReclose.AccessibleName = "Re-close shift reports"
        Me.btnHeaderReclose.BackColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(118, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.btnHeaderReclose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnHeaderReclose.FlatAppearance.BorderSize = 0
        Me.btnHeaderReclose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHeaderReclose.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnHeaderReclose.ForeColor = System.Drawing.Color.White
        Me.btnHeaderReclose.Image = My.Resources.Resources.refreshx24
        Me.btnHeaderReclose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHeaderReclose.Location = New System.Drawing.Point(272, 5)
        Me.btnHeaderReclose.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.btnHeaderReclose.MinimumSize = New System.Drawing.Size(154, 48)
        Me.btnHeaderReclose.Name = "btnHeaderReclose"
        Me.btnHeaderReclose.Padding = New System.Windows.Forms.Padding(10, 0, 12, 0)
        Me.btnHeaderReclose.Size = New System.Drawing.Size(154, 48)
        Me.btnHeaderReclose.TabIndex = 2
        Me.btnHeaderReclose.Text = "Re-Close ▼"
        Me.btnHeaderReclose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnHeaderReclose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnHeaderReclose, "Re-close selected shifts or all visible shifts")
        Me.btnHeaderReclose.UseVisualStyleBackColor = False
        '
        'btn_close
        '
        Me.btn_close.AccessibleName = "Close shift end reports"
        Me.btn_close.BackColor = System.Drawing.Color.White
        Me.btn_close.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_close.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btn_close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_close.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btn_close.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btn_close.Image = My.Resources.Resources.delete16
        Me.btn_close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_close.Location = New System.Drawing.Point(434, 5)
        Me.btn_close.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_close.MinimumSize = New System.Drawing.Size(112, 48)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Padding = New System.Windows.Forms.Padding(10, 0, 12, 0)
        Me.btn_close.Size = New System.Drawing.Size(112, 48)
        Me.btn_close.TabIndex = 3
        Me.btn_close.Text = "Close"
        Me.btn_close.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_close.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btn_close, "Close this report window")
        Me.btn_close.UseVisualStyleBackColor = False
        '
        'filterPanel
        '
        Me.filterPanel.BackColor = System.Drawing.Color.White
        Me.filterPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.filterPanel.Controls.Add(Me.filterLayout)
        Me.filterPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterPanel.Location = New System.Drawing.Point(12, 104)
        Me.filterPanel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.filterPanel.Name = "filterPanel"
        Me.filterPanel.Padding = New System.Windows.Forms.Padding(12, 10, 12, 10)
        Me.filterPanel.Size = New System.Drawing.Size(1256, 76)
        Me.filterPanel.TabIndex = 1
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
        Me.filterLayout.Controls.Add(Me.Label6, 0, 0)
        Me.filterLayout.Controls.Add(Me.txt_from_date, 1, 0)
        Me.filterLayout.Controls.Add(Me.Label5, 3, 0)
        Me.filterLayout.Controls.Add(Me.txt_todate, 4, 0)
        Me.filterLayout.Controls.Add(Me.Label7, 6, 0)
        Me.filterLayout.Controls.Add(Me.cmb_branch, 7, 0)
        Me.filterLayout.Controls.Add(Me.Button1, 10, 0)
        Me.filterLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterLayout.Location = New System.Drawing.Point(12, 10)
        Me.filterLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.filterLayout.Name = "filterLayout"
        Me.filterLayout.RowCount = 1
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.filterLayout.Size = New System.Drawing.Size(1230, 54)
        Me.filterLayout.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(4, 0)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(94, 54)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Date From"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_from_date
        '
        Me.filterLayout.SetColumnSpan(Me.txt_from_date, 2)
        Me.txt_from_date.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_from_date.Location = New System.Drawing.Point(107, 10)
        Me.txt_from_date.Margin = New System.Windows.Forms.Padding(5, 10, 5, 8)
        Me.txt_from_date.MinimumSize = New System.Drawing.Size(0, 34)
        Me.txt_from_date.Name = "txt_from_date"
        Me.txt_from_date.Size = New System.Drawing.Size(194, 36)
        Me.txt_from_date.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(310, 0)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(94, 54)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Date To"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_todate
        '
        Me.filterLayout.SetColumnSpan(Me.txt_todate, 2)
        Me.txt_todate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_todate.Location = New System.Drawing.Point(413, 10)
        Me.txt_todate.Margin = New System.Windows.Forms.Padding(5, 10, 5, 8)
        Me.txt_todate.MinimumSize = New System.Drawing.Size(0, 34)
        Me.txt_todate.Name = "txt_todate"
        Me.txt_todate.Size = New System.Drawing.Size(194, 36)
        Me.txt_todate.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(616, 0)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(94, 54)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Location"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_branch
        '
        Me.filterLayout.SetColumnSpan(Me.cmb_branch, 3)
        Me.cmb_branch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch.FormattingEnabled = True
        Me.cmb_branch.Location = New System.Drawing.Point(718, 13)
        Me.cmb_branch.Margin = New System.Windows.Forms.Padding(4, 13, 4, 8)
        Me.cmb_branch.Name = "cmb_branch"
        Me.cmb_branch.Size = New System.Drawing.Size(298, 26)
        Me.cmb_branch.TabIndex = 5
        '
        'Button1
        '
        Me.Button1.AccessibleName = "Load shift end reports"
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.filterLayout.SetColumnSpan(Me.Button1, 2)
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Image = My.Resources.Resources.refreshx24
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(1024, 4)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.MinimumSize = New System.Drawing.Size(120, 46)
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(12, 0, 12, 0)
        Me.Button1.Size = New System.Drawing.Size(202, 46)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Preview"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button1, "Load shifts using the selected filters")
        Me.Button1.UseVisualStyleBackColor = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 190)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.previewCard)
        Me.SplitContainer1.Panel1MinSize = 360
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.shiftGridCard)
        Me.SplitContainer1.Panel2MinSize = 500
        Me.SplitContainer1.Size = New System.Drawing.Size(1256, 518)
        Me.SplitContainer1.SplitterDistance = 500
        Me.SplitContainer1.SplitterWidth = 10
        Me.SplitContainer1.TabIndex = 2
        '
        'previewCard
        '
        Me.previewCard.AccessibleName = "Shift receipt preview"
        Me.previewCard.BackColor = System.Drawing.Color.White
        '
        'previewCard.BodyPanel
        '
        Me.previewCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.previewCard.BodyPanel.Controls.Add(Me.previewLayout)
        Me.previewCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.previewCard.BodyPanel.Location = New System.Drawing.Point(1, 53)
        Me.previewCard.BodyPanel.Margin = New System.Windows.Forms.Padding(1)
        Me.previewCard.BodyPanel.Name = "contentPanel"
        Me.previewCard.BodyPanel.Size = New System.Drawing.Size(496, 462)
        Me.previewCard.BodyPanel.TabIndex = 1
        Me.previewCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.previewCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.previewCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.previewCard.Location = New System.Drawing.Point(0, 0)
        Me.previewCard.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.previewCard.Name = "previewCard"
        Me.previewCard.Size = New System.Drawing.Size(500, 518)
        Me.previewCard.SummaryText = "HTML preview"
        Me.previewCard.TabIndex = 0
        Me.previewCard.Title = "Receipt Preview"
        '
        'previewLayout
        '
        Me.previewLayout.BackColor = System.Drawing.Color.White
        Me.previewLayout.ColumnCount = 1
        Me.previewLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.previewLayout.Controls.Add(Me.previewToolbar, 0, 0)
        Me.previewLayout.Controls.Add(Me.WebBrowser1, 0, 1)
        Me.previewLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.previewLayout.Location = New System.Drawing.Point(0, 0)
        Me.previewLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.previewLayout.Name = "previewLayout"
        Me.previewLayout.RowCount = 2
        Me.previewLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.previewLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.previewLayout.Size = New System.Drawing.Size(496, 462)
        Me.previewLayout.TabIndex = 0
        '
        'previewToolbar
        '
        Me.previewToolbar.AccessibleName = "Receipt preview zoom controls"
        Me.previewToolbar.BackColor = System.Drawing.Color.White
        Me.previewToolbar.Controls.Add(Me.lblPreviewZoom)
        Me.previewToolbar.Controls.Add(Me.cmbPreviewZoom)
        Me.previewToolbar.Controls.Add(Me.btnPreviewZoomOut)
        Me.previewToolbar.Controls.Add(Me.btnPreviewZoomIn)
        Me.previewToolbar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.previewToolbar.Location = New System.Drawing.Point(0, 0)
        Me.previewToolbar.Margin = New System.Windows.Forms.Padding(0)
        Me.previewToolbar.Name = "previewToolbar"
        Me.previewToolbar.Padding = New System.Windows.Forms.Padding(10, 7, 10, 5)
        Me.previewToolbar.Size = New System.Drawing.Size(496, 44)
        Me.previewToolbar.TabIndex = 0
        Me.previewToolbar.WrapContents = False
        '
        'lblPreviewZoom
        '
        Me.lblPreviewZoom.AutoSize = True
        Me.lblPreviewZoom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblPreviewZoom.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.lblPreviewZoom.Location = New System.Drawing.Point(10, 13)
        Me.lblPreviewZoom.Margin = New System.Windows.Forms.Padding(0, 6, 8, 0)
        Me.lblPreviewZoom.Name = "lblPreviewZoom"
        Me.lblPreviewZoom.Size = New System.Drawing.Size(48, 17)
        Me.lblPreviewZoom.TabIndex = 0
        Me.lblPreviewZoom.Text = "Zoom"
        Me.lblPreviewZoom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbPreviewZoom
        '
        Me.cmbPreviewZoom.AccessibleName = "Receipt preview zoom"
        Me.cmbPreviewZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPreviewZoom.FormattingEnabled = True
        Me.cmbPreviewZoom.Items.AddRange(New Object() {"Fit width", "75%", "100%", "125%", "150%", "200%"})
        Me.cmbPreviewZoom.Location = New System.Drawing.Point(66, 10)
        Me.cmbPreviewZoom.Margin = New System.Windows.Forms.Padding(0, 3, 8, 0)
        Me.cmbPreviewZoom.Name = "cmbPreviewZoom"
        Me.cmbPreviewZoom.Size = New System.Drawing.Size(112, 26)
        Me.cmbPreviewZoom.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.cmbPreviewZoom, "Choose the receipt preview zoom level")
        '
        'btnPreviewZoomOut
        '
        Me.btnPreviewZoomOut.AccessibleName = "Zoom out receipt preview"
        Me.btnPreviewZoomOut.BackColor = System.Drawing.Color.White
        Me.btnPreviewZoomOut.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPreviewZoomOut.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnPreviewZoomOut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreviewZoomOut.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnPreviewZoomOut.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnPreviewZoomOut.Location = New System.Drawing.Point(186, 8)
        Me.btnPreviewZoomOut.Margin = New System.Windows.Forms.Padding(0, 1, 6, 0)
        Me.btnPreviewZoomOut.MinimumSize = New System.Drawing.Size(34, 30)
        Me.btnPreviewZoomOut.Name = "btnPreviewZoomOut"
        Me.btnPreviewZoomOut.Size = New System.Drawing.Size(34, 30)
        Me.btnPreviewZoomOut.TabIndex = 2
        Me.btnPreviewZoomOut.Text = "-"
        Me.ToolTip1.SetToolTip(Me.btnPreviewZoomOut, "Zoom out")
        Me.btnPreviewZoomOut.UseVisualStyleBackColor = False
        '
        'btnPreviewZoomIn
        '
        Me.btnPreviewZoomIn.AccessibleName = "Zoom in receipt preview"
        Me.btnPreviewZoomIn.BackColor = System.Drawing.Color.White
        Me.btnPreviewZoomIn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPreviewZoomIn.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnPreviewZoomIn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreviewZoomIn.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnPreviewZoomIn.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnPreviewZoomIn.Location = New System.Drawing.Point(226, 8)
        Me.btnPreviewZoomIn.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.btnPreviewZoomIn.MinimumSize = New System.Drawing.Size(34, 30)
        Me.btnPreviewZoomIn.Name = "btnPreviewZoomIn"
        Me.btnPreviewZoomIn.Size = New System.Drawing.Size(34, 30)
        Me.btnPreviewZoomIn.TabIndex = 3
        Me.btnPreviewZoomIn.Text = "+"
        Me.ToolTip1.SetToolTip(Me.btnPreviewZoomIn, "Zoom in")
        Me.btnPreviewZoomIn.UseVisualStyleBackColor = False
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 44)
        Me.WebBrowser1.Margin = New System.Windows.Forms.Padding(0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(27, 25)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.Size = New System.Drawing.Size(496, 418)
        Me.WebBrowser1.TabIndex = 1
        '
        'shiftGridCard
        '
        Me.shiftGridCard.AccessibleName = "Shift list"
        Me.shiftGridCard.BackColor = System.Drawing.Color.White
        '
        'shiftGridCard.BodyPanel
        '
        Me.shiftGridCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.shiftGridCard.BodyPanel.Controls.Add(Me.shiftListLayout)
        Me.shiftGridCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.shiftGridCard.BodyPanel.Location = New System.Drawing.Point(1, 53)
        Me.shiftGridCard.BodyPanel.Margin = New System.Windows.Forms.Padding(1)
        Me.shiftGridCard.BodyPanel.Name = "contentPanel"
        Me.shiftGridCard.BodyPanel.Size = New System.Drawing.Size(742, 462)
        Me.shiftGridCard.BodyPanel.TabIndex = 1
        Me.shiftGridCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.shiftGridCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.shiftGridCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.shiftGridCard.Location = New System.Drawing.Point(0, 0)
        Me.shiftGridCard.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.shiftGridCard.Name = "shiftGridCard"
        Me.shiftGridCard.Size = New System.Drawing.Size(746, 518)
        Me.shiftGridCard.SummaryText = "Select rows"
        Me.shiftGridCard.TabIndex = 0
        Me.shiftGridCard.Title = "Shift List"
        '
        'shiftListLayout
        '
        Me.shiftListLayout.BackColor = System.Drawing.Color.White
        Me.shiftListLayout.ColumnCount = 1
        Me.shiftListLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.shiftListLayout.Controls.Add(Me.DataGridView1, 0, 0)
        Me.shiftListLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.shiftListLayout.Location = New System.Drawing.Point(0, 0)
        Me.shiftListLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.shiftListLayout.Name = "shiftListLayout"
        Me.shiftListLayout.RowCount = 1
        Me.shiftListLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.shiftListLayout.Size = New System.Drawing.Size(742, 462)
        Me.shiftListLayout.TabIndex = 0
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.DataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(249, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.ColumnHeadersHeight = 44
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.GridColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidth = 51
        Me.DataGridView1.RowTemplate.Height = 44
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(742, 462)
        Me.DataGridView1.TabIndex = 1
        '
        'printActionsMenu
        '
        Me.printActionsMenu.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.printActionsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPrintSelected, Me.mnuPrintAll})
        Me.printActionsMenu.Name = "printActionsMenu"
        Me.printActionsMenu.Size = New System.Drawing.Size(187, 92)
        '
        'mnuPrintSelected
        '
        Me.mnuPrintSelected.AutoSize = False
        Me.mnuPrintSelected.Image = My.Resources.Resources.icons8_Send_to_Printer_24
        Me.mnuPrintSelected.Name = "mnuPrintSelected"
        Me.mnuPrintSelected.Size = New System.Drawing.Size(240, 44)
        Me.mnuPrintSelected.Text = "Print Selected"
        Me.mnuPrintSelected.ToolTipText = "Print the selected shift rows"
        '
        'mnuPrintAll
        '
        Me.mnuPrintAll.AutoSize = False
        Me.mnuPrintAll.Image = My.Resources.Resources.Printer
        Me.mnuPrintAll.Name = "mnuPrintAll"
        Me.mnuPrintAll.Size = New System.Drawing.Size(240, 44)
        Me.mnuPrintAll.Text = "Print All Visible"
        Me.mnuPrintAll.ToolTipText = "Print every shift in the current list"
        '
        'exportActionsMenu
        '
        Me.exportActionsMenu.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.exportActionsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExportPdf, Me.mnuExportExcel})
        Me.exportActionsMenu.Name = "exportActionsMenu"
        Me.exportActionsMenu.Size = New System.Drawing.Size(229, 92)
        '
        'mnuExportPdf
        '
        Me.mnuExportPdf.AutoSize = False
        Me.mnuExportPdf.Image = My.Resources.Resources.pdf_32x32
        Me.mnuExportPdf.Name = "mnuExportPdf"
        Me.mnuExportPdf.Size = New System.Drawing.Size(260, 44)
        Me.mnuExportPdf.Text = "Export Selected PDF"
        Me.mnuExportPdf.ToolTipText = "Export the selected shift report to PDF"
        '
        'mnuExportExcel
        '
        Me.mnuExportExcel.AutoSize = False
        Me.mnuExportExcel.Image = My.Resources.Resources.excelx32
        Me.mnuExportExcel.Name = "mnuExportExcel"
        Me.mnuExportExcel.Size = New System.Drawing.Size(260, 44)
        Me.mnuExportExcel.Text = "Export Selected Excel"
        Me.mnuExportExcel.ToolTipText = "Export the selected shift report to Excel"
        '
        'recloseActionsMenu
        '
        Me.recloseActionsMenu.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.recloseActionsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRecloseSelected, Me.mnuRecloseAll})
        Me.recloseActionsMenu.Name = "recloseActionsMenu"
        Me.recloseActionsMenu.Size = New System.Drawing.Size(216, 92)
        '
        'mnuRecloseSelected
        '
        Me.mnuRecloseSelected.AutoSize = False
        Me.mnuRecloseSelected.Image = My.Resources.Resources.reprint24
        Me.mnuRecloseSelected.Name = "mnuRecloseSelected"
        Me.mnuRecloseSelected.Size = New System.Drawing.Size(260, 44)
        Me.mnuRecloseSelected.Text = "Re-Close Selected"
        Me.mnuRecloseSelected.ToolTipText = "Re-close the selected shift rows"
        '
        'mnuRecloseAll
        '
        Me.mnuRecloseAll.AutoSize = False
        Me.mnuRecloseAll.Image = My.Resources.Resources.refreshx24
        Me.mnuRecloseAll.Name = "mnuRecloseAll"
        Me.mnuRecloseAll.Size = New System.Drawing.Size(260, 44)
        Me.mnuRecloseAll.Text = "Re-Close All Visible"
        Me.mnuRecloseAll.ToolTipText = "Re-close every shift in the current list"
        '
        'frmShiftEnd_Report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1280, 720)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.MinimumSize = New System.Drawing.Size(1024, 680)
        Me.Name = "frmShiftEnd_Report"
        Me.Text = "Shift End Reports"
        Me.rootLayout.ResumeLayout(False)
        Me.headerPanel.ResumeLayout(False)
        Me.headerLayout.ResumeLayout(False)
        Me.titlePanel.ResumeLayout(False)
        Me.headerActionsPanel.ResumeLayout(False)
        Me.filterPanel.ResumeLayout(False)
        Me.filterLayout.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.previewCard.BodyPanel.ResumeLayout(False)
        Me.previewLayout.ResumeLayout(False)
        Me.previewToolbar.ResumeLayout(False)
        Me.previewToolbar.PerformLayout()
        Me.shiftGridCard.BodyPanel.ResumeLayout(False)
        Me.shiftListLayout.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.printActionsMenu.ResumeLayout(False)
        Me.exportActionsMenu.ResumeLayout(False)
        Me.recloseActionsMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rootLayout As TableLayoutPanel
    Friend WithEvents headerPanel As Panel
    Friend WithEvents headerLayout As TableLayoutPanel
    Friend WithEvents titlePanel As Panel
    Friend WithEvents lblSubtitle As Label
    Friend WithEvents lblTitle As Label
    Friend WithEvents headerActionsPanel As FlowLayoutPanel
    Friend WithEvents btnHeaderPrint As Button
    Friend WithEvents btnHeaderExport As Button
    Friend WithEvents printActionsMenu As ContextMenuStrip
    Friend WithEvents mnuPrintSelected As ToolStripMenuItem
    Friend WithEvents mnuPrintAll As ToolStripMenuItem
    Friend WithEvents exportActionsMenu As ContextMenuStrip
    Friend WithEvents mnuExportPdf As ToolStripMenuItem
    Friend WithEvents mnuExportExcel As ToolStripMenuItem
    Friend WithEvents btnHeaderReclose As Button
    Friend WithEvents recloseActionsMenu As ContextMenuStrip
    Friend WithEvents mnuRecloseSelected As ToolStripMenuItem
    Friend WithEvents mnuRecloseAll As ToolStripMenuItem
    Friend WithEvents btn_close As Button
    Friend WithEvents filterPanel As Panel
    Friend WithEvents filterLayout As TableLayoutPanel
    Friend WithEvents Label6 As Label
    Friend WithEvents txt_from_date As MaskBox_Rep
    Friend WithEvents Label5 As Label
    Friend WithEvents txt_todate As MaskBox_Rep
    Friend WithEvents Label7 As Label
    Friend WithEvents cmb_branch As ComboBox
    Friend WithEvents Button1 As Button
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents previewCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents previewLayout As TableLayoutPanel
    Friend WithEvents previewToolbar As FlowLayoutPanel
    Friend WithEvents lblPreviewZoom As Label
    Friend WithEvents cmbPreviewZoom As ComboBox
    Friend WithEvents btnPreviewZoomOut As Button
    Friend WithEvents btnPreviewZoomIn As Button
    Friend WithEvents WebBrowser1 As WebBrowser
    Friend WithEvents shiftGridCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents shiftListLayout As TableLayoutPanel
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents ToolTip1 As ToolTip
End Class
