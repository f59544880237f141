<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_new_pc_license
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
        Me.MainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.HeaderPanel = New System.Windows.Forms.Panel()
        Me.lblHeaderSubtitle = New System.Windows.Forms.Label()
        Me.lblHeaderTitle = New System.Windows.Forms.Label()
        Me.picHeader = New System.Windows.Forms.PictureBox()
        Me.ContentLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DetailsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_name = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmb_branch = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmb_loc = New System.Windows.Forms.ComboBox()
        Me.btn_create_inventory = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmb_type = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txt_printer_name = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt_a4_printer = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.MarketingPanel = New System.Windows.Forms.Panel()
        Me.MarketingLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblMarketingTitle = New System.Windows.Forms.Label()
        Me.lblMarketingSubtitle = New System.Windows.Forms.Label()
        Me.pnlBranchReady = New System.Windows.Forms.Panel()
        Me.picBranchReady = New System.Windows.Forms.PictureBox()
        Me.lblBranchReady = New System.Windows.Forms.Label()
        Me.pnlInventoryReady = New System.Windows.Forms.Panel()
        Me.picInventoryReady = New System.Windows.Forms.PictureBox()
        Me.lblInventoryReady = New System.Windows.Forms.Label()
        Me.pnlPrinterReady = New System.Windows.Forms.Panel()
        Me.picPrinterReady = New System.Windows.Forms.PictureBox()
        Me.lblPrinterReady = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.Panel()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.btn_next = New System.Windows.Forms.Button()
        Me.FormToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainLayout.SuspendLayout()
        Me.HeaderPanel.SuspendLayout()
        CType(Me.picHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContentLayout.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.DetailsLayout.SuspendLayout()
        Me.MarketingPanel.SuspendLayout()
        Me.MarketingLayout.SuspendLayout()
        Me.pnlBranchReady.SuspendLayout()
        CType(Me.picBranchReady, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInventoryReady.SuspendLayout()
        CType(Me.picInventoryReady, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPrinterReady.SuspendLayout()
        CType(Me.picPrinterReady, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainLayout
        '
        Me.MainLayout.ColumnCount = 1
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.Controls.Add(Me.HeaderPanel, 0, 0)
        Me.MainLayout.Controls.Add(Me.ContentLayout, 0, 1)
        Me.MainLayout.Controls.Add(Me.GroupBox1, 0, 2)
        Me.MainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayout.Location = New System.Drawing.Point(0, 0)
        Me.MainLayout.Name = "MainLayout"
        Me.MainLayout.RowCount = 3
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 92.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.MainLayout.Size = New System.Drawing.Size(724, 445)
        Me.MainLayout.TabIndex = 0
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.HeaderPanel.Controls.Add(Me.lblHeaderSubtitle)
        Me.HeaderPanel.Controls.Add(Me.lblHeaderTitle)
        Me.HeaderPanel.Controls.Add(Me.picHeader)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.HeaderPanel.Name = "HeaderPanel"
        Me.HeaderPanel.Padding = New System.Windows.Forms.Padding(24, 16, 24, 16)
        Me.HeaderPanel.Size = New System.Drawing.Size(724, 92)
        Me.HeaderPanel.TabIndex = 0
        '
        'lblHeaderSubtitle
        '
        Me.lblHeaderSubtitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHeaderSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.lblHeaderSubtitle.Location = New System.Drawing.Point(86, 53)
        Me.lblHeaderSubtitle.Name = "lblHeaderSubtitle"
        Me.lblHeaderSubtitle.Size = New System.Drawing.Size(614, 20)
        Me.lblHeaderSubtitle.TabIndex = 2
        Me.lblHeaderSubtitle.Text = "Branch, inventory, and printers prepared for this workstation"
        Me.lblHeaderSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHeaderTitle
        '
        Me.lblHeaderTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHeaderTitle.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeaderTitle.ForeColor = System.Drawing.Color.White
        Me.lblHeaderTitle.Location = New System.Drawing.Point(84, 21)
        Me.lblHeaderTitle.Name = "lblHeaderTitle"
        Me.lblHeaderTitle.Size = New System.Drawing.Size(616, 30)
        Me.lblHeaderTitle.TabIndex = 1
        Me.lblHeaderTitle.Text = "Max Retail POS Setup"
        Me.lblHeaderTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picHeader
        '
        Me.picHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(35, Byte), Integer))
        Me.picHeader.Image = My.Resources.Resources.icons8_Warehouse_24
        Me.picHeader.Location = New System.Drawing.Point(24, 22)
        Me.picHeader.Name = "picHeader"
        Me.picHeader.Padding = New System.Windows.Forms.Padding(10)
        Me.picHeader.Size = New System.Drawing.Size(48, 48)
        Me.picHeader.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picHeader.TabIndex = 0
        Me.picHeader.TabStop = False
        '
        'ContentLayout
        '
        Me.ContentLayout.ColumnCount = 2
        Me.ContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 214.0!))
        Me.ContentLayout.Controls.Add(Me.GroupBox2, 0, 0)
        Me.ContentLayout.Controls.Add(Me.MarketingPanel, 1, 0)
        Me.ContentLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContentLayout.Location = New System.Drawing.Point(0, 92)
        Me.ContentLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.ContentLayout.Name = "ContentLayout"
        Me.ContentLayout.Padding = New System.Windows.Forms.Padding(16)
        Me.ContentLayout.RowCount = 1
        Me.ContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ContentLayout.Size = New System.Drawing.Size(724, 289)
        Me.ContentLayout.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DetailsLayout)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(0, 0, 12, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(12, 18, 12, 12)
        Me.GroupBox2.Size = New System.Drawing.Size(466, 257)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "PC Details"
        '
        'DetailsLayout
        '
        Me.DetailsLayout.ColumnCount = 3
        Me.DetailsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 126.0!))
        Me.DetailsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.DetailsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 112.0!))
        Me.DetailsLayout.Controls.Add(Me.Label2, 0, 0)
        Me.DetailsLayout.Controls.Add(Me.txt_name, 1, 0)
        Me.DetailsLayout.Controls.Add(Me.Label3, 0, 1)
        Me.DetailsLayout.Controls.Add(Me.cmb_branch, 1, 1)
        Me.DetailsLayout.Controls.Add(Me.Label5, 0, 2)
        Me.DetailsLayout.Controls.Add(Me.cmb_loc, 1, 2)
        Me.DetailsLayout.Controls.Add(Me.btn_create_inventory, 2, 2)
        Me.DetailsLayout.Controls.Add(Me.Label9, 0, 3)
        Me.DetailsLayout.Controls.Add(Me.cmb_type, 1, 3)
        Me.DetailsLayout.Controls.Add(Me.Label14, 0, 4)
        Me.DetailsLayout.Controls.Add(Me.txt_printer_name, 1, 4)
        Me.DetailsLayout.Controls.Add(Me.Button2, 2, 4)
        Me.DetailsLayout.Controls.Add(Me.Label15, 0, 5)
        Me.DetailsLayout.Controls.Add(Me.txt_a4_printer, 1, 5)
        Me.DetailsLayout.Controls.Add(Me.Button3, 2, 5)
        Me.DetailsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DetailsLayout.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailsLayout.Location = New System.Drawing.Point(12, 34)
        Me.DetailsLayout.Name = "DetailsLayout"
        Me.DetailsLayout.RowCount = 6
        Me.DetailsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.DetailsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.DetailsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.DetailsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.DetailsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.DetailsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.DetailsLayout.Size = New System.Drawing.Size(442, 211)
        Me.DetailsLayout.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 36)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Name"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_name
        '
        Me.txt_name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_name.Location = New System.Drawing.Point(129, 6)
        Me.txt_name.Margin = New System.Windows.Forms.Padding(3, 6, 8, 3)
        Me.txt_name.Name = "txt_name"
        Me.txt_name.Size = New System.Drawing.Size(193, 23)
        Me.txt_name.TabIndex = 1
        Me.txt_name.Text = "PC Name"
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(3, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 36)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Branch"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_branch
        '
        Me.cmb_branch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch.FormattingEnabled = True
        Me.cmb_branch.Location = New System.Drawing.Point(129, 42)
        Me.cmb_branch.Margin = New System.Windows.Forms.Padding(3, 6, 8, 3)
        Me.cmb_branch.Name = "cmb_branch"
        Me.cmb_branch.Size = New System.Drawing.Size(193, 23)
        Me.cmb_branch.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(3, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 36)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Inventory"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_loc
        '
        Me.cmb_loc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_loc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_loc.FormattingEnabled = True
        Me.cmb_loc.Location = New System.Drawing.Point(129, 78)
        Me.cmb_loc.Margin = New System.Windows.Forms.Padding(3, 6, 8, 3)
        Me.cmb_loc.Name = "cmb_loc"
        Me.cmb_loc.Size = New System.Drawing.Size(193, 23)
        Me.cmb_loc.TabIndex = 3
        '
        'btn_create_inventory
        '
        Me.btn_create_inventory.AccessibleDescription = "Create default inventory for the selected branch"
        Me.btn_create_inventory.AccessibleName = "Create Inventory"
        Me.btn_create_inventory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_create_inventory.Image = My.Resources.Resources.icons8_Plus_24
        Me.btn_create_inventory.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_create_inventory.Location = New System.Drawing.Point(333, 75)
        Me.btn_create_inventory.Margin = New System.Windows.Forms.Padding(3, 3, 0, 5)
        Me.btn_create_inventory.Name = "btn_create_inventory"
        Me.btn_create_inventory.Size = New System.Drawing.Size(109, 28)
        Me.btn_create_inventory.TabIndex = 4
        Me.btn_create_inventory.Text = "Create"
        Me.btn_create_inventory.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.FormToolTip.SetToolTip(Me.btn_create_inventory, "Create a default inventory for the selected branch")
        Me.btn_create_inventory.UseVisualStyleBackColor = True
        Me.btn_create_inventory.Visible = False
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Location = New System.Drawing.Point(3, 108)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 36)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Type"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_type
        '
        Me.cmb_type.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_type.FormattingEnabled = True
        Me.cmb_type.Items.AddRange(New Object() {"POS", "Desktop(PC)", "Server"})
        Me.cmb_type.Location = New System.Drawing.Point(129, 114)
        Me.cmb_type.Margin = New System.Windows.Forms.Padding(3, 6, 8, 3)
        Me.cmb_type.Name = "cmb_type"
        Me.cmb_type.Size = New System.Drawing.Size(193, 23)
        Me.cmb_type.TabIndex = 5
        '
        'Label14
        '
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label14.Location = New System.Drawing.Point(3, 144)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(120, 36)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "Roll Printer"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_printer_name
        '
        Me.txt_printer_name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_printer_name.Location = New System.Drawing.Point(129, 150)
        Me.txt_printer_name.Margin = New System.Windows.Forms.Padding(3, 6, 8, 3)
        Me.txt_printer_name.Name = "txt_printer_name"
        Me.txt_printer_name.Size = New System.Drawing.Size(193, 23)
        Me.txt_printer_name.TabIndex = 6
        '
        'Button2
        '
        Me.Button2.AccessibleDescription = "Select receipt printer"
        Me.Button2.AccessibleName = "Select Roll Printer"
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button2.Image = My.Resources.Resources.icons8_Send_to_Printer_24
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(333, 147)
        Me.Button2.Margin = New System.Windows.Forms.Padding(3, 3, 0, 5)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(109, 28)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Select"
        Me.Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.FormToolTip.SetToolTip(Me.Button2, "Select receipt printer")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label15.Location = New System.Drawing.Point(3, 180)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(120, 36)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "A4 Printer"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_a4_printer
        '
        Me.txt_a4_printer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_a4_printer.Location = New System.Drawing.Point(129, 186)
        Me.txt_a4_printer.Margin = New System.Windows.Forms.Padding(3, 6, 8, 3)
        Me.txt_a4_printer.Name = "txt_a4_printer"
        Me.txt_a4_printer.Size = New System.Drawing.Size(193, 23)
        Me.txt_a4_printer.TabIndex = 8
        '
        'Button3
        '
        Me.Button3.AccessibleDescription = "Select A4 printer"
        Me.Button3.AccessibleName = "Select A4 Printer"
        Me.Button3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button3.Image = My.Resources.Resources.icons8_Send_to_Printer_24
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(333, 183)
        Me.Button3.Margin = New System.Windows.Forms.Padding(3, 3, 0, 5)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(109, 28)
        Me.Button3.TabIndex = 9
        Me.Button3.Text = "Select"
        Me.Button3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.FormToolTip.SetToolTip(Me.Button3, "Select A4 printer")
        Me.Button3.UseVisualStyleBackColor = True
        '
        'MarketingPanel
        '
        Me.MarketingPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.MarketingPanel.Controls.Add(Me.MarketingLayout)
        Me.MarketingPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MarketingPanel.Location = New System.Drawing.Point(494, 16)
        Me.MarketingPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.MarketingPanel.Name = "MarketingPanel"
        Me.MarketingPanel.Padding = New System.Windows.Forms.Padding(14)
        Me.MarketingPanel.Size = New System.Drawing.Size(214, 257)
        Me.MarketingPanel.TabIndex = 1
        '
        'MarketingLayout
        '
        Me.MarketingLayout.ColumnCount = 1
        Me.MarketingLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MarketingLayout.Controls.Add(Me.lblMarketingTitle, 0, 0)
        Me.MarketingLayout.Controls.Add(Me.lblMarketingSubtitle, 0, 1)
        Me.MarketingLayout.Controls.Add(Me.pnlBranchReady, 0, 2)
        Me.MarketingLayout.Controls.Add(Me.pnlInventoryReady, 0, 3)
        Me.MarketingLayout.Controls.Add(Me.pnlPrinterReady, 0, 4)
        Me.MarketingLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MarketingLayout.Location = New System.Drawing.Point(14, 14)
        Me.MarketingLayout.Name = "MarketingLayout"
        Me.MarketingLayout.RowCount = 6
        Me.MarketingLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.MarketingLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.MarketingLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.MarketingLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.MarketingLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.MarketingLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MarketingLayout.Size = New System.Drawing.Size(186, 229)
        Me.MarketingLayout.TabIndex = 0
        '
        'lblMarketingTitle
        '
        Me.lblMarketingTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMarketingTitle.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMarketingTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(52, Byte), Integer), CType(CType(69, Byte), Integer))
        Me.lblMarketingTitle.Location = New System.Drawing.Point(3, 0)
        Me.lblMarketingTitle.Name = "lblMarketingTitle"
        Me.lblMarketingTitle.Size = New System.Drawing.Size(180, 30)
        Me.lblMarketingTitle.TabIndex = 0
        Me.lblMarketingTitle.Text = "Ready Station"
        Me.lblMarketingTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMarketingSubtitle
        '
        Me.lblMarketingSubtitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMarketingSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.lblMarketingSubtitle.Location = New System.Drawing.Point(3, 30)
        Me.lblMarketingSubtitle.Name = "lblMarketingSubtitle"
        Me.lblMarketingSubtitle.Size = New System.Drawing.Size(180, 44)
        Me.lblMarketingSubtitle.TabIndex = 1
        Me.lblMarketingSubtitle.Text = "POS workstation defaults"
        Me.lblMarketingSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlBranchReady
        '
        Me.pnlBranchReady.BackColor = System.Drawing.Color.White
        Me.pnlBranchReady.Controls.Add(Me.picBranchReady)
        Me.pnlBranchReady.Controls.Add(Me.lblBranchReady)
        Me.pnlBranchReady.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBranchReady.Location = New System.Drawing.Point(0, 76)
        Me.pnlBranchReady.Margin = New System.Windows.Forms.Padding(0, 2, 0, 6)
        Me.pnlBranchReady.Name = "pnlBranchReady"
        Me.pnlBranchReady.Size = New System.Drawing.Size(186, 36)
        Me.pnlBranchReady.TabIndex = 2
        '
        'picBranchReady
        '
        Me.picBranchReady.Image = My.Resources.Resources.check24x24
        Me.picBranchReady.Location = New System.Drawing.Point(8, 6)
        Me.picBranchReady.Name = "picBranchReady"
        Me.picBranchReady.Size = New System.Drawing.Size(24, 24)
        Me.picBranchReady.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picBranchReady.TabIndex = 1
        Me.picBranchReady.TabStop = False
        '
        'lblBranchReady
        '
        Me.lblBranchReady.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBranchReady.Location = New System.Drawing.Point(38, 8)
        Me.lblBranchReady.Name = "lblBranchReady"
        Me.lblBranchReady.Size = New System.Drawing.Size(140, 20)
        Me.lblBranchReady.TabIndex = 0
        Me.lblBranchReady.Text = "Branch selected"
        Me.lblBranchReady.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlInventoryReady
        '
        Me.pnlInventoryReady.BackColor = System.Drawing.Color.White
        Me.pnlInventoryReady.Controls.Add(Me.picInventoryReady)
        Me.pnlInventoryReady.Controls.Add(Me.lblInventoryReady)
        Me.pnlInventoryReady.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInventoryReady.Location = New System.Drawing.Point(0, 120)
        Me.pnlInventoryReady.Margin = New System.Windows.Forms.Padding(0, 2, 0, 6)
        Me.pnlInventoryReady.Name = "pnlInventoryReady"
        Me.pnlInventoryReady.Size = New System.Drawing.Size(186, 36)
        Me.pnlInventoryReady.TabIndex = 3
        '
        'picInventoryReady
        '
        Me.picInventoryReady.Image = My.Resources.Resources.icons8_Warehouse_24
        Me.picInventoryReady.Location = New System.Drawing.Point(8, 6)
        Me.picInventoryReady.Name = "picInventoryReady"
        Me.picInventoryReady.Size = New System.Drawing.Size(24, 24)
        Me.picInventoryReady.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picInventoryReady.TabIndex = 1
        Me.picInventoryReady.TabStop = False
        '
        'lblInventoryReady
        '
        Me.lblInventoryReady.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInventoryReady.Location = New System.Drawing.Point(38, 8)
        Me.lblInventoryReady.Name = "lblInventoryReady"
        Me.lblInventoryReady.Size = New System.Drawing.Size(140, 20)
        Me.lblInventoryReady.TabIndex = 0
        Me.lblInventoryReady.Text = "Inventory guard"
        Me.lblInventoryReady.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlPrinterReady
        '
        Me.pnlPrinterReady.BackColor = System.Drawing.Color.White
        Me.pnlPrinterReady.Controls.Add(Me.picPrinterReady)
        Me.pnlPrinterReady.Controls.Add(Me.lblPrinterReady)
        Me.pnlPrinterReady.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPrinterReady.Location = New System.Drawing.Point(0, 164)
        Me.pnlPrinterReady.Margin = New System.Windows.Forms.Padding(0, 2, 0, 6)
        Me.pnlPrinterReady.Name = "pnlPrinterReady"
        Me.pnlPrinterReady.Size = New System.Drawing.Size(186, 36)
        Me.pnlPrinterReady.TabIndex = 4
        '
        'picPrinterReady
        '
        Me.picPrinterReady.Image = My.Resources.Resources.icons8_Send_to_Printer_24
        Me.picPrinterReady.Location = New System.Drawing.Point(8, 6)
        Me.picPrinterReady.Name = "picPrinterReady"
        Me.picPrinterReady.Size = New System.Drawing.Size(24, 24)
        Me.picPrinterReady.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picPrinterReady.TabIndex = 1
        Me.picPrinterReady.TabStop = False
        '
        'lblPrinterReady
        '
        Me.lblPrinterReady.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPrinterReady.Location = New System.Drawing.Point(38, 8)
        Me.lblPrinterReady.Name = "lblPrinterReady"
        Me.lblPrinterReady.Size = New System.Drawing.Size(140, 20)
        Me.lblPrinterReady.TabIndex = 0
        Me.lblPrinterReady.Text = "Printer routing"
        Me.lblPrinterReady.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.btn_cancel)
        Me.GroupBox1.Controls.Add(Me.btn_next)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 381)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(724, 64)
        Me.GroupBox1.TabIndex = 2
        '
        'btn_cancel
        '
        Me.btn_cancel.AccessibleDescription = "Cancel PC setup"
        Me.btn_cancel.AccessibleName = "Cancel"
        Me.btn_cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_cancel.Image = My.Resources.Resources.icons8_Cancel_24
        Me.btn_cancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_cancel.Location = New System.Drawing.Point(16, 14)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(112, 36)
        Me.btn_cancel.TabIndex = 11
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.FormToolTip.SetToolTip(Me.btn_cancel, "Cancel setup")
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'btn_next
        '
        Me.btn_next.AccessibleDescription = "Finish PC setup"
        Me.btn_next.AccessibleName = "Finish"
        Me.btn_next.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_next.BackColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.btn_next.ForeColor = System.Drawing.Color.White
        Me.btn_next.Image = My.Resources.Resources.check24x24
        Me.btn_next.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_next.Location = New System.Drawing.Point(596, 14)
        Me.btn_next.Name = "btn_next"
        Me.btn_next.Size = New System.Drawing.Size(112, 36)
        Me.btn_next.TabIndex = 10
        Me.btn_next.Text = "Finish"
        Me.btn_next.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.FormToolTip.SetToolTip(Me.btn_next, "Finish setup")
        Me.btn_next.UseVisualStyleBackColor = False
        '
        'frm_new_pc_license
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(724, 445)
        Me.Controls.Add(Me.MainLayout)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(680, 430)
        Me.Name = "frm_new_pc_license"
        Me.Text = "PC License Wizard"
        Me.MainLayout.ResumeLayout(False)
        Me.HeaderPanel.ResumeLayout(False)
        CType(Me.picHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContentLayout.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.DetailsLayout.ResumeLayout(False)
        Me.DetailsLayout.PerformLayout()
        Me.MarketingPanel.ResumeLayout(False)
        Me.MarketingLayout.ResumeLayout(False)
        Me.pnlBranchReady.ResumeLayout(False)
        CType(Me.picBranchReady, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInventoryReady.ResumeLayout(False)
        CType(Me.picInventoryReady, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPrinterReady.ResumeLayout(False)
        CType(Me.picPrinterReady, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainLayout As Windows.Forms.TableLayoutPanel
    Friend WithEvents HeaderPanel As Windows.Forms.Panel
    Friend WithEvents lblHeaderSubtitle As Windows.Forms.Label
    Friend WithEvents lblHeaderTitle As Windows.Forms.Label
    Friend WithEvents picHeader As Windows.Forms.PictureBox
    Friend WithEvents ContentLayout As Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox2 As Windows.Forms.GroupBox
    Friend WithEvents DetailsLayout As Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents txt_name As Windows.Forms.TextBox
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents cmb_branch As Windows.Forms.ComboBox
    Friend WithEvents Label5 As Windows.Forms.Label
    Friend WithEvents cmb_loc As Windows.Forms.ComboBox
    Friend WithEvents btn_create_inventory As Windows.Forms.Button
    Friend WithEvents Label9 As Windows.Forms.Label
    Friend WithEvents cmb_type As Windows.Forms.ComboBox
    Friend WithEvents Label14 As Windows.Forms.Label
    Friend WithEvents txt_printer_name As Windows.Forms.TextBox
    Friend WithEvents Button2 As Windows.Forms.Button
    Friend WithEvents Label15 As Windows.Forms.Label
    Friend WithEvents txt_a4_printer As Windows.Forms.TextBox
    Friend WithEvents Button3 As Windows.Forms.Button
    Friend WithEvents MarketingPanel As Windows.Forms.Panel
    Friend WithEvents MarketingLayout As Windows.Forms.TableLayoutPanel
    Friend WithEvents lblMarketingTitle As Windows.Forms.Label
    Friend WithEvents lblMarketingSubtitle As Windows.Forms.Label
    Friend WithEvents pnlBranchReady As Windows.Forms.Panel
    Friend WithEvents picBranchReady As Windows.Forms.PictureBox
    Friend WithEvents lblBranchReady As Windows.Forms.Label
    Friend WithEvents pnlInventoryReady As Windows.Forms.Panel
    Friend WithEvents picInventoryReady As Windows.Forms.PictureBox
    Friend WithEvents lblInventoryReady As Windows.Forms.Label
    Friend WithEvents pnlPrinterReady As Windows.Forms.Panel
    Friend WithEvents picPrinterReady As Windows.Forms.PictureBox
    Friend WithEvents lblPrinterReady As Windows.Forms.Label
    Friend WithEvents GroupBox1 As Windows.Forms.Panel
    Friend WithEvents btn_cancel As Windows.Forms.Button
    Friend WithEvents btn_next As Windows.Forms.Button
    Friend WithEvents FormToolTip As Windows.Forms.ToolTip
End Class
