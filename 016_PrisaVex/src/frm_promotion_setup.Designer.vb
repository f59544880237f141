Partial Class frm_promotion_setup
    Inherits MyFrmStyle

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.mainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.Button9 = New System.Windows.Forms.ToolStripButton()
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.documentFieldsGrid = New MaxBootstrapWinFormsControls.usrBsFormGrid()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dt_doc_date = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmb_price_list = New System.Windows.Forms.ComboBox()
        Me.chk_active = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dt_from = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dt_to = New System.Windows.Forms.DateTimePicker()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.dt_from_time = New System.Windows.Forms.DateTimePicker()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.dt_to_time = New System.Windows.Forms.DateTimePicker()
        Me.chk_all_day = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmb_mode = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_descr = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tb_qty = New System.Windows.Forms.TabPage()
        Me.qtyRuleLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_buy_qty = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_get_qty = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tb_total_percentage = New System.Windows.Forms.TabPage()
        Me.amountRuleLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txt_buy_amt = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txt_get_discount = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txt_voucher_ref = New System.Windows.Forms.TextBox()
        Me.btn_find_voucher = New System.Windows.Forms.Button()
        Me.chk_auto_generate_voucher = New System.Windows.Forms.CheckBox()
        Me.chk_multi_use = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cmb_payment_method = New System.Windows.Forms.ComboBox()
        Me.tb_Item_Qty_Points = New System.Windows.Forms.TabPage()
        Me.pointsRuleLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txt_buy_qty2 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txt_get_points = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cmb_loyalty = New System.Windows.Forms.ComboBox()
        Me.tb_rules = New System.Windows.Forms.TabPage()
        Me.rulesLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPriority = New System.Windows.Forms.Label()
        Me.txt_priority_no = New System.Windows.Forms.TextBox()
        Me.lblDiscountValueType = New System.Windows.Forms.Label()
        Me.cmb_discount_value_type = New System.Windows.Forms.ComboBox()
        Me.lblMaxDiscount = New System.Windows.Forms.Label()
        Me.txt_max_discount_amt = New System.Windows.Forms.TextBox()
        Me.chk_allow_stacking = New System.Windows.Forms.CheckBox()
        Me.chk_exclude_promoted_items = New System.Windows.Forms.CheckBox()
        Me.detailGridCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.btn_apply_to_all = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mainLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.BodyPanel.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tb_qty.SuspendLayout()
        Me.qtyRuleLayout.SuspendLayout()
        Me.tb_total_percentage.SuspendLayout()
        Me.amountRuleLayout.SuspendLayout()
        Me.tb_Item_Qty_Points.SuspendLayout()
        Me.pointsRuleLayout.SuspendLayout()
        Me.tb_rules.SuspendLayout()
        Me.rulesLayout.SuspendLayout()
        Me.detailGridCard.BodyPanel.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.LeftPanel.SuspendLayout()
        Me.Panel1.RightPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainLayout
        '
        Me.mainLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.mainLayout.ColumnCount = 1
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.mainLayout.Controls.Add(Me.GroupBox1, 0, 1)
        Me.mainLayout.Controls.Add(Me.detailGridCard, 0, 2)
        Me.mainLayout.Controls.Add(Me.Panel1, 0, 3)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(0, 0)
        Me.mainLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.mainLayout.RowCount = 4
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 300.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.mainLayout.Size = New System.Drawing.Size(1100, 700)
        Me.mainLayout.TabIndex = 0
        Me.mainLayout.Visible = True
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "Promotion master document actions"
        Me.actionBar.BackColor = System.Drawing.Color.White
        Me.actionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.Font = New System.Drawing.Font("Tahoma", 9.0!)
        '
        'actionBar.LeftPanel
        '
        Me.actionBar.LeftPanel.Controls.Add(Me.ToolStrip1)
        Me.actionBar.LeftPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.actionBar.LeftPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.LeftPanel.Name = "leftFlow"
        Me.actionBar.LeftPanel.Size = New System.Drawing.Size(1056, 40)
        Me.actionBar.LeftPanel.TabIndex = 0
        Me.actionBar.LeftPanel.WrapContents = False
        Me.actionBar.Location = New System.Drawing.Point(12, 12)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.actionBar.MinimumSize = New System.Drawing.Size(720, 56)
        Me.actionBar.Name = "actionBar"
        Me.actionBar.Padding = New System.Windows.Forms.Padding(10, 8, 10, 8)
        '
        'actionBar.RightPanel
        '
        Me.actionBar.RightPanel.AutoSize = True
        Me.actionBar.RightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.actionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionBar.RightPanel.Location = New System.Drawing.Point(1056, 0)
        Me.actionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.RightPanel.Name = "rightFlow"
        Me.actionBar.RightPanel.Size = New System.Drawing.Size(1, 40)
        Me.actionBar.RightPanel.TabIndex = 1
        Me.actionBar.RightPanel.WrapContents = False
        Me.actionBar.Size = New System.Drawing.Size(1076, 56)
        Me.actionBar.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleName = "Promotion master toolbar"
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.CanOverflow = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.Button10, Me.Button9, Me.Button15, Me.Button1, Me.closebutton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.MinimumSize = New System.Drawing.Size(650, 48)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(8, 4, 8, 4)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(1056, 48)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Button16
        '
        Me.Button16.AccessibleName = "Create new promotion"
        Me.Button16.AutoSize = False
        Me.Button16.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Button16.Image = My.Resources.Resources._New
        Me.Button16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button16.Name = "Button16"
        Me.Button16.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Button16.Size = New System.Drawing.Size(92, 36)
        Me.Button16.Text = "New"
        Me.Button16.ToolTipText = "Start a new promotion"
        '
        'Button10
        '
        Me.Button10.AccessibleName = "Save promotion"
        Me.Button10.AutoSize = False
        Me.Button10.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(52, Byte), Integer))
        Me.Button10.Image = My.Resources.Resources.Save
        Me.Button10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button10.Name = "Button10"
        Me.Button10.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Button10.Size = New System.Drawing.Size(92, 36)
        Me.Button10.Text = "Save"
        Me.Button10.ToolTipText = "Save the promotion"
        '
        'Button9
        '
        Me.Button9.AccessibleName = "Find promotion"
        Me.Button9.AutoSize = False
        Me.Button9.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(7, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(133, Byte), Integer))
        Me.Button9.Image = My.Resources.Resources.filefind
        Me.Button9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button9.Name = "Button9"
        Me.Button9.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Button9.Size = New System.Drawing.Size(92, 36)
        Me.Button9.Text = "Find"
        Me.Button9.ToolTipText = "Find an existing promotion"
        '
        'Button15
        '
        Me.Button15.AccessibleName = "Print promotion"
        Me.Button15.AutoSize = False
        Me.Button15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.Button15.Image = My.Resources.Resources.Printer
        Me.Button15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button15.Name = "Button15"
        Me.Button15.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Button15.Size = New System.Drawing.Size(92, 36)
        Me.Button15.Text = "Print"
        Me.Button15.ToolTipText = "Print the promotion"
        '
        'Button1
        '
        Me.Button1.AccessibleName = "Delete promotion"
        Me.Button1.AutoSize = False
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(27, Byte), Integer), CType(CType(27, Byte), Integer))
        Me.Button1.Image = My.Resources.Resources.Delete
        Me.Button1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Button1.Size = New System.Drawing.Size(92, 36)
        Me.Button1.Text = "Delete"
        Me.Button1.ToolTipText = "Delete the current promotion"
        '
        'closebutton
        '
        Me.closebutton.AccessibleName = "Close promotion master form"
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.AutoSize = False
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.closebutton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.closebutton.Size = New System.Drawing.Size(92, 36)
        Me.closebutton.Text = "Close"
        Me.closebutton.ToolTipText = "Close this form"
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleName = "Promotion setup"
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.BodyBackColor = System.Drawing.Color.White
        '
        'GroupBox1.BodyPanel
        '
        Me.GroupBox1.BodyPanel.BackColor = System.Drawing.Color.White
        Me.GroupBox1.BodyPanel.Controls.Add(Me.documentFieldsGrid)
        Me.GroupBox1.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.GroupBox1.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.BodyPanel.Name = "contentPanel"
        Me.GroupBox1.BodyPanel.Size = New System.Drawing.Size(1062, 246)
        Me.GroupBox1.BodyPanel.TabIndex = 1
        Me.GroupBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GroupBox1.CardBackColor = System.Drawing.Color.White
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 76)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.GroupBox1.MinimumSize = New System.Drawing.Size(760, 270)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1076, 290)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.Title = "Promotion Setup"
        Me.GroupBox1.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'documentFieldsGrid
        '
        Me.documentFieldsGrid.BackColor = System.Drawing.Color.White
        Me.documentFieldsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.documentFieldsGrid.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.documentFieldsGrid.Location = New System.Drawing.Point(0, 0)
        Me.documentFieldsGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.documentFieldsGrid.Name = "documentFieldsGrid"
        Me.documentFieldsGrid.Size = New System.Drawing.Size(1062, 246)
        Me.documentFieldsGrid.TabIndex = 0
        '
        'documentFieldsGrid.GridPanel
        '
        Me.documentFieldsGrid.GridPanel.RowStyles.Clear()
        Me.documentFieldsGrid.GridPanel.RowCount = 4
        Me.documentFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 46.0!))
        Me.documentFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 46.0!))
        Me.documentFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 46.0!))
        Me.documentFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.Label1, 0, 0)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.txt_doc_ref, 1, 0)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.Label6, 3, 0)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.dt_doc_date, 4, 0)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.Label3, 6, 0)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.cmb_price_list, 7, 0)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.chk_active, 10, 0)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.Label4, 0, 1)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.dt_from, 1, 1)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.Label5, 3, 1)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.dt_to, 4, 1)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.Label19, 6, 1)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.dt_from_time, 7, 1)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.Label20, 8, 1)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.dt_to_time, 9, 1)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.chk_all_day, 10, 1)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.Label7, 0, 2)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.cmb_mode, 1, 2)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.Label2, 0, 3)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.txt_descr, 1, 3)
        Me.documentFieldsGrid.GridPanel.Controls.Add(Me.TabControl1, 6, 2)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.txt_doc_ref, 2)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.dt_doc_date, 2)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.cmb_price_list, 3)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.chk_active, 2)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.dt_from, 2)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.dt_to, 2)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.chk_all_day, 2)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.cmb_mode, 4)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.txt_descr, 5)
        Me.documentFieldsGrid.GridPanel.SetColumnSpan(Me.TabControl1, 6)
        Me.documentFieldsGrid.GridPanel.SetRowSpan(Me.TabControl1, 2)
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(6, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 46)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Doc. Ref."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_doc_ref.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.txt_doc_ref.Location = New System.Drawing.Point(92, 11)
        Me.txt_doc_ref.Margin = New System.Windows.Forms.Padding(4, 11, 8, 4)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.ReadOnly = True
        Me.txt_doc_ref.Size = New System.Drawing.Size(164, 22)
        Me.txt_doc_ref.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(270, 0)
        Me.Label6.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 46)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Doc. Date"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dt_doc_date
        '
        Me.dt_doc_date.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dt_doc_date.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dt_doc_date.Location = New System.Drawing.Point(356, 11)
        Me.dt_doc_date.Margin = New System.Windows.Forms.Padding(4, 11, 8, 4)
        Me.dt_doc_date.Name = "dt_doc_date"
        Me.dt_doc_date.Size = New System.Drawing.Size(164, 22)
        Me.dt_doc_date.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(534, 0)
        Me.Label3.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 46)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Price List"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_price_list
        '
        Me.cmb_price_list.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_price_list.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_price_list.FormattingEnabled = True
        Me.cmb_price_list.Location = New System.Drawing.Point(620, 11)
        Me.cmb_price_list.Margin = New System.Windows.Forms.Padding(4, 11, 8, 4)
        Me.cmb_price_list.Name = "cmb_price_list"
        Me.cmb_price_list.Size = New System.Drawing.Size(252, 22)
        Me.cmb_price_list.TabIndex = 3
        '
        'chk_active
        '
        Me.chk_active.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_active.AutoSize = True
        Me.chk_active.Checked = True
        Me.chk_active.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_active.Location = New System.Drawing.Point(886, 14)
        Me.chk_active.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.chk_active.Name = "chk_active"
        Me.chk_active.Size = New System.Drawing.Size(60, 18)
        Me.chk_active.TabIndex = 4
        Me.chk_active.Text = "Active"
        Me.chk_active.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(6, 46)
        Me.Label4.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 46)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "From Date"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dt_from
        '
        Me.dt_from.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dt_from.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dt_from.Location = New System.Drawing.Point(92, 57)
        Me.dt_from.Margin = New System.Windows.Forms.Padding(4, 11, 8, 4)
        Me.dt_from.Name = "dt_from"
        Me.dt_from.Size = New System.Drawing.Size(164, 22)
        Me.dt_from.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(270, 46)
        Me.Label5.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 46)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "To Date"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dt_to
        '
        Me.dt_to.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dt_to.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dt_to.Location = New System.Drawing.Point(356, 57)
        Me.dt_to.Margin = New System.Windows.Forms.Padding(4, 11, 8, 4)
        Me.dt_to.Name = "dt_to"
        Me.dt_to.Size = New System.Drawing.Size(164, 22)
        Me.dt_to.TabIndex = 6
        '
        'Label19
        '
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(534, 46)
        Me.Label19.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(79, 46)
        Me.Label19.TabIndex = 11
        Me.Label19.Text = "From Time"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dt_from_time
        '
        Me.dt_from_time.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dt_from_time.CustomFormat = "HH:mm"
        Me.dt_from_time.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_from_time.Location = New System.Drawing.Point(620, 57)
        Me.dt_from_time.Margin = New System.Windows.Forms.Padding(4, 11, 8, 4)
        Me.dt_from_time.Name = "dt_from_time"
        Me.dt_from_time.ShowUpDown = True
        Me.dt_from_time.Size = New System.Drawing.Size(76, 22)
        Me.dt_from_time.TabIndex = 7
        '
        'Label20
        '
        Me.Label20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label20.Location = New System.Drawing.Point(710, 46)
        Me.Label20.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(79, 46)
        Me.Label20.TabIndex = 13
        Me.Label20.Text = "To Time"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dt_to_time
        '
        Me.dt_to_time.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dt_to_time.CustomFormat = "HH:mm"
        Me.dt_to_time.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_to_time.Location = New System.Drawing.Point(796, 57)
        Me.dt_to_time.Margin = New System.Windows.Forms.Padding(4, 11, 8, 4)
        Me.dt_to_time.Name = "dt_to_time"
        Me.dt_to_time.ShowUpDown = True
        Me.dt_to_time.Size = New System.Drawing.Size(76, 22)
        Me.dt_to_time.TabIndex = 8
        '
        'chk_all_day
        '
        Me.chk_all_day.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_all_day.AutoSize = True
        Me.chk_all_day.Checked = True
        Me.chk_all_day.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_all_day.Location = New System.Drawing.Point(886, 60)
        Me.chk_all_day.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.chk_all_day.Name = "chk_all_day"
        Me.chk_all_day.Size = New System.Drawing.Size(62, 18)
        Me.chk_all_day.TabIndex = 9
        Me.chk_all_day.Text = "All Day"
        Me.chk_all_day.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(6, 92)
        Me.Label7.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(79, 46)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Mode"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_mode
        '
        Me.cmb_mode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_mode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_mode.FormattingEnabled = True
        Me.cmb_mode.Items.AddRange(New Object() {Me.ModeSalesPrice, Me.ModeQty, Me.ModeAmountDiscountPercentage, Me.ModeItemQtyPoints})
        Me.cmb_mode.Location = New System.Drawing.Point(92, 103)
        Me.cmb_mode.Margin = New System.Windows.Forms.Padding(4, 11, 8, 4)
        Me.cmb_mode.Name = "cmb_mode"
        Me.cmb_mode.Size = New System.Drawing.Size(340, 22)
        Me.cmb_mode.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(6, 138)
        Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 108)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Description"
        '
        'txt_descr
        '
        Me.txt_descr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_descr.Location = New System.Drawing.Point(92, 144)
        Me.txt_descr.Margin = New System.Windows.Forms.Padding(4, 6, 8, 4)
        Me.txt_descr.Multiline = True
        Me.txt_descr.Name = "txt_descr"
        Me.txt_descr.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_descr.Size = New System.Drawing.Size(428, 98)
        Me.txt_descr.TabIndex = 11
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tb_qty)
        Me.TabControl1.Controls.Add(Me.tb_total_percentage)
        Me.TabControl1.Controls.Add(Me.tb_Item_Qty_Points)
        Me.TabControl1.Controls.Add(Me.tb_rules)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(532, 96)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.MinimumSize = New System.Drawing.Size(420, 104)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(526, 146)
        Me.TabControl1.TabIndex = 12
        '
        'tb_qty
        '
        Me.tb_qty.Controls.Add(Me.qtyRuleLayout)
        Me.tb_qty.Location = New System.Drawing.Point(4, 23)
        Me.tb_qty.Name = "tb_qty"
        Me.tb_qty.Padding = New System.Windows.Forms.Padding(8)
        Me.tb_qty.Size = New System.Drawing.Size(518, 119)
        Me.tb_qty.TabIndex = 0
        Me.tb_qty.Text = "Qty Promotion"
        Me.tb_qty.UseVisualStyleBackColor = True
        '
        'qtyRuleLayout
        '
        Me.qtyRuleLayout.ColumnCount = 5
        Me.qtyRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 72.0!))
        Me.qtyRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.qtyRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 72.0!))
        Me.qtyRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.qtyRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.qtyRuleLayout.Controls.Add(Me.Label8, 0, 0)
        Me.qtyRuleLayout.Controls.Add(Me.txt_buy_qty, 1, 0)
        Me.qtyRuleLayout.Controls.Add(Me.Label9, 2, 0)
        Me.qtyRuleLayout.Controls.Add(Me.txt_get_qty, 3, 0)
        Me.qtyRuleLayout.Controls.Add(Me.Label10, 4, 0)
        Me.qtyRuleLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.qtyRuleLayout.Location = New System.Drawing.Point(8, 8)
        Me.qtyRuleLayout.Name = "qtyRuleLayout"
        Me.qtyRuleLayout.RowCount = 1
        Me.qtyRuleLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.qtyRuleLayout.Size = New System.Drawing.Size(502, 103)
        Me.qtyRuleLayout.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(66, 103)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Buy"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_buy_qty
        '
        Me.txt_buy_qty.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_buy_qty.Location = New System.Drawing.Point(76, 18)
        Me.txt_buy_qty.Margin = New System.Windows.Forms.Padding(4, 18, 8, 4)
        Me.txt_buy_qty.Name = "txt_buy_qty"
        Me.txt_buy_qty.Size = New System.Drawing.Size(113, 22)
        Me.txt_buy_qty.TabIndex = 0
        Me.txt_buy_qty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(200, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(66, 103)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Get"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_get_qty
        '
        Me.txt_get_qty.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_get_qty.Location = New System.Drawing.Point(273, 18)
        Me.txt_get_qty.Margin = New System.Windows.Forms.Padding(4, 18, 8, 4)
        Me.txt_get_qty.Name = "txt_get_qty"
        Me.txt_get_qty.Size = New System.Drawing.Size(113, 22)
        Me.txt_get_qty.TabIndex = 1
        Me.txt_get_qty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(397, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(102, 103)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Free"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tb_total_percentage
        '
        Me.tb_total_percentage.Controls.Add(Me.amountRuleLayout)
        Me.tb_total_percentage.Location = New System.Drawing.Point(4, 23)
        Me.tb_total_percentage.Name = "tb_total_percentage"
        Me.tb_total_percentage.Padding = New System.Windows.Forms.Padding(8)
        Me.tb_total_percentage.Size = New System.Drawing.Size(518, 119)
        Me.tb_total_percentage.TabIndex = 1
        Me.tb_total_percentage.Text = "Amount Discount"
        Me.tb_total_percentage.UseVisualStyleBackColor = True
        '
        'amountRuleLayout
        '
        Me.amountRuleLayout.ColumnCount = 6
        Me.amountRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.amountRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.amountRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 62.0!))
        Me.amountRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.amountRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 56.0!))
        Me.amountRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.amountRuleLayout.Controls.Add(Me.Label13, 0, 0)
        Me.amountRuleLayout.Controls.Add(Me.txt_buy_amt, 1, 0)
        Me.amountRuleLayout.Controls.Add(Me.Label12, 2, 0)
        Me.amountRuleLayout.Controls.Add(Me.txt_get_discount, 3, 0)
        Me.amountRuleLayout.Controls.Add(Me.Label11, 4, 0)
        Me.amountRuleLayout.Controls.Add(Me.Label14, 0, 1)
        Me.amountRuleLayout.Controls.Add(Me.txt_voucher_ref, 1, 1)
        Me.amountRuleLayout.Controls.Add(Me.btn_find_voucher, 3, 1)
        Me.amountRuleLayout.Controls.Add(Me.chk_auto_generate_voucher, 4, 1)
        Me.amountRuleLayout.Controls.Add(Me.chk_multi_use, 5, 0)
        Me.amountRuleLayout.Controls.Add(Me.Label15, 0, 2)
        Me.amountRuleLayout.Controls.Add(Me.cmb_payment_method, 1, 2)
        Me.amountRuleLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.amountRuleLayout.Location = New System.Drawing.Point(8, 8)
        Me.amountRuleLayout.Name = "amountRuleLayout"
        Me.amountRuleLayout.RowCount = 3
        Me.amountRuleLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.amountRuleLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.amountRuleLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.amountRuleLayout.Size = New System.Drawing.Size(502, 103)
        Me.amountRuleLayout.TabIndex = 0
        '
        'Label13
        '
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(3, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(68, 1)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Amount"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_buy_amt
        '
        Me.txt_buy_amt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_buy_amt.Location = New System.Drawing.Point(78, 5)
        Me.txt_buy_amt.Margin = New System.Windows.Forms.Padding(4, 5, 8, 4)
        Me.txt_buy_amt.Name = "txt_buy_amt"
        Me.txt_buy_amt.Size = New System.Drawing.Size(65, 22)
        Me.txt_buy_amt.TabIndex = 0
        Me.txt_buy_amt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(154, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 1)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Get"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_get_discount
        '
        Me.txt_get_discount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_get_discount.Location = New System.Drawing.Point(217, 5)
        Me.txt_get_discount.Margin = New System.Windows.Forms.Padding(4, 5, 8, 4)
        Me.txt_get_discount.Name = "txt_get_discount"
        Me.txt_get_discount.Size = New System.Drawing.Size(65, 22)
        Me.txt_get_discount.TabIndex = 1
        Me.txt_get_discount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(293, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(50, 1)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "% Disc."
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(3, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(68, 32)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "Voucher"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_voucher_ref
        '
        Me.txt_voucher_ref.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_voucher_ref.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.amountRuleLayout.SetColumnSpan(Me.txt_voucher_ref, 2)
        Me.txt_voucher_ref.Location = New System.Drawing.Point(78, 5)
        Me.txt_voucher_ref.Margin = New System.Windows.Forms.Padding(4, 5, 8, 4)
        Me.txt_voucher_ref.Name = "txt_voucher_ref"
        Me.txt_voucher_ref.ReadOnly = True
        Me.txt_voucher_ref.Size = New System.Drawing.Size(127, 22)
        Me.txt_voucher_ref.TabIndex = 2
        '
        'btn_find_voucher
        '
        Me.btn_find_voucher.AccessibleName = "Find voucher promotion reference"
        Me.btn_find_voucher.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_find_voucher.BackColor = System.Drawing.Color.White
        Me.btn_find_voucher.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_find_voucher.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btn_find_voucher.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_find_voucher.Location = New System.Drawing.Point(217, 2)
        Me.btn_find_voucher.Margin = New System.Windows.Forms.Padding(4, 2, 8, 4)
        Me.btn_find_voucher.Name = "btn_find_voucher"
        Me.btn_find_voucher.Size = New System.Drawing.Size(65, 26)
        Me.btn_find_voucher.TabIndex = 3
        Me.btn_find_voucher.Text = "Find"
        Me.ToolTip1.SetToolTip(Me.btn_find_voucher, "Find voucher reference")
        Me.btn_find_voucher.UseVisualStyleBackColor = False
        '
        'chk_auto_generate_voucher
        '
        Me.amountRuleLayout.SetColumnSpan(Me.chk_auto_generate_voucher, 2)
        Me.chk_auto_generate_voucher.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chk_auto_generate_voucher.Location = New System.Drawing.Point(293, 3)
        Me.chk_auto_generate_voucher.Name = "chk_auto_generate_voucher"
        Me.chk_auto_generate_voucher.Size = New System.Drawing.Size(206, 26)
        Me.chk_auto_generate_voucher.TabIndex = 4
        Me.chk_auto_generate_voucher.Text = "Auto Generate Voucher"
        Me.chk_auto_generate_voucher.UseVisualStyleBackColor = True
        '
        'chk_multi_use
        '
        Me.chk_multi_use.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chk_multi_use.Location = New System.Drawing.Point(349, 3)
        Me.chk_multi_use.Name = "chk_multi_use"
        Me.chk_multi_use.Size = New System.Drawing.Size(150, 1)
        Me.chk_multi_use.TabIndex = 5
        Me.chk_multi_use.Text = "Multi Use Voucher"
        Me.chk_multi_use.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(3, 32)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(68, 71)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "Payment"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label15.Visible = False
        '
        'cmb_payment_method
        '
        Me.cmb_payment_method.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.amountRuleLayout.SetColumnSpan(Me.cmb_payment_method, 3)
        Me.cmb_payment_method.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_payment_method.FormattingEnabled = True
        Me.cmb_payment_method.Location = New System.Drawing.Point(78, 37)
        Me.cmb_payment_method.Margin = New System.Windows.Forms.Padding(4, 5, 8, 4)
        Me.cmb_payment_method.Name = "cmb_payment_method"
        Me.cmb_payment_method.Size = New System.Drawing.Size(204, 22)
        Me.cmb_payment_method.TabIndex = 6
        Me.cmb_payment_method.Visible = False
        '
        'tb_Item_Qty_Points
        '
        Me.tb_Item_Qty_Points.Controls.Add(Me.pointsRuleLayout)
        Me.tb_Item_Qty_Points.Location = New System.Drawing.Point(4, 23)
        Me.tb_Item_Qty_Points.Name = "tb_Item_Qty_Points"
        Me.tb_Item_Qty_Points.Padding = New System.Windows.Forms.Padding(8)
        Me.tb_Item_Qty_Points.Size = New System.Drawing.Size(518, 119)
        Me.tb_Item_Qty_Points.TabIndex = 2
        Me.tb_Item_Qty_Points.Text = "Items With Points"
        Me.tb_Item_Qty_Points.UseVisualStyleBackColor = True
        '
        'pointsRuleLayout
        '
        Me.pointsRuleLayout.ColumnCount = 6
        Me.pointsRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.pointsRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.pointsRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.pointsRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.pointsRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.pointsRuleLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pointsRuleLayout.Controls.Add(Me.Label16, 0, 0)
        Me.pointsRuleLayout.Controls.Add(Me.txt_buy_qty2, 1, 0)
        Me.pointsRuleLayout.Controls.Add(Me.Label17, 2, 0)
        Me.pointsRuleLayout.Controls.Add(Me.txt_get_points, 3, 0)
        Me.pointsRuleLayout.Controls.Add(Me.Label18, 0, 1)
        Me.pointsRuleLayout.Controls.Add(Me.cmb_loyalty, 1, 1)
        Me.pointsRuleLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pointsRuleLayout.Location = New System.Drawing.Point(8, 8)
        Me.pointsRuleLayout.Name = "pointsRuleLayout"
        Me.pointsRuleLayout.RowCount = 2
        Me.pointsRuleLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.pointsRuleLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.pointsRuleLayout.Size = New System.Drawing.Size(502, 103)
        Me.pointsRuleLayout.TabIndex = 0
        '
        'Label16
        '
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(3, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(68, 32)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = Me.ModeQty
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_buy_qty2
        '
        Me.txt_buy_qty2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_buy_qty2.Location = New System.Drawing.Point(78, 5)
        Me.txt_buy_qty2.Margin = New System.Windows.Forms.Padding(4, 5, 8, 4)
        Me.txt_buy_qty2.Name = "txt_buy_qty2"
        Me.txt_buy_qty2.Size = New System.Drawing.Size(58, 22)
        Me.txt_buy_qty2.TabIndex = 0
        Me.txt_buy_qty2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label17.Location = New System.Drawing.Point(147, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(68, 32)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "Points"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_get_points
        '
        Me.txt_get_points.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_get_points.Location = New System.Drawing.Point(222, 5)
        Me.txt_get_points.Margin = New System.Windows.Forms.Padding(4, 5, 8, 4)
        Me.txt_get_points.Name = "txt_get_points"
        Me.txt_get_points.Size = New System.Drawing.Size(58, 22)
        Me.txt_get_points.TabIndex = 1
        Me.txt_get_points.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(3, 32)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(68, 71)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Loyalty"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_loyalty
        '
        Me.cmb_loyalty.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pointsRuleLayout.SetColumnSpan(Me.cmb_loyalty, 5)
        Me.cmb_loyalty.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_loyalty.FormattingEnabled = True
        Me.cmb_loyalty.Location = New System.Drawing.Point(78, 37)
        Me.cmb_loyalty.Margin = New System.Windows.Forms.Padding(4, 5, 8, 4)
        Me.cmb_loyalty.Name = "cmb_loyalty"
        Me.cmb_loyalty.Size = New System.Drawing.Size(416, 22)
        Me.cmb_loyalty.TabIndex = 2
        '
        'tb_rules
        '
        Me.tb_rules.Controls.Add(Me.rulesLayout)
        Me.tb_rules.Location = New System.Drawing.Point(4, 23)
        Me.tb_rules.Name = "tb_rules"
        Me.tb_rules.Padding = New System.Windows.Forms.Padding(8)
        Me.tb_rules.Size = New System.Drawing.Size(518, 119)
        Me.tb_rules.TabIndex = 3
        Me.tb_rules.Text = "Rules"
        Me.tb_rules.UseVisualStyleBackColor = True
        '
        'rulesLayout
        '
        Me.rulesLayout.ColumnCount = 6
        Me.rulesLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.rulesLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.rulesLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 98.0!))
        Me.rulesLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.rulesLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 98.0!))
        Me.rulesLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.rulesLayout.Controls.Add(Me.lblPriority, 0, 0)
        Me.rulesLayout.Controls.Add(Me.txt_priority_no, 1, 0)
        Me.rulesLayout.Controls.Add(Me.lblDiscountValueType, 2, 0)
        Me.rulesLayout.Controls.Add(Me.cmb_discount_value_type, 3, 0)
        Me.rulesLayout.Controls.Add(Me.lblMaxDiscount, 4, 0)
        Me.rulesLayout.Controls.Add(Me.txt_max_discount_amt, 5, 0)
        Me.rulesLayout.Controls.Add(Me.chk_allow_stacking, 0, 1)
        Me.rulesLayout.Controls.Add(Me.chk_exclude_promoted_items, 3, 1)
        Me.rulesLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rulesLayout.Location = New System.Drawing.Point(8, 8)
        Me.rulesLayout.Name = "rulesLayout"
        Me.rulesLayout.RowCount = 2
        Me.rulesLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.rulesLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.rulesLayout.Size = New System.Drawing.Size(502, 103)
        Me.rulesLayout.TabIndex = 0
        '
        'lblPriority
        '
        Me.lblPriority.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPriority.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblPriority.Location = New System.Drawing.Point(3, 0)
        Me.lblPriority.Name = "lblPriority"
        Me.lblPriority.Size = New System.Drawing.Size(78, 32)
        Me.lblPriority.TabIndex = 0
        Me.lblPriority.Text = "Priority"
        Me.lblPriority.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_priority_no
        '
        Me.txt_priority_no.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_priority_no.Location = New System.Drawing.Point(88, 5)
        Me.txt_priority_no.Margin = New System.Windows.Forms.Padding(4, 5, 8, 4)
        Me.txt_priority_no.Name = "txt_priority_no"
        Me.txt_priority_no.Size = New System.Drawing.Size(43, 22)
        Me.txt_priority_no.TabIndex = 0
        Me.txt_priority_no.Text = "100"
        Me.txt_priority_no.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDiscountValueType
        '
        Me.lblDiscountValueType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDiscountValueType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblDiscountValueType.Location = New System.Drawing.Point(142, 0)
        Me.lblDiscountValueType.Name = "lblDiscountValueType"
        Me.lblDiscountValueType.Size = New System.Drawing.Size(92, 32)
        Me.lblDiscountValueType.TabIndex = 2
        Me.lblDiscountValueType.Text = "Discount Type"
        Me.lblDiscountValueType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_discount_value_type
        '
        Me.cmb_discount_value_type.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_discount_value_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_discount_value_type.FormattingEnabled = True
        Me.cmb_discount_value_type.Items.AddRange(New Object() {Me.DiscountValuePercentage, Me.DiscountValueFixedAmount})
        Me.cmb_discount_value_type.Location = New System.Drawing.Point(241, 5)
        Me.cmb_discount_value_type.Margin = New System.Windows.Forms.Padding(4, 5, 8, 4)
        Me.cmb_discount_value_type.Name = "cmb_discount_value_type"
        Me.cmb_discount_value_type.Size = New System.Drawing.Size(65, 22)
        Me.cmb_discount_value_type.TabIndex = 1
        '
        'lblMaxDiscount
        '
        Me.lblMaxDiscount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMaxDiscount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblMaxDiscount.Location = New System.Drawing.Point(317, 0)
        Me.lblMaxDiscount.Name = "lblMaxDiscount"
        Me.lblMaxDiscount.Size = New System.Drawing.Size(92, 32)
        Me.lblMaxDiscount.TabIndex = 4
        Me.lblMaxDiscount.Text = "Max Discount"
        Me.lblMaxDiscount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_max_discount_amt
        '
        Me.txt_max_discount_amt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_max_discount_amt.Location = New System.Drawing.Point(416, 5)
        Me.txt_max_discount_amt.Margin = New System.Windows.Forms.Padding(4, 5, 8, 4)
        Me.txt_max_discount_amt.Name = "txt_max_discount_amt"
        Me.txt_max_discount_amt.Size = New System.Drawing.Size(78, 22)
        Me.txt_max_discount_amt.TabIndex = 2
        Me.txt_max_discount_amt.Text = "0"
        Me.txt_max_discount_amt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chk_allow_stacking
        '
        Me.rulesLayout.SetColumnSpan(Me.chk_allow_stacking, 3)
        Me.chk_allow_stacking.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chk_allow_stacking.Location = New System.Drawing.Point(3, 35)
        Me.chk_allow_stacking.Name = "chk_allow_stacking"
        Me.chk_allow_stacking.Size = New System.Drawing.Size(231, 65)
        Me.chk_allow_stacking.TabIndex = 3
        Me.chk_allow_stacking.Text = "Allow stacking"
        Me.chk_allow_stacking.UseVisualStyleBackColor = True
        '
        'chk_exclude_promoted_items
        '
        Me.chk_exclude_promoted_items.Checked = True
        Me.chk_exclude_promoted_items.CheckState = System.Windows.Forms.CheckState.Checked
        Me.rulesLayout.SetColumnSpan(Me.chk_exclude_promoted_items, 3)
        Me.chk_exclude_promoted_items.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chk_exclude_promoted_items.Location = New System.Drawing.Point(240, 35)
        Me.chk_exclude_promoted_items.Name = "chk_exclude_promoted_items"
        Me.chk_exclude_promoted_items.Size = New System.Drawing.Size(259, 65)
        Me.chk_exclude_promoted_items.TabIndex = 4
        Me.chk_exclude_promoted_items.Text = "Skip already promoted items"
        Me.chk_exclude_promoted_items.UseVisualStyleBackColor = True
        '
        'detailGridCard
        '
        Me.detailGridCard.AccessibleName = "Promotion item details"
        Me.detailGridCard.BackColor = System.Drawing.Color.White
        '
        'detailGridCard.BodyPanel
        '
        Me.detailGridCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.detailGridCard.BodyPanel.Controls.Add(Me.DataGridView1)
        Me.detailGridCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.detailGridCard.BodyPanel.Location = New System.Drawing.Point(1, 43)
        Me.detailGridCard.BodyPanel.Margin = New System.Windows.Forms.Padding(1)
        Me.detailGridCard.BodyPanel.Name = "contentPanel"
        Me.detailGridCard.BodyPanel.Size = New System.Drawing.Size(1072, 198)
        Me.detailGridCard.BodyPanel.TabIndex = 1
        Me.detailGridCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.detailGridCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.detailGridCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.detailGridCard.Location = New System.Drawing.Point(12, 376)
        Me.detailGridCard.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.detailGridCard.MinimumSize = New System.Drawing.Size(760, 180)
        Me.detailGridCard.Name = "detailGridCard"
        Me.detailGridCard.Size = New System.Drawing.Size(1076, 244)
        Me.detailGridCard.SummaryText = "Promotion items"
        Me.detailGridCard.TabIndex = 2
        Me.detailGridCard.Title = "Items"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.DataGridView1.ColumnHeadersHeight = 34
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.GridColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(0)
        Me.DataGridView1.MultiSelect = True
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = False
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 30
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(1072, 198)
        Me.DataGridView1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.AccessibleName = "Promotion item actions"
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        '
        'Panel1.LeftPanel
        '
        Me.Panel1.LeftPanel.Controls.Add(Me.Button2)
        Me.Panel1.LeftPanel.Controls.Add(Me.Button3)
        Me.Panel1.LeftPanel.Controls.Add(Me.btn_apply_to_all)
        Me.Panel1.LeftPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.LeftPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.LeftPanel.Name = "leftFlow"
        Me.Panel1.LeftPanel.Size = New System.Drawing.Size(736, 42)
        Me.Panel1.LeftPanel.TabIndex = 0
        Me.Panel1.LeftPanel.WrapContents = False
        Me.Panel1.Location = New System.Drawing.Point(12, 630)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.MinimumSize = New System.Drawing.Size(760, 50)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(10, 8, 10, 8)
        '
        'Panel1.RightPanel
        '
        Me.Panel1.RightPanel.AutoSize = True
        Me.Panel1.RightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.RightPanel.Controls.Add(Me.Button4)
        Me.Panel1.RightPanel.Controls.Add(Me.Button5)
        Me.Panel1.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.Panel1.RightPanel.Location = New System.Drawing.Point(736, 0)
        Me.Panel1.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.RightPanel.Name = "rightFlow"
        Me.Panel1.RightPanel.Size = New System.Drawing.Size(320, 42)
        Me.Panel1.RightPanel.TabIndex = 1
        Me.Panel1.RightPanel.WrapContents = False
        Me.Panel1.Size = New System.Drawing.Size(1076, 58)
        Me.Panel1.TabIndex = 3
        '
        'Button2
        '
        Me.Button2.AccessibleName = "Add promotion item"
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Location = New System.Drawing.Point(0, 0)
        Me.Button2.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.Button2.MinimumSize = New System.Drawing.Size(116, 34)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(116, 34)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "Add Item"
        Me.ToolTip1.SetToolTip(Me.Button2, "Add an item to the promotion")
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.AccessibleName = "Add promotion items in bulk"
        Me.Button3.BackColor = System.Drawing.Color.White
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Button3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.Button3.Location = New System.Drawing.Point(124, 0)
        Me.Button3.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.Button3.MinimumSize = New System.Drawing.Size(116, 34)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(116, 34)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Add Bulk"
        Me.ToolTip1.SetToolTip(Me.Button3, "Add items by barcode list")
        Me.Button3.UseVisualStyleBackColor = False
        '
        'btn_apply_to_all
        '
        Me.btn_apply_to_all.AccessibleName = "Apply promotion price to all items"
        Me.btn_apply_to_all.BackColor = System.Drawing.Color.White
        Me.btn_apply_to_all.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_apply_to_all.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btn_apply_to_all.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_apply_to_all.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btn_apply_to_all.ForeColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(52, Byte), Integer))
        Me.btn_apply_to_all.Location = New System.Drawing.Point(248, 0)
        Me.btn_apply_to_all.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.btn_apply_to_all.MinimumSize = New System.Drawing.Size(124, 34)
        Me.btn_apply_to_all.Name = "btn_apply_to_all"
        Me.btn_apply_to_all.Size = New System.Drawing.Size(124, 34)
        Me.btn_apply_to_all.TabIndex = 2
        Me.btn_apply_to_all.Text = "Apply To All"
        Me.ToolTip1.SetToolTip(Me.btn_apply_to_all, "Apply the current promotion price to all rows")
        Me.btn_apply_to_all.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.AccessibleName = "Remove all promotion items"
        Me.Button4.BackColor = System.Drawing.Color.White
        Me.Button4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button4.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(113, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Button4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(27, Byte), Integer), CType(CType(27, Byte), Integer))
        Me.Button4.Location = New System.Drawing.Point(192, 0)
        Me.Button4.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.Button4.MinimumSize = New System.Drawing.Size(128, 34)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(128, 34)
        Me.Button4.TabIndex = 3
        Me.Button4.Text = "Remove All"
        Me.ToolTip1.SetToolTip(Me.Button4, "Remove all item rows")
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.AccessibleName = "Remove selected promotion items"
        Me.Button5.BackColor = System.Drawing.Color.FromArgb(CType(CType(185, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.Button5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button5.FlatAppearance.BorderSize = 0
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Button5.ForeColor = System.Drawing.Color.White
        Me.Button5.Location = New System.Drawing.Point(8, 0)
        Me.Button5.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.Button5.MinimumSize = New System.Drawing.Size(176, 34)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(176, 34)
        Me.Button5.TabIndex = 4
        Me.Button5.Text = "Remove Selected"
        Me.ToolTip1.SetToolTip(Me.Button5, "Remove selected item rows")
        Me.Button5.UseVisualStyleBackColor = False
        '
        'frm_promotion_setup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CancelButton = Nothing
        Me.ClientSize = New System.Drawing.Size(1100, 700)
        Me.Controls.Add(Me.mainLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(980, 640)
        Me.Name = "frm_promotion_setup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Promotion Setup"
        Me.mainLayout.ResumeLayout(False)
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.BodyPanel.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tb_qty.ResumeLayout(False)
        Me.qtyRuleLayout.ResumeLayout(False)
        Me.qtyRuleLayout.PerformLayout()
        Me.tb_total_percentage.ResumeLayout(False)
        Me.amountRuleLayout.ResumeLayout(False)
        Me.amountRuleLayout.PerformLayout()
        Me.tb_Item_Qty_Points.ResumeLayout(False)
        Me.pointsRuleLayout.ResumeLayout(False)
        Me.pointsRuleLayout.PerformLayout()
        Me.tb_rules.ResumeLayout(False)
        Me.rulesLayout.ResumeLayout(False)
        Me.rulesLayout.PerformLayout()
        Me.detailGridCard.BodyPanel.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.LeftPanel.ResumeLayout(False)
        Me.Panel1.RightPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
