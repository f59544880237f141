Partial Class Item_Master_Pharmacy
    Inherits PrisaVex.MyFrmStyle

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OpenFileDialog3 = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_item_description = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmb_end_user = New System.Windows.Forms.ComboBox()
        Me.txt_country_region = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_Manufacture = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btn_apply_to_all = New System.Windows.Forms.Button()
        Me.dg_price_list = New System.Windows.Forms.DataGridView()
        Me.btn_import_barcode = New System.Windows.Forms.Button()
        Me.btn_matrix = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_max_disc_per = New System.Windows.Forms.TextBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.btn_item_history = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_reset = New System.Windows.Forms.Button()
        Me.btn_Browse = New System.Windows.Forms.Button()
        Me.pic_logo = New System.Windows.Forms.PictureBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txt_ar_description = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_item_code = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_item_name = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_group_name = New System.Windows.Forms.TextBox()
        Me.txt_group_code = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.cmbTaxHeader = New System.Windows.Forms.ComboBox()
        Me.txt_stock_price = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.chk_blk_sal_less_stock = New System.Windows.Forms.CheckBox()
        Me.lbl_blk_sal_less_stock = New System.Windows.Forms.Label()
        Me.chk_blk_sale_les_buyprice = New System.Windows.Forms.CheckBox()
        Me.lbl_blk_buy_price = New System.Windows.Forms.Label()
        Me.chk_leasing = New System.Windows.Forms.CheckBox()
        Me.lbl_leasing = New System.Windows.Forms.Label()
        Me.chk_patch_ref = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.chk_saleable = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lbl_avg_cost = New System.Windows.Forms.Label()
        Me.txt_avg_cost = New System.Windows.Forms.TextBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_stock_values = New System.Windows.Forms.TextBox()
        Me.cmb_item_type = New System.Windows.Forms.ComboBox()
        Me.txt_on_hand = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.chk_status = New System.Windows.Forms.CheckBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.chk_open_price = New System.Windows.Forms.CheckBox()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.tb_package = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmb_price_list = New System.Windows.Forms.ComboBox()
        Me.dg_package_items = New System.Windows.Forms.DataGridView()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.ListBox1 = New PrisaVex.MyListBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.chk_auto_change_price = New System.Windows.Forms.CheckBox()
        Me.chk_remove = New System.Windows.Forms.CheckBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.btn_pck_add_item = New System.Windows.Forms.Button()
        Me.btn_pck_remove_group = New System.Windows.Forms.Button()
        Me.btn_pck_edit_group = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.tb_promotion = New System.Windows.Forms.TabPage()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.Button9 = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.RetailMenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LaundryMenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dg_price_list, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.pic_logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.tb_package.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dg_package_items, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tb_promotion.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog3
        '
        Me.OpenFileDialog3.Filter = "Image files (*.jpg, *.jpeg, *.jpe, *.jfif, *.png) | *.jpg; *.jpeg; *.jpe; *.jfif; *" & _
    ".png"""
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.tb_package)
        Me.TabControl1.Controls.Add(Me.tb_promotion)
        Me.TabControl1.Location = New System.Drawing.Point(12, 75)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1399, 757)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SplitContainer1)
        Me.TabPage1.Controls.Add(Me.btn_item_history)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.Button21)
        Me.TabPage1.Controls.Add(Me.Button20)
        Me.TabPage1.Controls.Add(Me.Button19)
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.Button5)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(1391, 728)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Items Main"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 165)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label11)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txt_item_description)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label10)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmb_end_user)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txt_country_region)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label9)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txt_Manufacture)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox4)
        Me.SplitContainer1.Size = New System.Drawing.Size(1081, 503)
        Me.SplitContainer1.SplitterDistance = 154
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 8
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(444, 15)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(79, 17)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "Description"
        '
        'txt_item_description
        '
        Me.txt_item_description.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_item_description.Location = New System.Drawing.Point(448, 34)
        Me.txt_item_description.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_item_description.Multiline = True
        Me.txt_item_description.Name = "txt_item_description"
        Me.txt_item_description.Size = New System.Drawing.Size(617, 105)
        Me.txt_item_description.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(28, 85)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(67, 17)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "End User"
        '
        'cmb_end_user
        '
        Me.cmb_end_user.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_end_user.FormattingEnabled = True
        Me.cmb_end_user.Items.AddRange(New Object() {"Doctor", "Patient"})
        Me.cmb_end_user.Location = New System.Drawing.Point(167, 79)
        Me.cmb_end_user.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_end_user.Name = "cmb_end_user"
        Me.cmb_end_user.Size = New System.Drawing.Size(268, 24)
        Me.cmb_end_user.TabIndex = 4
        '
        'txt_country_region
        '
        Me.txt_country_region.Location = New System.Drawing.Point(167, 47)
        Me.txt_country_region.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_country_region.Name = "txt_country_region"
        Me.txt_country_region.Size = New System.Drawing.Size(268, 22)
        Me.txt_country_region.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(28, 50)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(125, 17)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Country Of Region"
        '
        'txt_Manufacture
        '
        Me.txt_Manufacture.Location = New System.Drawing.Point(167, 15)
        Me.txt_Manufacture.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_Manufacture.Name = "txt_Manufacture"
        Me.txt_Manufacture.Size = New System.Drawing.Size(268, 22)
        Me.txt_Manufacture.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(28, 18)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 17)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Manufacture"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btn_apply_to_all)
        Me.GroupBox4.Controls.Add(Me.dg_price_list)
        Me.GroupBox4.Controls.Add(Me.btn_import_barcode)
        Me.GroupBox4.Controls.Add(Me.btn_matrix)
        Me.GroupBox4.Controls.Add(Me.Button3)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.txt_max_disc_per)
        Me.GroupBox4.Controls.Add(Me.Button12)
        Me.GroupBox4.Controls.Add(Me.Button13)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(1081, 344)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Price List"
        '
        'btn_apply_to_all
        '
        Me.btn_apply_to_all.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_apply_to_all.Image = My.Resources.Resources.activate24
        Me.btn_apply_to_all.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_apply_to_all.Location = New System.Drawing.Point(840, 304)
        Me.btn_apply_to_all.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_apply_to_all.Name = "btn_apply_to_all"
        Me.btn_apply_to_all.Size = New System.Drawing.Size(165, 38)
        Me.btn_apply_to_all.TabIndex = 13
        Me.btn_apply_to_all.Text = "Apply To All"
        Me.btn_apply_to_all.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_apply_to_all.UseVisualStyleBackColor = True
        '
        'dg_price_list
        '
        Me.dg_price_list.AllowUserToAddRows = False
        Me.dg_price_list.AllowUserToDeleteRows = False
        Me.dg_price_list.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dg_price_list.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_price_list.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dg_price_list.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dg_price_list.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_price_list.Location = New System.Drawing.Point(8, 23)
        Me.dg_price_list.Margin = New System.Windows.Forms.Padding(4)
        Me.dg_price_list.MultiSelect = False
        Me.dg_price_list.Name = "dg_price_list"
        Me.dg_price_list.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dg_price_list.Size = New System.Drawing.Size(1060, 268)
        Me.dg_price_list.TabIndex = 0
        '
        'btn_import_barcode
        '
        Me.btn_import_barcode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_import_barcode.Image = My.Resources.Resources.download_icon_copy
        Me.btn_import_barcode.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_import_barcode.Location = New System.Drawing.Point(675, 304)
        Me.btn_import_barcode.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_import_barcode.Name = "btn_import_barcode"
        Me.btn_import_barcode.Size = New System.Drawing.Size(165, 38)
        Me.btn_import_barcode.TabIndex = 12
        Me.btn_import_barcode.Text = "Import Barcode"
        Me.btn_import_barcode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_import_barcode.UseVisualStyleBackColor = True
        '
        'btn_matrix
        '
        Me.btn_matrix.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_matrix.Image = My.Resources.Resources.colorpicker24
        Me.btn_matrix.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_matrix.Location = New System.Drawing.Point(509, 303)
        Me.btn_matrix.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_matrix.Name = "btn_matrix"
        Me.btn_matrix.Size = New System.Drawing.Size(165, 38)
        Me.btn_matrix.TabIndex = 11
        Me.btn_matrix.Text = "Generate Matrix"
        Me.btn_matrix.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_matrix.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button3.Image = My.Resources.Resources.barcodeimg
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(344, 303)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(165, 38)
        Me.Button3.TabIndex = 10
        Me.Button3.Text = "Get Barcode"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(917, 315)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 17)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Max Disc %"
        Me.Label6.Visible = False
        '
        'txt_max_disc_per
        '
        Me.txt_max_disc_per.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_max_disc_per.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txt_max_disc_per.Location = New System.Drawing.Point(1019, 310)
        Me.txt_max_disc_per.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_max_disc_per.Name = "txt_max_disc_per"
        Me.txt_max_disc_per.Size = New System.Drawing.Size(47, 22)
        Me.txt_max_disc_per.TabIndex = 8
        Me.txt_max_disc_per.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txt_max_disc_per.Visible = False
        '
        'Button12
        '
        Me.Button12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button12.Image = My.Resources.Resources.add16x16
        Me.Button12.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button12.Location = New System.Drawing.Point(13, 303)
        Me.Button12.Margin = New System.Windows.Forms.Padding(4)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(165, 38)
        Me.Button12.TabIndex = 2
        Me.Button12.Text = "Add Price"
        Me.Button12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button13.Image = My.Resources.Resources.delete16
        Me.Button13.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button13.Location = New System.Drawing.Point(179, 303)
        Me.Button13.Margin = New System.Windows.Forms.Padding(4)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(165, 38)
        Me.Button13.TabIndex = 3
        Me.Button13.Text = "Remove Price"
        Me.Button13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button13.UseVisualStyleBackColor = True
        '
        'btn_item_history
        '
        Me.btn_item_history.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_item_history.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_item_history.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_item_history.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.btn_item_history.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.btn_item_history.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btn_item_history.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.btn_item_history.Location = New System.Drawing.Point(335, 684)
        Me.btn_item_history.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_item_history.Name = "btn_item_history"
        Me.btn_item_history.Size = New System.Drawing.Size(129, 37)
        Me.btn_item_history.TabIndex = 5
        Me.btn_item_history.Text = "Item History"
        Me.btn_item_history.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btn_reset)
        Me.GroupBox1.Controls.Add(Me.btn_Browse)
        Me.GroupBox1.Controls.Add(Me.pic_logo)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.txt_ar_description)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txt_item_code)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txt_item_name)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txt_group_name)
        Me.GroupBox1.Controls.Add(Me.txt_group_code)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 5)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(1056, 154)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Item Information"
        '
        'btn_reset
        '
        Me.btn_reset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_reset.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_reset.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_reset.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.btn_reset.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.btn_reset.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btn_reset.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.btn_reset.Location = New System.Drawing.Point(809, 122)
        Me.btn_reset.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_reset.Name = "btn_reset"
        Me.btn_reset.Size = New System.Drawing.Size(100, 32)
        Me.btn_reset.TabIndex = 27
        Me.btn_reset.Text = "Reset"
        Me.btn_reset.UseVisualStyleBackColor = True
        '
        'btn_Browse
        '
        Me.btn_Browse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Browse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_Browse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_Browse.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.btn_Browse.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.btn_Browse.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btn_Browse.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.btn_Browse.Location = New System.Drawing.Point(921, 122)
        Me.btn_Browse.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_Browse.Name = "btn_Browse"
        Me.btn_Browse.Size = New System.Drawing.Size(100, 32)
        Me.btn_Browse.TabIndex = 26
        Me.btn_Browse.Text = "Browse"
        Me.btn_Browse.UseVisualStyleBackColor = True
        '
        'pic_logo
        '
        Me.pic_logo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pic_logo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pic_logo.Location = New System.Drawing.Point(809, 12)
        Me.pic_logo.Margin = New System.Windows.Forms.Padding(4)
        Me.pic_logo.Name = "pic_logo"
        Me.pic_logo.Size = New System.Drawing.Size(211, 105)
        Me.pic_logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pic_logo.TabIndex = 0
        Me.pic_logo.TabStop = False
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Location = New System.Drawing.Point(664, 123)
        Me.Button4.Margin = New System.Windows.Forms.Padding(4)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(137, 28)
        Me.Button4.TabIndex = 146
        Me.Button4.Text = "Find"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(17, 97)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(101, 17)
        Me.Label13.TabIndex = 145
        Me.Label13.Text = "Ar. Description"
        '
        'txt_ar_description
        '
        Me.txt_ar_description.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_ar_description.Location = New System.Drawing.Point(156, 92)
        Me.txt_ar_description.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_ar_description.Name = "txt_ar_description"
        Me.txt_ar_description.Size = New System.Drawing.Size(644, 22)
        Me.txt_ar_description.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 31)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 17)
        Me.Label5.TabIndex = 94
        Me.Label5.Text = "Item Code "
        '
        'txt_item_code
        '
        Me.txt_item_code.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txt_item_code.Location = New System.Drawing.Point(156, 26)
        Me.txt_item_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_item_code.Name = "txt_item_code"
        Me.txt_item_code.Size = New System.Drawing.Size(121, 22)
        Me.txt_item_code.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(327, 31)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 17)
        Me.Label4.TabIndex = 95
        Me.Label4.Text = "Name "
        '
        'txt_item_name
        '
        Me.txt_item_name.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_item_name.Location = New System.Drawing.Point(437, 26)
        Me.txt_item_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_item_name.Name = "txt_item_name"
        Me.txt_item_name.Size = New System.Drawing.Size(363, 22)
        Me.txt_item_name.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 65)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 17)
        Me.Label1.TabIndex = 96
        Me.Label1.Text = "Long Descr "
        '
        'TextBox3
        '
        Me.TextBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox3.Location = New System.Drawing.Point(156, 60)
        Me.TextBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(644, 22)
        Me.TextBox3.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 129)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 17)
        Me.Label2.TabIndex = 97
        Me.Label2.Text = "Classified"
        '
        'txt_group_name
        '
        Me.txt_group_name.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_group_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_group_name.Location = New System.Drawing.Point(281, 124)
        Me.txt_group_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_group_name.Name = "txt_group_name"
        Me.txt_group_name.ReadOnly = True
        Me.txt_group_name.Size = New System.Drawing.Size(381, 22)
        Me.txt_group_name.TabIndex = 8
        Me.txt_group_name.TabStop = False
        '
        'txt_group_code
        '
        Me.txt_group_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_group_code.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_group_code.Location = New System.Drawing.Point(156, 124)
        Me.txt_group_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_group_code.Name = "txt_group_code"
        Me.txt_group_code.Size = New System.Drawing.Size(121, 24)
        Me.txt_group_code.TabIndex = 3
        Me.txt_group_code.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.LinkLabel2)
        Me.GroupBox2.Controls.Add(Me.cmbTaxHeader)
        Me.GroupBox2.Controls.Add(Me.txt_stock_price)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.chk_blk_sal_less_stock)
        Me.GroupBox2.Controls.Add(Me.lbl_blk_sal_less_stock)
        Me.GroupBox2.Controls.Add(Me.chk_blk_sale_les_buyprice)
        Me.GroupBox2.Controls.Add(Me.lbl_blk_buy_price)
        Me.GroupBox2.Controls.Add(Me.chk_leasing)
        Me.GroupBox2.Controls.Add(Me.lbl_leasing)
        Me.GroupBox2.Controls.Add(Me.chk_patch_ref)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.chk_saleable)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.lbl_avg_cost)
        Me.GroupBox2.Controls.Add(Me.txt_avg_cost)
        Me.GroupBox2.Controls.Add(Me.Button6)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txt_stock_values)
        Me.GroupBox2.Controls.Add(Me.cmb_item_type)
        Me.GroupBox2.Controls.Add(Me.txt_on_hand)
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.chk_status)
        Me.GroupBox2.Controls.Add(Me.TextBox15)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label55)
        Me.GroupBox2.Controls.Add(Me.chk_open_price)
        Me.GroupBox2.Location = New System.Drawing.Point(1079, 5)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(300, 713)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Other Information"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(22, 266)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(92, 17)
        Me.LinkLabel2.TabIndex = 173
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Tax Category"
        '
        'cmbTaxHeader
        '
        Me.cmbTaxHeader.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTaxHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTaxHeader.FormattingEnabled = True
        Me.cmbTaxHeader.Location = New System.Drawing.Point(18, 290)
        Me.cmbTaxHeader.Name = "cmbTaxHeader"
        Me.cmbTaxHeader.Size = New System.Drawing.Size(268, 28)
        Me.cmbTaxHeader.TabIndex = 172
        '
        'txt_stock_price
        '
        Me.txt_stock_price.Location = New System.Drawing.Point(151, 636)
        Me.txt_stock_price.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_stock_price.Name = "txt_stock_price"
        Me.txt_stock_price.Size = New System.Drawing.Size(141, 22)
        Me.txt_stock_price.TabIndex = 9
        Me.txt_stock_price.TabStop = False
        Me.txt_stock_price.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(16, 641)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(68, 17)
        Me.Label12.TabIndex = 107
        Me.Label12.Text = "Buy Price"
        '
        'chk_blk_sal_less_stock
        '
        Me.chk_blk_sal_less_stock.AutoSize = True
        Me.chk_blk_sal_less_stock.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chk_blk_sal_less_stock.Location = New System.Drawing.Point(251, 220)
        Me.chk_blk_sal_less_stock.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_blk_sal_less_stock.Name = "chk_blk_sal_less_stock"
        Me.chk_blk_sal_less_stock.Size = New System.Drawing.Size(18, 17)
        Me.chk_blk_sal_less_stock.TabIndex = 170
        Me.chk_blk_sal_less_stock.UseVisualStyleBackColor = True
        '
        'lbl_blk_sal_less_stock
        '
        Me.lbl_blk_sal_less_stock.AutoSize = True
        Me.lbl_blk_sal_less_stock.Location = New System.Drawing.Point(15, 222)
        Me.lbl_blk_sal_less_stock.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_blk_sal_less_stock.Name = "lbl_blk_sal_less_stock"
        Me.lbl_blk_sal_less_stock.Size = New System.Drawing.Size(166, 17)
        Me.lbl_blk_sal_less_stock.TabIndex = 171
        Me.lbl_blk_sal_less_stock.Text = "No Sales With Non Stock"
        '
        'chk_blk_sale_les_buyprice
        '
        Me.chk_blk_sale_les_buyprice.AutoSize = True
        Me.chk_blk_sale_les_buyprice.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chk_blk_sale_les_buyprice.Location = New System.Drawing.Point(251, 190)
        Me.chk_blk_sale_les_buyprice.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_blk_sale_les_buyprice.Name = "chk_blk_sale_les_buyprice"
        Me.chk_blk_sale_les_buyprice.Size = New System.Drawing.Size(18, 17)
        Me.chk_blk_sale_les_buyprice.TabIndex = 168
        Me.chk_blk_sale_les_buyprice.UseVisualStyleBackColor = True
        '
        'lbl_blk_buy_price
        '
        Me.lbl_blk_buy_price.AutoSize = True
        Me.lbl_blk_buy_price.Location = New System.Drawing.Point(15, 191)
        Me.lbl_blk_buy_price.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_blk_buy_price.Name = "lbl_blk_buy_price"
        Me.lbl_blk_buy_price.Size = New System.Drawing.Size(209, 17)
        Me.lbl_blk_buy_price.TabIndex = 169
        Me.lbl_blk_buy_price.Text = "Block Sale Less Than Buy Price"
        '
        'chk_leasing
        '
        Me.chk_leasing.AutoSize = True
        Me.chk_leasing.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chk_leasing.Location = New System.Drawing.Point(251, 159)
        Me.chk_leasing.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_leasing.Name = "chk_leasing"
        Me.chk_leasing.Size = New System.Drawing.Size(18, 17)
        Me.chk_leasing.TabIndex = 166
        Me.chk_leasing.UseVisualStyleBackColor = True
        '
        'lbl_leasing
        '
        Me.lbl_leasing.AutoSize = True
        Me.lbl_leasing.Location = New System.Drawing.Point(15, 160)
        Me.lbl_leasing.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_leasing.Name = "lbl_leasing"
        Me.lbl_leasing.Size = New System.Drawing.Size(88, 17)
        Me.lbl_leasing.TabIndex = 167
        Me.lbl_leasing.Text = "Leasing Item"
        '
        'chk_patch_ref
        '
        Me.chk_patch_ref.AutoSize = True
        Me.chk_patch_ref.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chk_patch_ref.Location = New System.Drawing.Point(251, 133)
        Me.chk_patch_ref.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_patch_ref.Name = "chk_patch_ref"
        Me.chk_patch_ref.Size = New System.Drawing.Size(18, 17)
        Me.chk_patch_ref.TabIndex = 163
        Me.chk_patch_ref.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(15, 134)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(152, 17)
        Me.Label18.TabIndex = 164
        Me.Label18.Text = "Force Enter Patch Ref."
        '
        'chk_saleable
        '
        Me.chk_saleable.AutoSize = True
        Me.chk_saleable.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chk_saleable.Location = New System.Drawing.Point(251, 108)
        Me.chk_saleable.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_saleable.Name = "chk_saleable"
        Me.chk_saleable.Size = New System.Drawing.Size(18, 17)
        Me.chk_saleable.TabIndex = 161
        Me.chk_saleable.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(15, 110)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(66, 17)
        Me.Label16.TabIndex = 162
        Me.Label16.Text = "Sale Item"
        '
        'lbl_avg_cost
        '
        Me.lbl_avg_cost.AutoSize = True
        Me.lbl_avg_cost.Location = New System.Drawing.Point(16, 508)
        Me.lbl_avg_cost.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_avg_cost.Name = "lbl_avg_cost"
        Me.lbl_avg_cost.Size = New System.Drawing.Size(68, 17)
        Me.lbl_avg_cost.TabIndex = 160
        Me.lbl_avg_cost.Text = "Avg. Cost"
        '
        'txt_avg_cost
        '
        Me.txt_avg_cost.Location = New System.Drawing.Point(151, 503)
        Me.txt_avg_cost.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_avg_cost.Name = "txt_avg_cost"
        Me.txt_avg_cost.ReadOnly = True
        Me.txt_avg_cost.Size = New System.Drawing.Size(141, 22)
        Me.txt_avg_cost.TabIndex = 159
        Me.txt_avg_cost.Text = "0"
        Me.txt_avg_cost.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button6
        '
        Me.Button6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button6.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.Button6.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.Button6.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Button6.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.Button6.Location = New System.Drawing.Point(20, 567)
        Me.Button6.Margin = New System.Windows.Forms.Padding(4)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(273, 28)
        Me.Button6.TabIndex = 17
        Me.Button6.TabStop = False
        Me.Button6.Text = "Stock Details"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 540)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 17)
        Me.Label8.TabIndex = 153
        Me.Label8.Text = "Stock Values"
        '
        'txt_stock_values
        '
        Me.txt_stock_values.Location = New System.Drawing.Point(151, 535)
        Me.txt_stock_values.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_stock_values.Name = "txt_stock_values"
        Me.txt_stock_values.ReadOnly = True
        Me.txt_stock_values.Size = New System.Drawing.Size(141, 22)
        Me.txt_stock_values.TabIndex = 152
        Me.txt_stock_values.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmb_item_type
        '
        Me.cmb_item_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_item_type.FormattingEnabled = True
        Me.cmb_item_type.Items.AddRange(New Object() {"Stocking", "Weighed", "Service", "Specific id", "Package Item", "ExpiryItem", "Booking", "Kids_Booking"})
        Me.cmb_item_type.Location = New System.Drawing.Point(145, 21)
        Me.cmb_item_type.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_item_type.Name = "cmb_item_type"
        Me.cmb_item_type.Size = New System.Drawing.Size(141, 24)
        Me.cmb_item_type.TabIndex = 9
        '
        'txt_on_hand
        '
        Me.txt_on_hand.Location = New System.Drawing.Point(151, 470)
        Me.txt_on_hand.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_on_hand.Name = "txt_on_hand"
        Me.txt_on_hand.ReadOnly = True
        Me.txt_on_hand.Size = New System.Drawing.Size(141, 22)
        Me.txt_on_hand.TabIndex = 149
        Me.txt_on_hand.Text = "0"
        Me.txt_on_hand.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(15, 26)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(42, 17)
        Me.Label30.TabIndex = 113
        Me.Label30.Text = "Class"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(16, 475)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(65, 17)
        Me.Label27.TabIndex = 133
        Me.Label27.Text = "On Hand"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(16, 609)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(98, 17)
        Me.Label19.TabIndex = 124
        Me.Label19.Text = "Reorder Level"
        '
        'chk_status
        '
        Me.chk_status.AutoSize = True
        Me.chk_status.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chk_status.Location = New System.Drawing.Point(251, 81)
        Me.chk_status.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_status.Name = "chk_status"
        Me.chk_status.Size = New System.Drawing.Size(18, 17)
        Me.chk_status.TabIndex = 12
        Me.chk_status.UseVisualStyleBackColor = True
        '
        'TextBox15
        '
        Me.TextBox15.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TextBox15.Location = New System.Drawing.Point(151, 604)
        Me.TextBox15.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(141, 22)
        Me.TextBox15.TabIndex = 7
        Me.TextBox15.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(15, 82)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 17)
        Me.Label15.TabIndex = 129
        Me.Label15.Text = "Inactive"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(15, 57)
        Me.Label55.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(79, 17)
        Me.Label55.TabIndex = 129
        Me.Label55.Text = "Open Price"
        '
        'chk_open_price
        '
        Me.chk_open_price.AutoSize = True
        Me.chk_open_price.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chk_open_price.Location = New System.Drawing.Point(251, 55)
        Me.chk_open_price.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_open_price.Name = "chk_open_price"
        Me.chk_open_price.Size = New System.Drawing.Size(18, 17)
        Me.chk_open_price.TabIndex = 12
        Me.chk_open_price.UseVisualStyleBackColor = True
        '
        'Button21
        '
        Me.Button21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button21.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button21.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button21.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.Button21.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.Button21.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Button21.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.Button21.Location = New System.Drawing.Point(605, 684)
        Me.Button21.Margin = New System.Windows.Forms.Padding(4)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(129, 37)
        Me.Button21.TabIndex = 1
        Me.Button21.Text = "Specification"
        Me.Button21.UseVisualStyleBackColor = True
        Me.Button21.Visible = False
        '
        'Button20
        '
        Me.Button20.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button20.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button20.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button20.Enabled = False
        Me.Button20.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.Button20.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.Button20.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Button20.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.Button20.Location = New System.Drawing.Point(11, 684)
        Me.Button20.Margin = New System.Windows.Forms.Padding(4)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(129, 37)
        Me.Button20.TabIndex = 3
        Me.Button20.Text = "Serial Numbers"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button19.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button19.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button19.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.Button19.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.Button19.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Button19.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.Button19.Location = New System.Drawing.Point(735, 684)
        Me.Button19.Margin = New System.Windows.Forms.Padding(4)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(129, 37)
        Me.Button19.TabIndex = 2
        Me.Button19.Text = "Bill of Materials"
        Me.Button19.UseVisualStyleBackColor = True
        Me.Button19.Visible = False
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.Button2.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.Button2.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Button2.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.Button2.Location = New System.Drawing.Point(476, 684)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(129, 37)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "Analyses"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button5.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.Button5.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.Button5.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Button5.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.Button5.Location = New System.Drawing.Point(151, 684)
        Me.Button5.Margin = New System.Windows.Forms.Padding(4)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(173, 37)
        Me.Button5.TabIndex = 4
        Me.Button5.Text = "List Of Supplier Code"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'tb_package
        '
        Me.tb_package.Controls.Add(Me.Panel1)
        Me.tb_package.Location = New System.Drawing.Point(4, 25)
        Me.tb_package.Margin = New System.Windows.Forms.Padding(4)
        Me.tb_package.Name = "tb_package"
        Me.tb_package.Padding = New System.Windows.Forms.Padding(4)
        Me.tb_package.Size = New System.Drawing.Size(1391, 728)
        Me.tb_package.TabIndex = 2
        Me.tb_package.Text = "Package Item"
        Me.tb_package.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.cmb_price_list)
        Me.Panel1.Controls.Add(Me.dg_package_items)
        Me.Panel1.Controls.Add(Me.GroupBox6)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(21, 20)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1449, 658)
        Me.Panel1.TabIndex = 7
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(12, 230)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(66, 17)
        Me.Label14.TabIndex = 10
        Me.Label14.Text = "Price List"
        '
        'cmb_price_list
        '
        Me.cmb_price_list.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_price_list.FormattingEnabled = True
        Me.cmb_price_list.Location = New System.Drawing.Point(149, 225)
        Me.cmb_price_list.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_price_list.Name = "cmb_price_list"
        Me.cmb_price_list.Size = New System.Drawing.Size(375, 24)
        Me.cmb_price_list.TabIndex = 9
        '
        'dg_package_items
        '
        Me.dg_package_items.AllowUserToAddRows = False
        Me.dg_package_items.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dg_package_items.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_package_items.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_package_items.Location = New System.Drawing.Point(7, 258)
        Me.dg_package_items.Margin = New System.Windows.Forms.Padding(4)
        Me.dg_package_items.Name = "dg_package_items"
        Me.dg_package_items.Size = New System.Drawing.Size(1435, 393)
        Me.dg_package_items.TabIndex = 8
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.ListBox1)
        Me.GroupBox6.Controls.Add(Me.Button7)
        Me.GroupBox6.Controls.Add(Me.Button11)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.Location = New System.Drawing.Point(0, 87)
        Me.GroupBox6.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox6.Size = New System.Drawing.Size(1449, 130)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Groups"
        '
        'ListBox1
        '
        Me.ListBox1.ColumnWidth = 75
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.IntegralHeight = False
        Me.ListBox1.ItemHeight = 60
        Me.ListBox1.Location = New System.Drawing.Point(56, 19)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.ListBox1.MultiColumn = True
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.ShowScrollbar = False
        Me.ListBox1.Size = New System.Drawing.Size(1337, 107)
        Me.ListBox1.TabIndex = 4
        '
        'Button7
        '
        Me.Button7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button7.Image = My.Resources.Resources.Fleche_Haut_2
        Me.Button7.Location = New System.Drawing.Point(1393, 19)
        Me.Button7.Margin = New System.Windows.Forms.Padding(4)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(52, 107)
        Me.Button7.TabIndex = 3
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Dock = System.Windows.Forms.DockStyle.Left
        Me.Button11.Image = My.Resources.Resources.Fleche_Bas_2
        Me.Button11.Location = New System.Drawing.Point(4, 19)
        Me.Button11.Margin = New System.Windows.Forms.Padding(4)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(52, 107)
        Me.Button11.TabIndex = 2
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Button8)
        Me.Panel2.Controls.Add(Me.chk_auto_change_price)
        Me.Panel2.Controls.Add(Me.chk_remove)
        Me.Panel2.Controls.Add(Me.Label51)
        Me.Panel2.Controls.Add(Me.NumericUpDown1)
        Me.Panel2.Controls.Add(Me.btn_pck_add_item)
        Me.Panel2.Controls.Add(Me.btn_pck_remove_group)
        Me.Panel2.Controls.Add(Me.btn_pck_edit_group)
        Me.Panel2.Controls.Add(Me.Button17)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1449, 87)
        Me.Panel2.TabIndex = 7
        '
        'Button8
        '
        Me.Button8.Image = My.Resources.Resources.ccopy_70x50
        Me.Button8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button8.Location = New System.Drawing.Point(1084, 22)
        Me.Button8.Margin = New System.Windows.Forms.Padding(4)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(152, 42)
        Me.Button8.TabIndex = 12
        Me.Button8.Text = "Copy From"
        Me.Button8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button8.UseVisualStyleBackColor = True
        '
        'chk_auto_change_price
        '
        Me.chk_auto_change_price.Location = New System.Drawing.Point(15, 50)
        Me.chk_auto_change_price.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_auto_change_price.Name = "chk_auto_change_price"
        Me.chk_auto_change_price.Size = New System.Drawing.Size(207, 22)
        Me.chk_auto_change_price.TabIndex = 11
        Me.chk_auto_change_price.Text = "Auto Price (Selection)"
        Me.chk_auto_change_price.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_auto_change_price.UseVisualStyleBackColor = True
        '
        'chk_remove
        '
        Me.chk_remove.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_remove.FlatAppearance.CheckedBackColor = System.Drawing.Color.Red
        Me.chk_remove.Image = My.Resources.Resources.Closeing24
        Me.chk_remove.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk_remove.Location = New System.Drawing.Point(924, 22)
        Me.chk_remove.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_remove.Name = "chk_remove"
        Me.chk_remove.Size = New System.Drawing.Size(152, 42)
        Me.chk_remove.TabIndex = 9
        Me.chk_remove.Text = "Remove Item"
        Me.chk_remove.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_remove.UseVisualStyleBackColor = True
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(15, 22)
        Me.Label51.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(100, 17)
        Me.Label51.TabIndex = 3
        Me.Label51.Text = "Package Items"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown1.Location = New System.Drawing.Point(136, 17)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(85, 26)
        Me.NumericUpDown1.TabIndex = 2
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn_pck_add_item
        '
        Me.btn_pck_add_item.Image = My.Resources.Resources.ccopy_70x50
        Me.btn_pck_add_item.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_pck_add_item.Location = New System.Drawing.Point(761, 22)
        Me.btn_pck_add_item.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_pck_add_item.Name = "btn_pck_add_item"
        Me.btn_pck_add_item.Size = New System.Drawing.Size(152, 42)
        Me.btn_pck_add_item.TabIndex = 8
        Me.btn_pck_add_item.Text = "Add Item"
        Me.btn_pck_add_item.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_pck_add_item.UseVisualStyleBackColor = True
        '
        'btn_pck_remove_group
        '
        Me.btn_pck_remove_group.Image = My.Resources.Resources.Delete
        Me.btn_pck_remove_group.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_pck_remove_group.Location = New System.Drawing.Point(599, 22)
        Me.btn_pck_remove_group.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_pck_remove_group.Name = "btn_pck_remove_group"
        Me.btn_pck_remove_group.Size = New System.Drawing.Size(152, 42)
        Me.btn_pck_remove_group.TabIndex = 7
        Me.btn_pck_remove_group.Text = "Remove Group"
        Me.btn_pck_remove_group.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_pck_remove_group.UseVisualStyleBackColor = True
        '
        'btn_pck_edit_group
        '
        Me.btn_pck_edit_group.Image = My.Resources.Resources.editline
        Me.btn_pck_edit_group.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_pck_edit_group.Location = New System.Drawing.Point(436, 22)
        Me.btn_pck_edit_group.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_pck_edit_group.Name = "btn_pck_edit_group"
        Me.btn_pck_edit_group.Size = New System.Drawing.Size(152, 42)
        Me.btn_pck_edit_group.TabIndex = 6
        Me.btn_pck_edit_group.Text = "Edit Group"
        Me.btn_pck_edit_group.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_pck_edit_group.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Image = My.Resources.Resources.yast_systemprotocol
        Me.Button17.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button17.Location = New System.Drawing.Point(273, 22)
        Me.Button17.Margin = New System.Windows.Forms.Padding(4)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(152, 42)
        Me.Button17.TabIndex = 5
        Me.Button17.Text = "New Group"
        Me.Button17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button17.UseVisualStyleBackColor = True
        '
        'tb_promotion
        '
        Me.tb_promotion.Controls.Add(Me.DataGridView1)
        Me.tb_promotion.Location = New System.Drawing.Point(4, 25)
        Me.tb_promotion.Margin = New System.Windows.Forms.Padding(4)
        Me.tb_promotion.Name = "tb_promotion"
        Me.tb_promotion.Padding = New System.Windows.Forms.Padding(4)
        Me.tb_promotion.Size = New System.Drawing.Size(1391, 728)
        Me.tb_promotion.TabIndex = 3
        Me.tb_promotion.Text = "Promotion"
        Me.tb_promotion.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(8, 7)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.Size = New System.Drawing.Size(1477, 689)
        Me.DataGridView1.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.Button10, Me.Button1, Me.Button9, Me.closebutton, Me.ToolStripDropDownButton1, Me.ToolStripButton2, Me.ToolStripButton4})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 0, 1, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1421, 66)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Button16
        '
        Me.Button16.AutoSize = False
        Me.Button16.BackColor = System.Drawing.Color.Transparent
        Me.Button16.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button16.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button16.ForeColor = System.Drawing.Color.Black
        Me.Button16.Image = My.Resources.Resources._New
        Me.Button16.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button16.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button16.Name = "Button16"
        Me.Button16.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.Button16.Size = New System.Drawing.Size(65, 51)
        Me.Button16.Text = "New"
        Me.Button16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button10
        '
        Me.Button10.AutoSize = False
        Me.Button10.BackColor = System.Drawing.Color.Transparent
        Me.Button10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button10.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button10.ForeColor = System.Drawing.Color.Black
        Me.Button10.Image = My.Resources.Resources.Save
        Me.Button10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(70, 51)
        Me.Button10.Text = "Save"
        Me.Button10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button1
        '
        Me.Button1.AutoSize = False
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Image = My.Resources.Resources.Delete
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.Button1.Size = New System.Drawing.Size(70, 51)
        Me.Button1.Text = "Delete"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button9
        '
        Me.Button9.AutoSize = False
        Me.Button9.BackColor = System.Drawing.Color.Transparent
        Me.Button9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button9.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button9.ForeColor = System.Drawing.Color.Black
        Me.Button9.Image = My.Resources.Resources.filefind
        Me.Button9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(75, 51)
        Me.Button9.Text = "Find"
        Me.Button9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'closebutton
        '
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.BackColor = System.Drawing.Color.Transparent
        Me.closebutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.closebutton.ForeColor = System.Drawing.Color.Black
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(70, 63)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RetailMenuToolStripMenuItem, Me.LaundryMenuToolStripMenuItem, Me.ToolStripMenuItem1})
        Me.ToolStripDropDownButton1.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.DownArrow32
        Me.ToolStripDropDownButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(106, 63)
        Me.ToolStripDropDownButton1.Text = "Import"
        '
        'RetailMenuToolStripMenuItem
        '
        Me.RetailMenuToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.RetailMenuToolStripMenuItem.Name = "RetailMenuToolStripMenuItem"
        Me.RetailMenuToolStripMenuItem.Size = New System.Drawing.Size(234, 28)
        Me.RetailMenuToolStripMenuItem.Text = "Retail Menu"
        '
        'LaundryMenuToolStripMenuItem
        '
        Me.LaundryMenuToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.LaundryMenuToolStripMenuItem.Name = "LaundryMenuToolStripMenuItem"
        Me.LaundryMenuToolStripMenuItem.Size = New System.Drawing.Size(234, 28)
        Me.LaundryMenuToolStripMenuItem.Text = "Laundry Menu"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(234, 28)
        Me.ToolStripMenuItem1.Text = "Stationary Items"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripButton2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripButton2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ToolStripButton2.ForeColor = System.Drawing.Color.Black
        Me.ToolStripButton2.Image = My.Resources.Resources.UpArrow32
        Me.ToolStripButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(86, 63)
        Me.ToolStripButton2.Text = "Export"
        Me.ToolStripButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripButton4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripButton4.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ToolStripButton4.ForeColor = System.Drawing.Color.Black
        Me.ToolStripButton4.Image = My.Resources.Resources.Delete
        Me.ToolStripButton4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripButton4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.ToolStripButton4.Size = New System.Drawing.Size(226, 63)
        Me.ToolStripButton4.Text = "Delete And Copy To New"
        Me.ToolStripButton4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripButton4.Visible = False
        '
        'Item_Master_Pharmacy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1421, 832)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "Item_Master_Pharmacy"
        Me.Text = "Item Master"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.dg_price_list, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.pic_logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tb_package.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dg_package_items, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tb_promotion.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
