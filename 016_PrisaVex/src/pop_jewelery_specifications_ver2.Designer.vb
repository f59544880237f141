Partial Class pop_jewelery_specifications_ver2
    Inherits MyFrmStyle

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txt_item_code = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.btn_reset = New System.Windows.Forms.Button()
        Me.txt_remarks = New System.Windows.Forms.TextBox()
        Me.btn_Browse = New System.Windows.Forms.Button()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.pic_logo = New System.Windows.Forms.PictureBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txt_name = New System.Windows.Forms.TextBox()
        Me.txt_certification = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_product_no = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_chain = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txt_chew = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txt_total_weight = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_diamond_weight = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cmb_gold_type = New System.Windows.Forms.ComboBox()
        Me.txt_pearls_weight = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_no_of_pearls = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_gold_weight = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_tag_price = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_other = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txt_diamonds_cost = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txt_lab = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt_working_charge = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txt_pearls_cost = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_gold_cost = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txt_pack = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txt_rod = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txt_dcert = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txt_mStamp = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txt_laser = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txt_st_ring = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txt_stone_fix = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txt_sold_inv = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_extra_cost_perc = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txt_cost_before_loss = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txt_loss_perc = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txt_sales_price = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txt_total_cost = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.btn_save = New System.Windows.Forms.ToolStripButton()
        Me.Button9 = New System.Windows.Forms.ToolStripButton()
        Me.btn_delete_item = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.btn_import = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.btn_copy = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.txt_gold_price = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txt_loss = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txt_price_w_loss = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.lbl_diamon_rate = New System.Windows.Forms.Label()
        Me.cmb_diamond_unit = New System.Windows.Forms.ComboBox()
        Me.txt_diamond_price = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lbl_stone_rate = New System.Windows.Forms.Label()
        Me.cmb_stone_unit = New System.Windows.Forms.ComboBox()
        Me.txt_stone_price = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txt_stone_weight = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txt_stone_cost = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.lbl_pearls_rate = New System.Windows.Forms.Label()
        Me.cmb_pearls_unit = New System.Windows.Forms.ComboBox()
        Me.txt_pearls_price = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.OpenFileDialog3 = New System.Windows.Forms.OpenFileDialog()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tb_details = New System.Windows.Forms.TabPage()
        Me.tb_package = New System.Windows.Forms.TabPage()
        Me.dg_item_packages = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btn_add_items = New System.Windows.Forms.Button()
        Me.btn_remove_items = New System.Windows.Forms.Button()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.cmbTaxHeader = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.pic_logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tb_details.SuspendLayout()
        Me.tb_package.SuspendLayout()
        CType(Me.dg_item_packages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txt_item_code)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Controls.Add(Me.Label36)
        Me.GroupBox1.Controls.Add(Me.btn_reset)
        Me.GroupBox1.Controls.Add(Me.txt_remarks)
        Me.GroupBox1.Controls.Add(Me.btn_Browse)
        Me.GroupBox1.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox1.Controls.Add(Me.pic_logo)
        Me.GroupBox1.Controls.Add(Me.Label37)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.txt_name)
        Me.GroupBox1.Controls.Add(Me.txt_certification)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txt_product_no)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 82)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(1104, 162)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Product Specifications"
        '
        'txt_item_code
        '
        Me.txt_item_code.Location = New System.Drawing.Point(151, 60)
        Me.txt_item_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_item_code.Name = "txt_item_code"
        Me.txt_item_code.Size = New System.Drawing.Size(201, 22)
        Me.txt_item_code.TabIndex = 37
        Me.txt_item_code.TabStop = False
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(12, 63)
        Me.Label33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(111, 17)
        Me.Label33.TabIndex = 38
        Me.Label33.Text = "Other Item Code"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(385, 63)
        Me.Label36.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(67, 17)
        Me.Label36.TabIndex = 32
        Me.Label36.Text = "Narration"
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
        Me.btn_reset.Location = New System.Drawing.Point(944, 116)
        Me.btn_reset.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_reset.Name = "btn_reset"
        Me.btn_reset.Size = New System.Drawing.Size(71, 32)
        Me.btn_reset.TabIndex = 36
        Me.btn_reset.Text = "Reset"
        Me.btn_reset.UseVisualStyleBackColor = True
        '
        'txt_remarks
        '
        Me.txt_remarks.Location = New System.Drawing.Point(468, 63)
        Me.txt_remarks.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_remarks.Multiline = True
        Me.txt_remarks.Name = "txt_remarks"
        Me.txt_remarks.Size = New System.Drawing.Size(468, 70)
        Me.txt_remarks.TabIndex = 5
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
        Me.btn_Browse.Location = New System.Drawing.Point(1024, 114)
        Me.btn_Browse.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_Browse.Name = "btn_Browse"
        Me.btn_Browse.Size = New System.Drawing.Size(71, 32)
        Me.btn_Browse.TabIndex = 35
        Me.btn_Browse.Text = "Browse"
        Me.btn_Browse.UseVisualStyleBackColor = True
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CustomFormat = "dd/MMM/yyyy"
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(151, 86)
        Me.DateTimePicker1.Margin = New System.Windows.Forms.Padding(4)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(201, 22)
        Me.DateTimePicker1.TabIndex = 1
        '
        'pic_logo
        '
        Me.pic_logo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pic_logo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pic_logo.Location = New System.Drawing.Point(944, 18)
        Me.pic_logo.Margin = New System.Windows.Forms.Padding(4)
        Me.pic_logo.Name = "pic_logo"
        Me.pic_logo.Size = New System.Drawing.Size(149, 90)
        Me.pic_logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pic_logo.TabIndex = 34
        Me.pic_logo.TabStop = False
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(12, 89)
        Me.Label37.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(71, 17)
        Me.Label37.TabIndex = 27
        Me.Label37.Text = "Doc. Date"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(385, 36)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(71, 17)
        Me.Label20.TabIndex = 26
        Me.Label20.Text = "Full Name"
        '
        'txt_name
        '
        Me.txt_name.Location = New System.Drawing.Point(468, 33)
        Me.txt_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_name.Name = "txt_name"
        Me.txt_name.Size = New System.Drawing.Size(468, 22)
        Me.txt_name.TabIndex = 2
        '
        'txt_certification
        '
        Me.txt_certification.Location = New System.Drawing.Point(151, 117)
        Me.txt_certification.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_certification.Name = "txt_certification"
        Me.txt_certification.Size = New System.Drawing.Size(201, 22)
        Me.txt_certification.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 119)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 17)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Certification No"
        '
        'txt_product_no
        '
        Me.txt_product_no.Location = New System.Drawing.Point(151, 33)
        Me.txt_product_no.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_product_no.Name = "txt_product_no"
        Me.txt_product_no.Size = New System.Drawing.Size(201, 22)
        Me.txt_product_no.TabIndex = 0
        Me.txt_product_no.TabStop = False
        Me.txt_product_no.Text = "0"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 36)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Product No"
        '
        'txt_chain
        '
        Me.txt_chain.Location = New System.Drawing.Point(143, 220)
        Me.txt_chain.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_chain.Name = "txt_chain"
        Me.txt_chain.Size = New System.Drawing.Size(83, 22)
        Me.txt_chain.TabIndex = 7
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(16, 223)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(44, 17)
        Me.Label18.TabIndex = 24
        Me.Label18.Text = "Chain"
        '
        'txt_chew
        '
        Me.txt_chew.Location = New System.Drawing.Point(143, 279)
        Me.txt_chew.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_chew.Name = "txt_chew"
        Me.txt_chew.ReadOnly = True
        Me.txt_chew.Size = New System.Drawing.Size(83, 22)
        Me.txt_chew.TabIndex = 9
        Me.txt_chew.TabStop = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(16, 281)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(42, 17)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "Chew"
        '
        'txt_total_weight
        '
        Me.txt_total_weight.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_total_weight.Location = New System.Drawing.Point(151, 206)
        Me.txt_total_weight.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_total_weight.Name = "txt_total_weight"
        Me.txt_total_weight.Size = New System.Drawing.Size(83, 22)
        Me.txt_total_weight.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 208)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(126, 17)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Total Weight (grm)"
        '
        'txt_diamond_weight
        '
        Me.txt_diamond_weight.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_diamond_weight.Location = New System.Drawing.Point(151, 23)
        Me.txt_diamond_weight.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_diamond_weight.Name = "txt_diamond_weight"
        Me.txt_diamond_weight.Size = New System.Drawing.Size(83, 22)
        Me.txt_diamond_weight.TabIndex = 0
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(12, 26)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(112, 17)
        Me.Label21.TabIndex = 28
        Me.Label21.Text = "Diamond Weight"
        '
        'cmb_gold_type
        '
        Me.cmb_gold_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_gold_type.FormattingEnabled = True
        Me.cmb_gold_type.Items.AddRange(New Object() {"24", "22", "21", "18", "14", "12", "10", "8", "Non"})
        Me.cmb_gold_type.Location = New System.Drawing.Point(143, 128)
        Me.cmb_gold_type.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_gold_type.Name = "cmb_gold_type"
        Me.cmb_gold_type.Size = New System.Drawing.Size(83, 24)
        Me.cmb_gold_type.TabIndex = 3
        '
        'txt_pearls_weight
        '
        Me.txt_pearls_weight.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_pearls_weight.Location = New System.Drawing.Point(151, 26)
        Me.txt_pearls_weight.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_pearls_weight.Name = "txt_pearls_weight"
        Me.txt_pearls_weight.Size = New System.Drawing.Size(83, 22)
        Me.txt_pearls_weight.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 30)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 17)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Pearls Weight"
        '
        'txt_no_of_pearls
        '
        Me.txt_no_of_pearls.Location = New System.Drawing.Point(143, 250)
        Me.txt_no_of_pearls.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_no_of_pearls.Name = "txt_no_of_pearls"
        Me.txt_no_of_pearls.Size = New System.Drawing.Size(83, 22)
        Me.txt_no_of_pearls.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 254)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 17)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "No Of Pearls"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 132)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(74, 17)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Gold Type"
        '
        'txt_gold_weight
        '
        Me.txt_gold_weight.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_gold_weight.Location = New System.Drawing.Point(143, 30)
        Me.txt_gold_weight.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_gold_weight.Name = "txt_gold_weight"
        Me.txt_gold_weight.Size = New System.Drawing.Size(83, 22)
        Me.txt_gold_weight.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 34)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 17)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Gold Weight (grm)"
        '
        'txt_tag_price
        '
        Me.txt_tag_price.Location = New System.Drawing.Point(151, 144)
        Me.txt_tag_price.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_tag_price.Name = "txt_tag_price"
        Me.txt_tag_price.Size = New System.Drawing.Size(83, 22)
        Me.txt_tag_price.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 146)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 17)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Tag Price"
        '
        'txt_other
        '
        Me.txt_other.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_other.Location = New System.Drawing.Point(139, 293)
        Me.txt_other.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_other.Name = "txt_other"
        Me.txt_other.Size = New System.Drawing.Size(83, 22)
        Me.txt_other.TabIndex = 10
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 298)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(68, 17)
        Me.Label17.TabIndex = 22
        Me.Label17.Text = "Buy Price"
        '
        'txt_diamonds_cost
        '
        Me.txt_diamonds_cost.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_diamonds_cost.Location = New System.Drawing.Point(151, 87)
        Me.txt_diamonds_cost.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_diamonds_cost.Name = "txt_diamonds_cost"
        Me.txt_diamonds_cost.Size = New System.Drawing.Size(83, 22)
        Me.txt_diamonds_cost.TabIndex = 2
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 90)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(96, 17)
        Me.Label16.TabIndex = 20
        Me.Label16.Text = "Diamond Cost"
        '
        'txt_lab
        '
        Me.txt_lab.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_lab.Location = New System.Drawing.Point(139, 233)
        Me.txt_lab.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_lab.Name = "txt_lab"
        Me.txt_lab.Size = New System.Drawing.Size(83, 22)
        Me.txt_lab.TabIndex = 7
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 236)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 17)
        Me.Label15.TabIndex = 18
        Me.Label15.Text = "Lab"
        '
        'txt_working_charge
        '
        Me.txt_working_charge.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_working_charge.Location = New System.Drawing.Point(139, 23)
        Me.txt_working_charge.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_working_charge.Name = "txt_working_charge"
        Me.txt_working_charge.Size = New System.Drawing.Size(83, 22)
        Me.txt_working_charge.TabIndex = 0
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 28)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 17)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "Making"
        '
        'txt_pearls_cost
        '
        Me.txt_pearls_cost.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_pearls_cost.Location = New System.Drawing.Point(151, 90)
        Me.txt_pearls_cost.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_pearls_cost.Name = "txt_pearls_cost"
        Me.txt_pearls_cost.Size = New System.Drawing.Size(83, 22)
        Me.txt_pearls_cost.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 94)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 17)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Pearls Cost"
        '
        'txt_gold_cost
        '
        Me.txt_gold_cost.Location = New System.Drawing.Point(143, 96)
        Me.txt_gold_cost.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_gold_cost.Name = "txt_gold_cost"
        Me.txt_gold_cost.Size = New System.Drawing.Size(83, 22)
        Me.txt_gold_cost.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 101)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(70, 17)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Gold Cost"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.txt_other)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.txt_pack)
        Me.GroupBox2.Controls.Add(Me.txt_lab)
        Me.GroupBox2.Controls.Add(Me.Label34)
        Me.GroupBox2.Controls.Add(Me.txt_rod)
        Me.GroupBox2.Controls.Add(Me.Label32)
        Me.GroupBox2.Controls.Add(Me.txt_dcert)
        Me.GroupBox2.Controls.Add(Me.Label31)
        Me.GroupBox2.Controls.Add(Me.txt_mStamp)
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Controls.Add(Me.txt_laser)
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Controls.Add(Me.txt_st_ring)
        Me.GroupBox2.Controls.Add(Me.Label28)
        Me.GroupBox2.Controls.Add(Me.txt_stone_fix)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.txt_working_charge)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Location = New System.Drawing.Point(620, 21)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(241, 380)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Cost"
        '
        'txt_pack
        '
        Me.txt_pack.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_pack.Location = New System.Drawing.Point(139, 263)
        Me.txt_pack.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_pack.Name = "txt_pack"
        Me.txt_pack.Size = New System.Drawing.Size(83, 22)
        Me.txt_pack.TabIndex = 9
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(12, 268)
        Me.Label34.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(39, 17)
        Me.Label34.TabIndex = 44
        Me.Label34.Text = "Pack"
        '
        'txt_rod
        '
        Me.txt_rod.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_rod.Location = New System.Drawing.Point(139, 203)
        Me.txt_rod.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_rod.Name = "txt_rod"
        Me.txt_rod.Size = New System.Drawing.Size(83, 22)
        Me.txt_rod.TabIndex = 6
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(12, 206)
        Me.Label32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(34, 17)
        Me.Label32.TabIndex = 40
        Me.Label32.Text = "Rod"
        '
        'txt_dcert
        '
        Me.txt_dcert.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_dcert.Location = New System.Drawing.Point(139, 174)
        Me.txt_dcert.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_dcert.Name = "txt_dcert"
        Me.txt_dcert.Size = New System.Drawing.Size(83, 22)
        Me.txt_dcert.TabIndex = 5
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(12, 176)
        Me.Label31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(48, 17)
        Me.Label31.TabIndex = 38
        Me.Label31.Text = "D.Cert"
        '
        'txt_mStamp
        '
        Me.txt_mStamp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_mStamp.Location = New System.Drawing.Point(139, 143)
        Me.txt_mStamp.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_mStamp.Name = "txt_mStamp"
        Me.txt_mStamp.Size = New System.Drawing.Size(83, 22)
        Me.txt_mStamp.TabIndex = 4
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(12, 146)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(63, 17)
        Me.Label30.TabIndex = 36
        Me.Label30.Text = "M.Stamp"
        '
        'txt_laser
        '
        Me.txt_laser.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_laser.Location = New System.Drawing.Point(139, 113)
        Me.txt_laser.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_laser.Name = "txt_laser"
        Me.txt_laser.Size = New System.Drawing.Size(83, 22)
        Me.txt_laser.TabIndex = 3
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(12, 118)
        Me.Label29.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(44, 17)
        Me.Label29.TabIndex = 34
        Me.Label29.Text = "Laser"
        '
        'txt_st_ring
        '
        Me.txt_st_ring.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_st_ring.Location = New System.Drawing.Point(139, 82)
        Me.txt_st_ring.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_st_ring.Name = "txt_st_ring"
        Me.txt_st_ring.Size = New System.Drawing.Size(83, 22)
        Me.txt_st_ring.TabIndex = 2
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(12, 87)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(54, 17)
        Me.Label28.TabIndex = 32
        Me.Label28.Text = "St Ring"
        '
        'txt_stone_fix
        '
        Me.txt_stone_fix.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_stone_fix.Location = New System.Drawing.Point(139, 53)
        Me.txt_stone_fix.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_stone_fix.Name = "txt_stone_fix"
        Me.txt_stone_fix.Size = New System.Drawing.Size(83, 22)
        Me.txt_stone_fix.TabIndex = 1
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(12, 58)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(66, 17)
        Me.Label27.TabIndex = 32
        Me.Label27.Text = "Stone Fix"
        '
        'txt_sold_inv
        '
        Me.txt_sold_inv.Location = New System.Drawing.Point(123, 236)
        Me.txt_sold_inv.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_sold_inv.Name = "txt_sold_inv"
        Me.txt_sold_inv.ReadOnly = True
        Me.txt_sold_inv.Size = New System.Drawing.Size(112, 22)
        Me.txt_sold_inv.TabIndex = 54
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(13, 239)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 17)
        Me.Label11.TabIndex = 53
        Me.Label11.Text = "Sold Invoice"
        '
        'txt_extra_cost_perc
        '
        Me.txt_extra_cost_perc.Location = New System.Drawing.Point(151, 81)
        Me.txt_extra_cost_perc.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_extra_cost_perc.Name = "txt_extra_cost_perc"
        Me.txt_extra_cost_perc.Size = New System.Drawing.Size(83, 22)
        Me.txt_extra_cost_perc.TabIndex = 12
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(13, 85)
        Me.Label35.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(106, 17)
        Me.Label35.TabIndex = 52
        Me.Label35.Text = "Extra Charge %"
        '
        'txt_cost_before_loss
        '
        Me.txt_cost_before_loss.Location = New System.Drawing.Point(151, 22)
        Me.txt_cost_before_loss.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cost_before_loss.Name = "txt_cost_before_loss"
        Me.txt_cost_before_loss.ReadOnly = True
        Me.txt_cost_before_loss.Size = New System.Drawing.Size(83, 22)
        Me.txt_cost_before_loss.TabIndex = 12
        Me.txt_cost_before_loss.TabStop = False
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.ForeColor = System.Drawing.Color.Blue
        Me.Label49.Location = New System.Drawing.Point(13, 25)
        Me.Label49.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(72, 17)
        Me.Label49.TabIndex = 50
        Me.Label49.Text = "Total Cost"
        '
        'txt_loss_perc
        '
        Me.txt_loss_perc.Location = New System.Drawing.Point(151, 52)
        Me.txt_loss_perc.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_loss_perc.Name = "txt_loss_perc"
        Me.txt_loss_perc.Size = New System.Drawing.Size(83, 22)
        Me.txt_loss_perc.TabIndex = 11
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(13, 57)
        Me.Label47.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(127, 17)
        Me.Label47.TabIndex = 48
        Me.Label47.Text = "Loss Percentage%"
        '
        'txt_sales_price
        '
        Me.txt_sales_price.Location = New System.Drawing.Point(151, 174)
        Me.txt_sales_price.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_sales_price.Name = "txt_sales_price"
        Me.txt_sales_price.Size = New System.Drawing.Size(83, 22)
        Me.txt_sales_price.TabIndex = 15
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(13, 177)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(79, 17)
        Me.Label22.TabIndex = 30
        Me.Label22.Text = "Sales Price"
        '
        'txt_total_cost
        '
        Me.txt_total_cost.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_total_cost.Location = New System.Drawing.Point(151, 112)
        Me.txt_total_cost.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_total_cost.Name = "txt_total_cost"
        Me.txt_total_cost.ReadOnly = True
        Me.txt_total_cost.Size = New System.Drawing.Size(83, 22)
        Me.txt_total_cost.TabIndex = 13
        Me.txt_total_cost.TabStop = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.Blue
        Me.Label19.Location = New System.Drawing.Point(13, 114)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(62, 17)
        Me.Label19.TabIndex = 28
        Me.Label19.Text = "Net Cost"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.btn_save, Me.Button9, Me.btn_delete_item, Me.closebutton, Me.btn_import, Me.ToolStripButton2, Me.Button15, Me.btn_copy})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 0, 1, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1259, 66)
        Me.ToolStrip1.TabIndex = 2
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
        'btn_save
        '
        Me.btn_save.AutoSize = False
        Me.btn_save.BackColor = System.Drawing.Color.Transparent
        Me.btn_save.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_save.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_save.ForeColor = System.Drawing.Color.Black
        Me.btn_save.Image = My.Resources.Resources.Save
        Me.btn_save.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_save.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(70, 51)
        Me.btn_save.Text = "Save"
        Me.btn_save.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'btn_delete_item
        '
        Me.btn_delete_item.AutoSize = False
        Me.btn_delete_item.BackColor = System.Drawing.Color.Transparent
        Me.btn_delete_item.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_delete_item.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_delete_item.ForeColor = System.Drawing.Color.Black
        Me.btn_delete_item.Image = My.Resources.Resources.Delete
        Me.btn_delete_item.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_delete_item.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_delete_item.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_delete_item.Name = "btn_delete_item"
        Me.btn_delete_item.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.btn_delete_item.Size = New System.Drawing.Size(70, 51)
        Me.btn_delete_item.Text = "Delete"
        Me.btn_delete_item.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'btn_import
        '
        Me.btn_import.AutoSize = False
        Me.btn_import.BackColor = System.Drawing.Color.Transparent
        Me.btn_import.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_import.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_import.ForeColor = System.Drawing.Color.Black
        Me.btn_import.Image = My.Resources.Resources.icons8_Borrow_Book_241
        Me.btn_import.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_import.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_import.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_import.Name = "btn_import"
        Me.btn_import.Size = New System.Drawing.Size(75, 51)
        Me.btn_import.Text = "Import"
        Me.btn_import.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.Transparent
        Me.Button15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button15.ForeColor = System.Drawing.Color.Black
        Me.Button15.Image = My.Resources.Resources.Printer
        Me.Button15.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button15.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(64, 63)
        Me.Button15.Text = "Print"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_copy
        '
        Me.btn_copy.AutoSize = False
        Me.btn_copy.BackColor = System.Drawing.Color.Transparent
        Me.btn_copy.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_copy.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_copy.ForeColor = System.Drawing.Color.Black
        Me.btn_copy.Image = My.Resources.Resources.Save_copy
        Me.btn_copy.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_copy.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_copy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_copy.Name = "btn_copy"
        Me.btn_copy.Size = New System.Drawing.Size(70, 51)
        Me.btn_copy.Text = "Save"
        Me.btn_copy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LinkLabel1)
        Me.GroupBox3.Controls.Add(Me.txt_gold_price)
        Me.GroupBox3.Controls.Add(Me.Label39)
        Me.GroupBox3.Controls.Add(Me.txt_no_of_pearls)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.txt_loss)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.txt_price_w_loss)
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Controls.Add(Me.txt_gold_cost)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.cmb_gold_type)
        Me.GroupBox3.Controls.Add(Me.txt_gold_weight)
        Me.GroupBox3.Controls.Add(Me.txt_chain)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.txt_chew)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(371, 21)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(241, 380)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Gold"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(135, 304)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(99, 17)
        Me.LinkLabel1.TabIndex = 25
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Chain Formula"
        '
        'txt_gold_price
        '
        Me.txt_gold_price.Location = New System.Drawing.Point(143, 62)
        Me.txt_gold_price.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_gold_price.Name = "txt_gold_price"
        Me.txt_gold_price.Size = New System.Drawing.Size(83, 22)
        Me.txt_gold_price.TabIndex = 1
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(16, 66)
        Me.Label39.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(74, 17)
        Me.Label39.TabIndex = 18
        Me.Label39.Text = "Gold Price"
        '
        'txt_loss
        '
        Me.txt_loss.Location = New System.Drawing.Point(143, 160)
        Me.txt_loss.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_loss.Name = "txt_loss"
        Me.txt_loss.Size = New System.Drawing.Size(83, 22)
        Me.txt_loss.TabIndex = 6
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(16, 162)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(54, 17)
        Me.Label24.TabIndex = 16
        Me.Label24.Text = "Loss %"
        '
        'txt_price_w_loss
        '
        Me.txt_price_w_loss.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_price_w_loss.Location = New System.Drawing.Point(143, 190)
        Me.txt_price_w_loss.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_price_w_loss.Name = "txt_price_w_loss"
        Me.txt_price_w_loss.ReadOnly = True
        Me.txt_price_w_loss.Size = New System.Drawing.Size(83, 22)
        Me.txt_price_w_loss.TabIndex = 5
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(16, 193)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(123, 17)
        Me.Label23.TabIndex = 14
        Me.Label23.Text = "Price W Loss 10%"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lbl_diamon_rate)
        Me.GroupBox4.Controls.Add(Me.cmb_diamond_unit)
        Me.GroupBox4.Controls.Add(Me.txt_diamond_price)
        Me.GroupBox4.Controls.Add(Me.Label40)
        Me.GroupBox4.Controls.Add(Me.txt_diamond_weight)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.txt_diamonds_cost)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Location = New System.Drawing.Point(15, 21)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(348, 123)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Diamond"
        '
        'lbl_diamon_rate
        '
        Me.lbl_diamon_rate.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_diamon_rate.ForeColor = System.Drawing.Color.Blue
        Me.lbl_diamon_rate.Location = New System.Drawing.Point(237, 50)
        Me.lbl_diamon_rate.Name = "lbl_diamon_rate"
        Me.lbl_diamon_rate.Size = New System.Drawing.Size(104, 25)
        Me.lbl_diamon_rate.TabIndex = 32
        Me.lbl_diamon_rate.Text = "0.000000"
        Me.lbl_diamon_rate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_diamond_unit
        '
        Me.cmb_diamond_unit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_diamond_unit.ForeColor = System.Drawing.Color.Blue
        Me.cmb_diamond_unit.FormattingEnabled = True
        Me.cmb_diamond_unit.Items.AddRange(New Object() {"GRM", "CARAT"})
        Me.cmb_diamond_unit.Location = New System.Drawing.Point(237, 22)
        Me.cmb_diamond_unit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmb_diamond_unit.Name = "cmb_diamond_unit"
        Me.cmb_diamond_unit.Size = New System.Drawing.Size(104, 24)
        Me.cmb_diamond_unit.TabIndex = 31
        '
        'txt_diamond_price
        '
        Me.txt_diamond_price.Location = New System.Drawing.Point(151, 55)
        Me.txt_diamond_price.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_diamond_price.Name = "txt_diamond_price"
        Me.txt_diamond_price.Size = New System.Drawing.Size(83, 22)
        Me.txt_diamond_price.TabIndex = 1
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(12, 58)
        Me.Label40.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(100, 17)
        Me.Label40.TabIndex = 30
        Me.Label40.Text = "Diamond Price"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lbl_stone_rate)
        Me.GroupBox5.Controls.Add(Me.cmb_stone_unit)
        Me.GroupBox5.Controls.Add(Me.txt_stone_price)
        Me.GroupBox5.Controls.Add(Me.Label41)
        Me.GroupBox5.Controls.Add(Me.txt_stone_weight)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.txt_stone_cost)
        Me.GroupBox5.Controls.Add(Me.Label26)
        Me.GroupBox5.Location = New System.Drawing.Point(15, 151)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox5.Size = New System.Drawing.Size(348, 117)
        Me.GroupBox5.TabIndex = 2
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Stone"
        '
        'lbl_stone_rate
        '
        Me.lbl_stone_rate.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_stone_rate.ForeColor = System.Drawing.Color.Blue
        Me.lbl_stone_rate.Location = New System.Drawing.Point(237, 50)
        Me.lbl_stone_rate.Name = "lbl_stone_rate"
        Me.lbl_stone_rate.Size = New System.Drawing.Size(104, 25)
        Me.lbl_stone_rate.TabIndex = 33
        Me.lbl_stone_rate.Text = "0.000000"
        Me.lbl_stone_rate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_stone_unit
        '
        Me.cmb_stone_unit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_stone_unit.ForeColor = System.Drawing.Color.Blue
        Me.cmb_stone_unit.FormattingEnabled = True
        Me.cmb_stone_unit.Items.AddRange(New Object() {"GRM", "CARAT"})
        Me.cmb_stone_unit.Location = New System.Drawing.Point(237, 22)
        Me.cmb_stone_unit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmb_stone_unit.Name = "cmb_stone_unit"
        Me.cmb_stone_unit.Size = New System.Drawing.Size(104, 24)
        Me.cmb_stone_unit.TabIndex = 32
        '
        'txt_stone_price
        '
        Me.txt_stone_price.Location = New System.Drawing.Point(151, 54)
        Me.txt_stone_price.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_stone_price.Name = "txt_stone_price"
        Me.txt_stone_price.Size = New System.Drawing.Size(83, 22)
        Me.txt_stone_price.TabIndex = 1
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(12, 57)
        Me.Label41.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(81, 17)
        Me.Label41.TabIndex = 28
        Me.Label41.Text = "Stone Price"
        '
        'txt_stone_weight
        '
        Me.txt_stone_weight.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_stone_weight.Location = New System.Drawing.Point(151, 23)
        Me.txt_stone_weight.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_stone_weight.Name = "txt_stone_weight"
        Me.txt_stone_weight.Size = New System.Drawing.Size(83, 22)
        Me.txt_stone_weight.TabIndex = 0
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(12, 26)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(93, 17)
        Me.Label25.TabIndex = 28
        Me.Label25.Text = "Stone Weight"
        '
        'txt_stone_cost
        '
        Me.txt_stone_cost.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_stone_cost.Location = New System.Drawing.Point(151, 84)
        Me.txt_stone_cost.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_stone_cost.Name = "txt_stone_cost"
        Me.txt_stone_cost.Size = New System.Drawing.Size(83, 22)
        Me.txt_stone_cost.TabIndex = 2
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(12, 87)
        Me.Label26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(77, 17)
        Me.Label26.TabIndex = 20
        Me.Label26.Text = "Stone Cost"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.lbl_pearls_rate)
        Me.GroupBox6.Controls.Add(Me.cmb_pearls_unit)
        Me.GroupBox6.Controls.Add(Me.txt_pearls_price)
        Me.GroupBox6.Controls.Add(Me.Label42)
        Me.GroupBox6.Controls.Add(Me.txt_pearls_weight)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Controls.Add(Me.txt_pearls_cost)
        Me.GroupBox6.Controls.Add(Me.Label10)
        Me.GroupBox6.Location = New System.Drawing.Point(15, 274)
        Me.GroupBox6.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox6.Size = New System.Drawing.Size(348, 126)
        Me.GroupBox6.TabIndex = 3
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Pearls"
        '
        'lbl_pearls_rate
        '
        Me.lbl_pearls_rate.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_pearls_rate.ForeColor = System.Drawing.Color.Blue
        Me.lbl_pearls_rate.Location = New System.Drawing.Point(237, 55)
        Me.lbl_pearls_rate.Name = "lbl_pearls_rate"
        Me.lbl_pearls_rate.Size = New System.Drawing.Size(104, 25)
        Me.lbl_pearls_rate.TabIndex = 33
        Me.lbl_pearls_rate.Text = "0.000000"
        Me.lbl_pearls_rate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_pearls_unit
        '
        Me.cmb_pearls_unit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_pearls_unit.ForeColor = System.Drawing.Color.Blue
        Me.cmb_pearls_unit.FormattingEnabled = True
        Me.cmb_pearls_unit.Items.AddRange(New Object() {"GRM", "CARAT"})
        Me.cmb_pearls_unit.Location = New System.Drawing.Point(237, 25)
        Me.cmb_pearls_unit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmb_pearls_unit.Name = "cmb_pearls_unit"
        Me.cmb_pearls_unit.Size = New System.Drawing.Size(104, 24)
        Me.cmb_pearls_unit.TabIndex = 32
        '
        'txt_pearls_price
        '
        Me.txt_pearls_price.Location = New System.Drawing.Point(151, 58)
        Me.txt_pearls_price.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_pearls_price.Name = "txt_pearls_price"
        Me.txt_pearls_price.Size = New System.Drawing.Size(83, 22)
        Me.txt_pearls_price.TabIndex = 2
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(8, 62)
        Me.Label42.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(84, 17)
        Me.Label42.TabIndex = 12
        Me.Label42.Text = "Pearls Price"
        '
        'OpenFileDialog3
        '
        Me.OpenFileDialog3.Filter = "Image files (*.jpg, *.jpeg, *.jpe, *.jfif, *.png) | *.jpg; *.jpeg; *.jpe; *.jfif; *." &
    "png"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.LinkLabel2)
        Me.GroupBox7.Controls.Add(Me.cmbTaxHeader)
        Me.GroupBox7.Controls.Add(Me.txt_sold_inv)
        Me.GroupBox7.Controls.Add(Me.Label49)
        Me.GroupBox7.Controls.Add(Me.Label11)
        Me.GroupBox7.Controls.Add(Me.Label19)
        Me.GroupBox7.Controls.Add(Me.txt_extra_cost_perc)
        Me.GroupBox7.Controls.Add(Me.txt_tag_price)
        Me.GroupBox7.Controls.Add(Me.Label35)
        Me.GroupBox7.Controls.Add(Me.Label2)
        Me.GroupBox7.Controls.Add(Me.txt_cost_before_loss)
        Me.GroupBox7.Controls.Add(Me.txt_total_cost)
        Me.GroupBox7.Controls.Add(Me.Label4)
        Me.GroupBox7.Controls.Add(Me.txt_loss_perc)
        Me.GroupBox7.Controls.Add(Me.txt_total_weight)
        Me.GroupBox7.Controls.Add(Me.Label47)
        Me.GroupBox7.Controls.Add(Me.Label22)
        Me.GroupBox7.Controls.Add(Me.txt_sales_price)
        Me.GroupBox7.Location = New System.Drawing.Point(868, 21)
        Me.GroupBox7.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox7.Size = New System.Drawing.Size(344, 380)
        Me.GroupBox7.TabIndex = 5
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Total"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tb_details)
        Me.TabControl1.Controls.Add(Me.tb_package)
        Me.TabControl1.Location = New System.Drawing.Point(16, 252)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1226, 450)
        Me.TabControl1.TabIndex = 6
        '
        'tb_details
        '
        Me.tb_details.Controls.Add(Me.GroupBox4)
        Me.tb_details.Controls.Add(Me.GroupBox2)
        Me.tb_details.Controls.Add(Me.GroupBox3)
        Me.tb_details.Controls.Add(Me.GroupBox7)
        Me.tb_details.Controls.Add(Me.GroupBox5)
        Me.tb_details.Controls.Add(Me.GroupBox6)
        Me.tb_details.Location = New System.Drawing.Point(4, 25)
        Me.tb_details.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tb_details.Name = "tb_details"
        Me.tb_details.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tb_details.Size = New System.Drawing.Size(1218, 421)
        Me.tb_details.TabIndex = 0
        Me.tb_details.Text = "Summary"
        Me.tb_details.UseVisualStyleBackColor = True
        '
        'tb_package
        '
        Me.tb_package.Controls.Add(Me.dg_item_packages)
        Me.tb_package.Controls.Add(Me.Panel1)
        Me.tb_package.Location = New System.Drawing.Point(4, 25)
        Me.tb_package.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tb_package.Name = "tb_package"
        Me.tb_package.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tb_package.Size = New System.Drawing.Size(1127, 421)
        Me.tb_package.TabIndex = 1
        Me.tb_package.Text = "Details"
        Me.tb_package.UseVisualStyleBackColor = True
        '
        'dg_item_packages
        '
        Me.dg_item_packages.AllowUserToDeleteRows = False
        Me.dg_item_packages.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_item_packages.Location = New System.Drawing.Point(3, 135)
        Me.dg_item_packages.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.dg_item_packages.Name = "dg_item_packages"
        Me.dg_item_packages.RowTemplate.Height = 24
        Me.dg_item_packages.Size = New System.Drawing.Size(1121, 283)
        Me.dg_item_packages.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btn_add_items)
        Me.Panel1.Controls.Add(Me.btn_remove_items)
        Me.Panel1.Location = New System.Drawing.Point(3, 33)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1121, 48)
        Me.Panel1.TabIndex = 1
        '
        'btn_add_items
        '
        Me.btn_add_items.Image = My.Resources.Resources.add16x16
        Me.btn_add_items.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_add_items.Location = New System.Drawing.Point(772, 1)
        Me.btn_add_items.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btn_add_items.Name = "btn_add_items"
        Me.btn_add_items.Size = New System.Drawing.Size(131, 31)
        Me.btn_add_items.TabIndex = 3
        Me.btn_add_items.Text = "Add"
        Me.btn_add_items.UseVisualStyleBackColor = True
        '
        'btn_remove_items
        '
        Me.btn_remove_items.Image = My.Resources.Resources.delete16
        Me.btn_remove_items.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_remove_items.Location = New System.Drawing.Point(957, 1)
        Me.btn_remove_items.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btn_remove_items.Name = "btn_remove_items"
        Me.btn_remove_items.Size = New System.Drawing.Size(131, 31)
        Me.btn_remove_items.TabIndex = 2
        Me.btn_remove_items.Text = "Remove"
        Me.btn_remove_items.UseVisualStyleBackColor = True
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(7, 284)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(92, 17)
        Me.LinkLabel2.TabIndex = 71
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Tax Category"
        '
        'cmbTaxHeader
        '
        Me.cmbTaxHeader.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTaxHeader.FormattingEnabled = True
        Me.cmbTaxHeader.Location = New System.Drawing.Point(7, 311)
        Me.cmbTaxHeader.Name = "cmbTaxHeader"
        Me.cmbTaxHeader.Size = New System.Drawing.Size(235, 24)
        Me.cmbTaxHeader.TabIndex = 70
        '
        'pop_jewelery_specifications_ver2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1259, 710)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "pop_jewelery_specifications_ver2"
        Me.Text = "Jewellery Item Master"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.pic_logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tb_details.ResumeLayout(False)
        Me.tb_package.ResumeLayout(False)
        CType(Me.dg_item_packages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
