Partial Class Cust

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        ToolStrip1 = New ToolStrip()
        Button16 = New ToolStripButton()
        Button10 = New ToolStripButton()
        Button1 = New ToolStripButton()
        Button9 = New ToolStripButton()
        Button15 = New ToolStripButton()
        btn_import = New ToolStripDropDownButton()
        ToolStripButton2 = New ToolStripButton()
        ToolStripButton1 = New ToolStripButton()
        closebutton = New ToolStripButton()
        RetailToolStripMenuItem = New ToolStripMenuItem()
        SubscriptionDataToolStripMenuItem = New ToolStripMenuItem()
        btnimportcustomeraddress = New ToolStripMenuItem()
        TabControl1 = New TabControl()
        TabPage1 = New TabPage()
        TabPage2 = New TabPage()
        GroupBox1 = New MaxBootstrapWinFormsControls.usrBsCard()
        GroupBox2 = New MaxBootstrapWinFormsControls.usrBsCard()
        lbl_cust_id = New Label()
        txt_code = New TextBox()
        Button6 = New Button()
        lblPartyType = New Label()
        cmbPartyType = New ComboBox()
        Label2 = New Label()
        txt_name = New TextBox()
        Label5 = New Label()
        txt_mobile1 = New TextBox()
        Label35 = New Label()
        txt_mobile2 = New TextBox()
        lbl_cust_id2 = New Label()
        txtCrno = New TextBox()
        Label18 = New Label()
        txtVatRef = New TextBox()
        lblCrHint = New Label()
        lblVatHint = New Label()
        gp_main_address = New MaxBootstrapWinFormsControls.usrBsCard()
        lblAddress = New Label()
        cmbAddress = New ComboBox()
        btnDeleteAddress = New Button()
        Label30 = New Label()
        txtAddressName = New TextBox()
        Label28 = New Label()
        txtFlat = New TextBox()
        Label25 = New Label()
        cmbCountry = New ComboBox()
        cmbCity = New ComboBox()
        btnCityMaster = New Button()
        Label26 = New Label()
        txtBlock = New TextBox()
        Label27 = New Label()
        txtBuilding = New TextBox()
        Road = New Label()
        txtRoad = New TextBox()
        lblAddressPostalCode = New Label()
        txtAddressPostalCode = New TextBox()
        lblGoogle = New Label()
        txtGoogle = New TextBox()
        Label29 = New Label()
        txtaddressNote = New TextBox()
        PictureBox1 = New PictureBox()
        Label7 = New Label()
        txt_email = New TextBox()
        Label15 = New Label()
        cmb_loyalty = New ComboBox()
        Label19 = New Label()
        cmb_group = New ComboBox()
        btn_add_group = New Button()
        Label16 = New Label()
        txt_points = New TextBox()
        Label4 = New Label()
        txt_phone1 = New TextBox()
        Label36 = New Label()
        txt_phone2 = New TextBox()
        Label3 = New Label()
        txt_contact = New TextBox()
        Label10 = New Label()
        txt_desgnation = New TextBox()
        Label31 = New Label()
        txt_pobox = New TextBox()
        Label6 = New Label()
        txt_fax = New TextBox()
        Label9 = New Label()
        txt_remark = New TextBox()
        Label12 = New Label()
        ComboBox1 = New ComboBox()
        Label13 = New Label()
        GroupBox3 = New MaxBootstrapWinFormsControls.usrBsCard()
        PictureBox3 = New PictureBox()
        Button2 = New Button()
        Button3 = New Button()
        Label14 = New Label()
        cmb_currency = New ComboBox()
        Label17 = New Label()
        cmb_price_list = New ComboBox()
        Label38 = New Label()
        txt_credit_limit = New TextBox()
        Label11 = New Label()
        cmb_payertms = New ComboBox()
        lbl_account = New Label()
        txt_acc_name = New TextBox()
        btn_account = New Button()
        chk_limit = New CheckBox()
        txt_acc_ref = New TextBox()
        Label1 = New Label()
        dt_date_of_birth = New DateTimePicker()
        Label20 = New Label()
        cmb_gender = New ComboBox()
        Label21 = New Label()
        txt_weight = New TextBox()
        Label24 = New Label()
        txt_body_length = New TextBox()
        Label22 = New Label()
        cmb_physical_activity = New ComboBox()
        Label23 = New Label()
        txt_chronic_dis = New TextBox()
        gp_sub_tab = New MaxBootstrapWinFormsControls.usrBsCard()
        dg_address = New DataGridView()
        ToolTip1 = New ToolTip(components)
        OpenFileDialog1 = New OpenFileDialog()
        ToolStrip1.SuspendLayout()
        TabControl1.SuspendLayout()
        TabPage1.SuspendLayout()
        TabPage2.SuspendLayout()
        GroupBox1.SuspendLayout()
        GroupBox1.BodyPanel.SuspendLayout()
        GroupBox2.SuspendLayout()
        GroupBox2.BodyPanel.SuspendLayout()
        gp_main_address.SuspendLayout()
        gp_main_address.BodyPanel.SuspendLayout()
        GroupBox3.SuspendLayout()
        GroupBox3.BodyPanel.SuspendLayout()
        gp_sub_tab.SuspendLayout()
        gp_sub_tab.BodyPanel.SuspendLayout()
        CType(PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(dg_address, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' ToolStrip1
        ' 
        ToolStrip1.AutoSize = False
        ToolStrip1.BackgroundImage = My.Resources.Resources.light
        ToolStrip1.BackgroundImageLayout = ImageLayout.Stretch
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
        ToolStrip1.ImageScalingSize = New Size(20, 20)
        ToolStrip1.Items.AddRange(New ToolStripItem() {Button16, Button10, Button1, Button9, Button15, btn_import, ToolStripButton2, ToolStripButton1, closebutton})
        ToolStrip1.Location = New Point(0, 0)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Padding = New Padding(6, 0, 1, 0)
        ToolStrip1.Size = New Size(1184, 62)
        ToolStrip1.TabIndex = 0
        ToolStrip1.Text = "ToolStrip1"
        ' 
        ' Button16
        ' 
        Button16.BackColor = Color.Transparent
        Button16.Font = New Font("Tahoma", 9F)
        Button16.ForeColor = Color.Black
        Button16.Image = My.Resources.Resources._New
        Button16.ImageAlign = ContentAlignment.MiddleLeft
        Button16.ImageScaling = ToolStripItemImageScaling.None
        Button16.ImageTransparentColor = Color.Magenta
        Button16.Name = "Button16"
        Button16.Size = New Size(72, 59)
        Button16.Text = "New"
        Button16.TextImageRelation = TextImageRelation.ImageBeforeText
        ' 
        ' Button10
        ' 
        Button10.BackColor = Color.Transparent
        Button10.Font = New Font("Tahoma", 9F)
        Button10.ForeColor = Color.Black
        Button10.Image = My.Resources.Resources.Save
        Button10.ImageAlign = ContentAlignment.MiddleLeft
        Button10.ImageScaling = ToolStripItemImageScaling.None
        Button10.ImageTransparentColor = Color.Magenta
        Button10.Name = "Button10"
        Button10.Size = New Size(72, 59)
        Button10.Text = "Save"
        Button10.TextImageRelation = TextImageRelation.ImageBeforeText
        ' 
        ' Button1
        ' 
        Button1.BackColor = Color.Transparent
        Button1.Font = New Font("Tahoma", 9F)
        Button1.ForeColor = Color.Black
        Button1.Image = My.Resources.Resources.Delete
        Button1.ImageAlign = ContentAlignment.MiddleLeft
        Button1.ImageScaling = ToolStripItemImageScaling.None
        Button1.ImageTransparentColor = Color.Magenta
        Button1.Name = "Button1"
        Button1.Size = New Size(80, 59)
        Button1.Text = "Delete"
        Button1.TextImageRelation = TextImageRelation.ImageBeforeText
        ' 
        ' Button9
        ' 
        Button9.BackColor = Color.Transparent
        Button9.Font = New Font("Tahoma", 9F)
        Button9.ForeColor = Color.Black
        Button9.Image = My.Resources.Resources.filefind
        Button9.ImageAlign = ContentAlignment.MiddleLeft
        Button9.ImageScaling = ToolStripItemImageScaling.None
        Button9.ImageTransparentColor = Color.Magenta
        Button9.Name = "Button9"
        Button9.Size = New Size(72, 59)
        Button9.Text = "Find"
        Button9.TextImageRelation = TextImageRelation.ImageBeforeText
        ' 
        ' Button15
        ' 
        Button15.BackColor = Color.Transparent
        Button15.Font = New Font("Tahoma", 9F)
        Button15.ForeColor = Color.Black
        Button15.Image = My.Resources.Resources.Printer
        Button15.ImageAlign = ContentAlignment.MiddleLeft
        Button15.ImageScaling = ToolStripItemImageScaling.None
        Button15.ImageTransparentColor = Color.Magenta
        Button15.Name = "Button15"
        Button15.Size = New Size(72, 59)
        Button15.Text = "Print"
        Button15.TextImageRelation = TextImageRelation.ImageBeforeText
        Button15.Visible = False
        ' 
        ' btn_import
        ' 
        btn_import.BackColor = Color.Transparent
        btn_import.DropDownItems.AddRange(New ToolStripItem() {RetailToolStripMenuItem, SubscriptionDataToolStripMenuItem, btnimportcustomeraddress})
        btn_import.Font = New Font("Tahoma", 9F)
        btn_import.ForeColor = Color.Black
        btn_import.Image = My.Resources.Resources.import32x32
        btn_import.ImageAlign = ContentAlignment.MiddleLeft
        btn_import.ImageScaling = ToolStripItemImageScaling.None
        btn_import.ImageTransparentColor = Color.Magenta
        btn_import.Name = "btn_import"
        btn_import.Size = New Size(100, 59)
        btn_import.Text = "Import"
        btn_import.TextImageRelation = TextImageRelation.ImageBeforeText
        ' 
        ' ToolStripButton2
        ' 
        ToolStripButton2.BackColor = Color.Transparent
        ToolStripButton2.Font = New Font("Tahoma", 9F)
        ToolStripButton2.ForeColor = Color.Black
        ToolStripButton2.Image = My.Resources.Resources.ExcelVista
        ToolStripButton2.ImageAlign = ContentAlignment.MiddleLeft
        ToolStripButton2.ImageScaling = ToolStripItemImageScaling.None
        ToolStripButton2.ImageTransparentColor = Color.Magenta
        ToolStripButton2.Name = "ToolStripButton2"
        ToolStripButton2.Size = New Size(90, 59)
        ToolStripButton2.Text = "Export"
        ToolStripButton2.TextImageRelation = TextImageRelation.ImageBeforeText
        ' 
        ' ToolStripButton1
        ' 
        ToolStripButton1.BackColor = Color.Transparent
        ToolStripButton1.Font = New Font("Tahoma", 9F)
        ToolStripButton1.ForeColor = Color.Black
        ToolStripButton1.Image = My.Resources.Resources.excelx32
        ToolStripButton1.ImageAlign = ContentAlignment.MiddleLeft
        ToolStripButton1.ImageScaling = ToolStripItemImageScaling.None
        ToolStripButton1.ImageTransparentColor = Color.Magenta
        ToolStripButton1.Name = "ToolStripButton1"
        ToolStripButton1.Size = New Size(150, 59)
        ToolStripButton1.Text = "Export Balances"
        ToolStripButton1.TextImageRelation = TextImageRelation.ImageBeforeText
        ' 
        ' closebutton
        ' 
        closebutton.Alignment = ToolStripItemAlignment.Right
        closebutton.BackColor = Color.Transparent
        closebutton.Font = New Font("Tahoma", 9F)
        closebutton.ForeColor = Color.Black
        closebutton.Image = My.Resources.Resources.Closeing
        closebutton.ImageAlign = ContentAlignment.MiddleLeft
        closebutton.ImageScaling = ToolStripItemImageScaling.None
        closebutton.ImageTransparentColor = Color.Magenta
        closebutton.Name = "closebutton"
        closebutton.Size = New Size(80, 59)
        closebutton.Text = "Close"
        closebutton.TextImageRelation = TextImageRelation.ImageBeforeText
        ' 
        ' RetailToolStripMenuItem
        ' 
        RetailToolStripMenuItem.Name = "RetailToolStripMenuItem"
        RetailToolStripMenuItem.Size = New Size(200, 26)
        RetailToolStripMenuItem.Text = "Retail"
        ' 
        ' SubscriptionDataToolStripMenuItem
        ' 
        SubscriptionDataToolStripMenuItem.Name = "SubscriptionDataToolStripMenuItem"
        SubscriptionDataToolStripMenuItem.Size = New Size(200, 26)
        SubscriptionDataToolStripMenuItem.Text = "Subscription Data"
        ' 
        ' btnimportcustomeraddress
        ' 
        btnimportcustomeraddress.Name = "btnimportcustomeraddress"
        btnimportcustomeraddress.Size = New Size(200, 26)
        btnimportcustomeraddress.Text = "Customer Address"
        ' 
        ' TabControl1
        ' 
        TabControl1.Controls.Add(TabPage1)
        TabControl1.Controls.Add(TabPage2)
        TabControl1.Dock = DockStyle.Fill
        TabControl1.Location = New Point(0, 62)
        TabControl1.Name = "TabControl1"
        TabControl1.Padding = New Point(8, 4)
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New Size(1184, 658)
        TabControl1.TabIndex = 1
        ' 
        ' TabPage1
        ' 
        TabPage1.Controls.Add(GroupBox1)
        TabPage1.Controls.Add(GroupBox2)
        TabPage1.AutoScroll = True
        TabPage1.Location = New Point(4, 27)
        TabPage1.Name = "TabPage1"
        TabPage1.Padding = New Padding(8)
        TabPage1.Size = New Size(1176, 627)
        TabPage1.TabIndex = 0
        TabPage1.Text = "General Information"
        TabPage1.UseVisualStyleBackColor = True
        ' 
        ' TabPage2
        ' 
        TabPage2.Controls.Add(Label1)
        TabPage2.Controls.Add(dt_date_of_birth)
        TabPage2.Controls.Add(Label20)
        TabPage2.Controls.Add(cmb_gender)
        TabPage2.Controls.Add(Label21)
        TabPage2.Controls.Add(txt_weight)
        TabPage2.Controls.Add(Label24)
        TabPage2.Controls.Add(txt_body_length)
        TabPage2.Controls.Add(Label22)
        TabPage2.Controls.Add(cmb_physical_activity)
        TabPage2.Controls.Add(Label23)
        TabPage2.Controls.Add(txt_chronic_dis)
        TabPage2.Controls.Add(gp_sub_tab)
        TabPage2.AutoScroll = True
        TabPage2.Location = New Point(4, 27)
        TabPage2.Name = "TabPage2"
        TabPage2.Padding = New Padding(8)
        TabPage2.Size = New Size(1176, 627)
        TabPage2.TabIndex = 1
        TabPage2.Text = "Subscription Information"
        TabPage2.UseVisualStyleBackColor = True
        ' 
        ' GroupBox1
        ' 
        GroupBox1.BackColor = Color.White
        GroupBox1.Dock = DockStyle.Fill
        GroupBox1.Font = New Font("Tahoma", 9F)
        GroupBox1.Location = New Point(8, 8)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Padding = New Padding(8)
        GroupBox1.Size = New Size(1160, 479)
        GroupBox1.TabIndex = 0
        GroupBox1.Text = "Customer Details"
        ' 
        ' GroupBox1.BodyPanel
        ' 
        GroupBox1.BodyPanel.Controls.Add(lbl_cust_id)
        GroupBox1.BodyPanel.Controls.Add(txt_code)
        GroupBox1.BodyPanel.Controls.Add(Button6)
        GroupBox1.BodyPanel.Controls.Add(lblPartyType)
        GroupBox1.BodyPanel.Controls.Add(cmbPartyType)
        GroupBox1.BodyPanel.Controls.Add(Label2)
        GroupBox1.BodyPanel.Controls.Add(txt_name)
        GroupBox1.BodyPanel.Controls.Add(Label5)
        GroupBox1.BodyPanel.Controls.Add(txt_mobile1)
        GroupBox1.BodyPanel.Controls.Add(Label35)
        GroupBox1.BodyPanel.Controls.Add(txt_mobile2)
        GroupBox1.BodyPanel.Controls.Add(lbl_cust_id2)
        GroupBox1.BodyPanel.Controls.Add(txtCrno)
        GroupBox1.BodyPanel.Controls.Add(Label18)
        GroupBox1.BodyPanel.Controls.Add(txtVatRef)
        GroupBox1.BodyPanel.Controls.Add(lblCrHint)
        GroupBox1.BodyPanel.Controls.Add(lblVatHint)
        GroupBox1.BodyPanel.Controls.Add(gp_main_address)
        GroupBox1.BodyPanel.Controls.Add(Label7)
        GroupBox1.BodyPanel.Controls.Add(txt_email)
        GroupBox1.BodyPanel.Controls.Add(Label15)
        GroupBox1.BodyPanel.Controls.Add(cmb_loyalty)
        GroupBox1.BodyPanel.Controls.Add(Label19)
        GroupBox1.BodyPanel.Controls.Add(cmb_group)
        GroupBox1.BodyPanel.Controls.Add(btn_add_group)
        GroupBox1.BodyPanel.Controls.Add(Label16)
        GroupBox1.BodyPanel.Controls.Add(txt_points)
        GroupBox1.BodyPanel.Controls.Add(Label4)
        GroupBox1.BodyPanel.Controls.Add(txt_phone1)
        GroupBox1.BodyPanel.Controls.Add(Label36)
        GroupBox1.BodyPanel.Controls.Add(txt_phone2)
        GroupBox1.BodyPanel.Controls.Add(Label3)
        GroupBox1.BodyPanel.Controls.Add(txt_contact)
        GroupBox1.BodyPanel.Controls.Add(Label10)
        GroupBox1.BodyPanel.Controls.Add(txt_desgnation)
        GroupBox1.BodyPanel.Controls.Add(Label31)
        GroupBox1.BodyPanel.Controls.Add(txt_pobox)
        GroupBox1.BodyPanel.Controls.Add(Label6)
        GroupBox1.BodyPanel.Controls.Add(txt_fax)
        GroupBox1.BodyPanel.Controls.Add(Label9)
        GroupBox1.BodyPanel.Controls.Add(txt_remark)
        GroupBox1.BodyPanel.Controls.Add(Label12)
        GroupBox1.BodyPanel.Controls.Add(ComboBox1)
        GroupBox1.BodyPanel.Controls.Add(Label13)
        GroupBox1.BodyPanel.Controls.Add(GroupBox3)
        GroupBox1.BodyPanel.BackColor = Color.White
        ' 
        ' GroupBox2
        ' 
        GroupBox2.BackColor = Color.White
        GroupBox2.Dock = DockStyle.Bottom
        GroupBox2.Font = New Font("Tahoma", 9F)
        GroupBox2.Location = New Point(8, 487)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Padding = New Padding(8)
        GroupBox2.Size = New Size(1160, 132)
        GroupBox2.TabIndex = 1
        GroupBox2.Text = "Payment Information"
        ' 
        ' GroupBox2.BodyPanel
        ' 
        GroupBox2.BodyPanel.Controls.Add(Label14)
        GroupBox2.BodyPanel.Controls.Add(cmb_currency)
        GroupBox2.BodyPanel.Controls.Add(Label17)
        GroupBox2.BodyPanel.Controls.Add(cmb_price_list)
        GroupBox2.BodyPanel.Controls.Add(Label38)
        GroupBox2.BodyPanel.Controls.Add(txt_credit_limit)
        GroupBox2.BodyPanel.Controls.Add(Label11)
        GroupBox2.BodyPanel.Controls.Add(cmb_payertms)
        GroupBox2.BodyPanel.Controls.Add(lbl_account)
        GroupBox2.BodyPanel.Controls.Add(txt_acc_name)
        GroupBox2.BodyPanel.Controls.Add(btn_account)
        GroupBox2.BodyPanel.Controls.Add(chk_limit)
        GroupBox2.BodyPanel.Controls.Add(txt_acc_ref)
        GroupBox2.BodyPanel.BackColor = Color.White
        ' 
        ' lbl_cust_id
        ' 
        lbl_cust_id.AutoSize = True
        lbl_cust_id.Location = New Point(3, 7)
        lbl_cust_id.Name = "lbl_cust_id"
        lbl_cust_id.Size = New Size(81, 16)
        lbl_cust_id.TabIndex = 0
        lbl_cust_id.Text = "Customer ID"
        ' 
        ' txt_code
        ' 
        txt_code.Location = New Point(98, 4)
        txt_code.Name = "txt_code"
        txt_code.Size = New Size(250, 22)
        txt_code.TabIndex = 1
        ' 
        ' Button6
        ' 
        Button6.Location = New Point(352, 2)
        Button6.Name = "Button6"
        Button6.Size = New Size(110, 26)
        Button6.TabIndex = 2
        Button6.Text = "Read ID Card"
        Button6.UseVisualStyleBackColor = True
        ' 
        ' lblPartyType
        ' 
        lblPartyType.AutoSize = True
        lblPartyType.Location = New Point(470, 7)
        lblPartyType.Name = "lblPartyType"
        lblPartyType.Size = New Size(74, 16)
        lblPartyType.TabIndex = 3
        lblPartyType.Text = "Party Type"
        ' 
        ' cmbPartyType
        ' 
        cmbPartyType.DropDownStyle = ComboBoxStyle.DropDownList
        cmbPartyType.FormattingEnabled = True
        cmbPartyType.Location = New Point(565, 4)
        cmbPartyType.Name = "cmbPartyType"
        cmbPartyType.Size = New Size(175, 24)
        cmbPartyType.TabIndex = 4
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(3, 37)
        Label2.Name = "Label2"
        Label2.Size = New Size(95, 16)
        Label2.TabIndex = 5
        Label2.Text = "Customer Name"
        ' 
        ' txt_name
        ' 
        txt_name.Location = New Point(98, 34)
        txt_name.Name = "txt_name"
        txt_name.Size = New Size(642, 22)
        txt_name.TabIndex = 6
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Location = New Point(3, 67)
        Label5.Name = "Label5"
        Label5.Size = New Size(46, 16)
        Label5.TabIndex = 7
        Label5.Text = "Mobile"
        ' 
        ' txt_mobile1
        ' 
        txt_mobile1.Location = New Point(98, 64)
        txt_mobile1.Name = "txt_mobile1"
        txt_mobile1.Size = New Size(364, 22)
        txt_mobile1.TabIndex = 8
        ' 
        ' Label35
        ' 
        Label35.AutoSize = True
        Label35.Location = New Point(470, 67)
        Label35.Name = "Label35"
        Label35.Size = New Size(60, 16)
        Label35.TabIndex = 9
        Label35.Text = "Mobile 2"
        ' 
        ' txt_mobile2
        ' 
        txt_mobile2.Location = New Point(565, 64)
        txt_mobile2.Name = "txt_mobile2"
        txt_mobile2.Size = New Size(175, 22)
        txt_mobile2.TabIndex = 10
        ' 
        ' lbl_cust_id2
        ' 
        lbl_cust_id2.AutoSize = True
        lbl_cust_id2.Location = New Point(3, 97)
        lbl_cust_id2.Name = "lbl_cust_id2"
        lbl_cust_id2.Size = New Size(46, 16)
        lbl_cust_id2.TabIndex = 11
        lbl_cust_id2.Text = "CR No."
        ' 
        ' txtCrno
        ' 
        txtCrno.Location = New Point(98, 94)
        txtCrno.Name = "txtCrno"
        txtCrno.Size = New Size(364, 22)
        txtCrno.TabIndex = 12
        ' 
        ' Label18
        ' 
        Label18.AutoSize = True
        Label18.Location = New Point(470, 97)
        Label18.Name = "Label18"
        Label18.Size = New Size(53, 16)
        Label18.TabIndex = 13
        Label18.Text = "VAT No."
        ' 
        ' txtVatRef
        ' 
        txtVatRef.Location = New Point(565, 94)
        txtVatRef.Name = "txtVatRef"
        txtVatRef.Size = New Size(175, 22)
        txtVatRef.TabIndex = 14
        ' 
        ' lblCrHint
        ' 
        lblCrHint.AutoSize = True
        lblCrHint.ForeColor = Color.DimGray
        lblCrHint.Location = New Point(98, 120)
        lblCrHint.Name = "lblCrHint"
        lblCrHint.Size = New Size(8, 16)
        lblCrHint.TabIndex = 15
        lblCrHint.Text = ""
        lblCrHint.Visible = False
        ' 
        ' lblVatHint
        ' 
        lblVatHint.AutoSize = True
        lblVatHint.ForeColor = Color.DimGray
        lblVatHint.Location = New Point(565, 120)
        lblVatHint.Name = "lblVatHint"
        lblVatHint.Size = New Size(8, 16)
        lblVatHint.TabIndex = 16
        lblVatHint.Text = ""
        lblVatHint.Visible = False
        ' 
        ' gp_main_address
        ' 
        gp_main_address.BackColor = Color.White
        gp_main_address.Font = New Font("Tahoma", 9F)
        gp_main_address.Location = New Point(0, 146)
        gp_main_address.Name = "gp_main_address"
        gp_main_address.Padding = New Padding(8)
        gp_main_address.Size = New Size(740, 285)
        gp_main_address.TabIndex = 17
        gp_main_address.Text = "Address Details"
        ' 
        ' gp_main_address.BodyPanel
        ' 
        gp_main_address.BodyPanel.Controls.Add(lblAddress)
        gp_main_address.BodyPanel.Controls.Add(cmbAddress)
        gp_main_address.BodyPanel.Controls.Add(btnDeleteAddress)
        gp_main_address.BodyPanel.Controls.Add(Label30)
        gp_main_address.BodyPanel.Controls.Add(txtAddressName)
        gp_main_address.BodyPanel.Controls.Add(Label28)
        gp_main_address.BodyPanel.Controls.Add(txtFlat)
        gp_main_address.BodyPanel.Controls.Add(Label25)
        gp_main_address.BodyPanel.Controls.Add(cmbCountry)
        gp_main_address.BodyPanel.Controls.Add(cmbCity)
        gp_main_address.BodyPanel.Controls.Add(btnCityMaster)
        gp_main_address.BodyPanel.Controls.Add(Label26)
        gp_main_address.BodyPanel.Controls.Add(txtBlock)
        gp_main_address.BodyPanel.Controls.Add(Label27)
        gp_main_address.BodyPanel.Controls.Add(txtBuilding)
        gp_main_address.BodyPanel.Controls.Add(Road)
        gp_main_address.BodyPanel.Controls.Add(txtRoad)
        gp_main_address.BodyPanel.Controls.Add(lblAddressPostalCode)
        gp_main_address.BodyPanel.Controls.Add(txtAddressPostalCode)
        gp_main_address.BodyPanel.Controls.Add(lblGoogle)
        gp_main_address.BodyPanel.Controls.Add(txtGoogle)
        gp_main_address.BodyPanel.Controls.Add(Label29)
        gp_main_address.BodyPanel.Controls.Add(txtaddressNote)
        gp_main_address.BodyPanel.Controls.Add(PictureBox1)
        gp_main_address.BodyPanel.BackColor = Color.White
        ' 
        ' lblAddress
        ' 
        lblAddress.AutoSize = True
        lblAddress.Location = New Point(3, 7)
        lblAddress.Name = "lblAddress"
        lblAddress.Size = New Size(53, 16)
        lblAddress.TabIndex = 0
        lblAddress.Text = "Address"
        ' 
        ' cmbAddress
        ' 
        cmbAddress.DropDownStyle = ComboBoxStyle.DropDownList
        cmbAddress.FormattingEnabled = True
        cmbAddress.Location = New Point(116, 4)
        cmbAddress.Name = "cmbAddress"
        cmbAddress.Size = New Size(540, 24)
        cmbAddress.TabIndex = 1
        ' 
        ' btnDeleteAddress
        ' 
        ToolTip1.SetToolTip(btnDeleteAddress, "Delete selected address")
        btnDeleteAddress.Image = My.Resources.Resources.Delete
        btnDeleteAddress.Location = New Point(660, 3)
        btnDeleteAddress.Name = "btnDeleteAddress"
        btnDeleteAddress.Size = New Size(38, 26)
        btnDeleteAddress.TabIndex = 2
        btnDeleteAddress.UseVisualStyleBackColor = True
        ' 
        ' Label30
        ' 
        Label30.AutoSize = True
        Label30.Location = New Point(3, 37)
        Label30.Name = "Label30"
        Label30.Size = New Size(32, 16)
        Label30.TabIndex = 3
        Label30.Text = "Name"
        ' 
        ' txtAddressName
        ' 
        txtAddressName.Location = New Point(116, 34)
        txtAddressName.Name = "txtAddressName"
        txtAddressName.Size = New Size(230, 22)
        txtAddressName.TabIndex = 4
        ' 
        ' Label28
        ' 
        Label28.AutoSize = True
        Label28.Location = New Point(354, 37)
        Label28.Name = "Label28"
        Label28.Size = New Size(32, 16)
        Label28.TabIndex = 5
        Label28.Text = "Flat"
        ' 
        ' txtFlat
        ' 
        txtFlat.Location = New Point(468, 34)
        txtFlat.Name = "txtFlat"
        txtFlat.Size = New Size(230, 22)
        txtFlat.TabIndex = 6
        ' 
        ' Label25
        ' 
        Label25.AutoSize = True
        Label25.Location = New Point(3, 67)
        Label25.Name = "Label25"
        Label25.Size = New Size(102, 16)
        Label25.TabIndex = 7
        Label25.Text = "Country / City"
        ' 
        ' cmbCountry
        ' 
        cmbCountry.FormattingEnabled = True
        cmbCountry.Location = New Point(116, 64)
        cmbCountry.Name = "cmbCountry"
        cmbCountry.Size = New Size(230, 24)
        cmbCountry.TabIndex = 8
        ' 
        ' cmbCity
        ' 
        cmbCity.FormattingEnabled = True
        cmbCity.Location = New Point(354, 64)
        cmbCity.Name = "cmbCity"
        cmbCity.Size = New Size(302, 24)
        cmbCity.TabIndex = 9
        ' 
        ' btnCityMaster
        ' 
        btnCityMaster.Location = New Point(660, 63)
        btnCityMaster.Name = "btnCityMaster"
        btnCityMaster.Size = New Size(38, 26)
        btnCityMaster.TabIndex = 10
        btnCityMaster.Text = "..."
        btnCityMaster.UseVisualStyleBackColor = True
        ' 
        ' Label26
        ' 
        Label26.AutoSize = True
        Label26.Location = New Point(3, 97)
        Label26.Name = "Label26"
        Label26.Size = New Size(39, 16)
        Label26.TabIndex = 11
        Label26.Text = "Block"
        ' 
        ' txtBlock
        ' 
        txtBlock.Location = New Point(116, 94)
        txtBlock.Name = "txtBlock"
        txtBlock.Size = New Size(230, 22)
        txtBlock.TabIndex = 12
        ' 
        ' Label27
        ' 
        Label27.AutoSize = True
        Label27.Location = New Point(354, 97)
        Label27.Name = "Label27"
        Label27.Size = New Size(60, 16)
        Label27.TabIndex = 13
        Label27.Text = "Building"
        ' 
        ' txtBuilding
        ' 
        txtBuilding.Location = New Point(468, 94)
        txtBuilding.Name = "txtBuilding"
        txtBuilding.Size = New Size(230, 22)
        txtBuilding.TabIndex = 14
        ' 
        ' Road
        ' 
        Road.AutoSize = True
        Road.Location = New Point(3, 127)
        Road.Name = "Road"
        Road.Size = New Size(32, 16)
        Road.TabIndex = 15
        Road.Text = "Road"
        ' 
        ' txtRoad
        ' 
        txtRoad.Location = New Point(116, 124)
        txtRoad.Name = "txtRoad"
        txtRoad.Size = New Size(582, 22)
        txtRoad.TabIndex = 16
        ' 
        ' lblAddressPostalCode
        ' 
        lblAddressPostalCode.AutoSize = True
        lblAddressPostalCode.Location = New Point(3, 157)
        lblAddressPostalCode.Name = "lblAddressPostalCode"
        lblAddressPostalCode.Size = New Size(81, 16)
        lblAddressPostalCode.TabIndex = 17
        lblAddressPostalCode.Text = "Postal Code"
        ' 
        ' txtAddressPostalCode
        ' 
        txtAddressPostalCode.Location = New Point(116, 154)
        txtAddressPostalCode.MaxLength = 5
        txtAddressPostalCode.Name = "txtAddressPostalCode"
        txtAddressPostalCode.Size = New Size(230, 22)
        txtAddressPostalCode.TabIndex = 18
        ' 
        ' lblGoogle
        ' 
        lblGoogle.AutoSize = True
        lblGoogle.Location = New Point(354, 157)
        lblGoogle.Name = "lblGoogle"
        lblGoogle.Size = New Size(46, 16)
        lblGoogle.TabIndex = 19
        lblGoogle.Text = "Google"
        ' 
        ' txtGoogle
        ' 
        txtGoogle.Location = New Point(468, 154)
        txtGoogle.Name = "txtGoogle"
        txtGoogle.Size = New Size(230, 22)
        txtGoogle.TabIndex = 20
        ' 
        ' Label29
        ' 
        Label29.AutoSize = True
        Label29.Location = New Point(3, 187)
        Label29.Name = "Label29"
        Label29.Size = New Size(32, 16)
        Label29.TabIndex = 21
        Label29.Text = "Note"
        ' 
        ' txtaddressNote
        ' 
        txtaddressNote.Location = New Point(116, 184)
        txtaddressNote.Multiline = True
        txtaddressNote.Name = "txtaddressNote"
        txtaddressNote.ScrollBars = ScrollBars.Vertical
        txtaddressNote.Size = New Size(582, 44)
        txtaddressNote.TabIndex = 22
        ' 
        ' PictureBox1
        ' 
        PictureBox1.Location = New Point(3, 208)
        PictureBox1.Name = "PictureBox1"
        PictureBox1.Size = New Size(24, 24)
        PictureBox1.TabIndex = 23
        PictureBox1.TabStop = False
        PictureBox1.Visible = False
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Location = New Point(750, 7)
        Label7.Name = "Label7"
        Label7.Size = New Size(46, 16)
        Label7.TabIndex = 18
        Label7.Text = "E-Mail"
        ' 
        ' txt_email
        ' 
        txt_email.Location = New Point(834, 4)
        txt_email.Name = "txt_email"
        txt_email.Size = New Size(306, 22)
        txt_email.TabIndex = 19
        ' 
        ' Label15
        ' 
        Label15.AutoSize = True
        Label15.Location = New Point(750, 37)
        Label15.Name = "Label15"
        Label15.Size = New Size(53, 16)
        Label15.TabIndex = 20
        Label15.Text = "Loyalty"
        ' 
        ' cmb_loyalty
        ' 
        cmb_loyalty.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_loyalty.FormattingEnabled = True
        cmb_loyalty.Location = New Point(834, 34)
        cmb_loyalty.Name = "cmb_loyalty"
        cmb_loyalty.Size = New Size(108, 24)
        cmb_loyalty.TabIndex = 21
        ' 
        ' Label19
        ' 
        Label19.AutoSize = True
        Label19.Location = New Point(948, 37)
        Label19.Name = "Label19"
        Label19.Size = New Size(39, 16)
        Label19.TabIndex = 22
        Label19.Text = "Group"
        ' 
        ' cmb_group
        ' 
        cmb_group.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_group.FormattingEnabled = True
        cmb_group.Location = New Point(1032, 34)
        cmb_group.Name = "cmb_group"
        cmb_group.Size = New Size(72, 24)
        cmb_group.TabIndex = 23
        ' 
        ' btn_add_group
        ' 
        btn_add_group.Location = New Point(1106, 33)
        btn_add_group.Name = "btn_add_group"
        btn_add_group.Size = New Size(34, 26)
        btn_add_group.TabIndex = 24
        btn_add_group.Text = "+"
        btn_add_group.UseVisualStyleBackColor = True
        ' 
        ' Label16
        ' 
        Label16.AutoSize = True
        Label16.Location = New Point(750, 67)
        Label16.Name = "Label16"
        Label16.Size = New Size(46, 16)
        Label16.TabIndex = 25
        Label16.Text = "Points"
        ' 
        ' txt_points
        ' 
        txt_points.Location = New Point(834, 64)
        txt_points.Name = "txt_points"
        txt_points.Size = New Size(108, 22)
        txt_points.TabIndex = 26
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New Point(948, 67)
        Label4.Name = "Label4"
        Label4.Size = New Size(39, 16)
        Label4.TabIndex = 27
        Label4.Text = "Phone"
        ' 
        ' txt_phone1
        ' 
        txt_phone1.Location = New Point(1032, 64)
        txt_phone1.Name = "txt_phone1"
        txt_phone1.Size = New Size(108, 22)
        txt_phone1.TabIndex = 28
        ' 
        ' Label36
        ' 
        Label36.AutoSize = True
        Label36.Location = New Point(750, 97)
        Label36.Name = "Label36"
        Label36.Size = New Size(53, 16)
        Label36.TabIndex = 29
        Label36.Text = "Phone 2"
        ' 
        ' txt_phone2
        ' 
        txt_phone2.Location = New Point(834, 94)
        txt_phone2.Name = "txt_phone2"
        txt_phone2.Size = New Size(108, 22)
        txt_phone2.TabIndex = 30
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(948, 97)
        Label3.Name = "Label3"
        Label3.Size = New Size(53, 16)
        Label3.TabIndex = 31
        Label3.Text = "Contact"
        ' 
        ' txt_contact
        ' 
        txt_contact.Location = New Point(1032, 94)
        txt_contact.Name = "txt_contact"
        txt_contact.Size = New Size(108, 22)
        txt_contact.TabIndex = 32
        ' 
        ' Label10
        ' 
        Label10.AutoSize = True
        Label10.Location = New Point(750, 127)
        Label10.Name = "Label10"
        Label10.Size = New Size(67, 16)
        Label10.TabIndex = 33
        Label10.Text = "Job Title"
        ' 
        ' txt_desgnation
        ' 
        txt_desgnation.Location = New Point(834, 124)
        txt_desgnation.Name = "txt_desgnation"
        txt_desgnation.Size = New Size(108, 22)
        txt_desgnation.TabIndex = 34
        ' 
        ' Label31
        ' 
        Label31.AutoSize = True
        Label31.Location = New Point(948, 127)
        Label31.Name = "Label31"
        Label31.Size = New Size(60, 16)
        Label31.TabIndex = 35
        Label31.Text = "P.O. Box"
        ' 
        ' txt_pobox
        ' 
        txt_pobox.Location = New Point(1032, 124)
        txt_pobox.Name = "txt_pobox"
        txt_pobox.Size = New Size(108, 22)
        txt_pobox.TabIndex = 36
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Location = New Point(750, 157)
        Label6.Name = "Label6"
        Label6.Size = New Size(25, 16)
        Label6.TabIndex = 37
        Label6.Text = "Fax"
        ' 
        ' txt_fax
        ' 
        txt_fax.Location = New Point(834, 154)
        txt_fax.Name = "txt_fax"
        txt_fax.Size = New Size(306, 22)
        txt_fax.TabIndex = 38
        ' 
        ' Label9
        ' 
        Label9.AutoSize = True
        Label9.Location = New Point(750, 187)
        Label9.Name = "Label9"
        Label9.Size = New Size(46, 16)
        Label9.TabIndex = 39
        Label9.Text = "Remark"
        ' 
        ' txt_remark
        ' 
        txt_remark.Location = New Point(834, 184)
        txt_remark.Multiline = True
        txt_remark.Name = "txt_remark"
        txt_remark.ScrollBars = ScrollBars.Vertical
        txt_remark.Size = New Size(306, 52)
        txt_remark.TabIndex = 40
        ' 
        ' Label12
        ' 
        Label12.AutoSize = True
        Label12.Location = New Point(750, 242)
        Label12.Name = "Label12"
        Label12.Size = New Size(8, 16)
        Label12.TabIndex = 41
        Label12.Text = ""
        Label12.Visible = False
        ' 
        ' ComboBox1
        ' 
        ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox1.FormattingEnabled = True
        ComboBox1.Location = New Point(834, 240)
        ComboBox1.Name = "ComboBox1"
        ComboBox1.Size = New Size(108, 24)
        ComboBox1.TabIndex = 42
        ComboBox1.Visible = False
        ' 
        ' Label13
        ' 
        Label13.AutoSize = True
        Label13.Location = New Point(948, 242)
        Label13.Name = "Label13"
        Label13.Size = New Size(8, 16)
        Label13.TabIndex = 43
        Label13.Text = ""
        Label13.Visible = False
        ' 
        ' GroupBox3
        ' 
        GroupBox3.BackColor = Color.White
        GroupBox3.Font = New Font("Tahoma", 9F)
        GroupBox3.Location = New Point(750, 246)
        GroupBox3.Name = "GroupBox3"
        GroupBox3.Padding = New Padding(8)
        GroupBox3.Size = New Size(390, 185)
        GroupBox3.TabIndex = 44
        GroupBox3.Text = "Customer Image"
        ' 
        ' GroupBox3.BodyPanel
        ' 
        GroupBox3.BodyPanel.Controls.Add(PictureBox3)
        GroupBox3.BodyPanel.Controls.Add(Button2)
        GroupBox3.BodyPanel.Controls.Add(Button3)
        GroupBox3.BodyPanel.BackColor = Color.White
        ' 
        ' PictureBox3
        ' 
        PictureBox3.BorderStyle = BorderStyle.FixedSingle
        PictureBox3.Location = New Point(0, 0)
        PictureBox3.Name = "PictureBox3"
        PictureBox3.Size = New Size(374, 99)
        PictureBox3.SizeMode = PictureBoxSizeMode.Zoom
        PictureBox3.TabIndex = 0
        PictureBox3.TabStop = False
        ' 
        ' Button2
        ' 
        Button2.Location = New Point(0, 104)
        Button2.Name = "Button2"
        Button2.Size = New Size(184, 28)
        Button2.TabIndex = 1
        Button2.Text = "Browse..."
        Button2.UseVisualStyleBackColor = True
        ' 
        ' Button3
        ' 
        Button3.Location = New Point(190, 104)
        Button3.Name = "Button3"
        Button3.Size = New Size(184, 28)
        Button3.TabIndex = 2
        Button3.Text = "Clear"
        Button3.UseVisualStyleBackColor = True
        ' 
        ' Label14
        ' 
        Label14.AutoSize = True
        Label14.Location = New Point(3, 7)
        Label14.Name = "Label14"
        Label14.Size = New Size(60, 16)
        Label14.TabIndex = 0
        Label14.Text = "Currency"
        ' 
        ' cmb_currency
        ' 
        cmb_currency.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_currency.FormattingEnabled = True
        cmb_currency.Location = New Point(100, 4)
        cmb_currency.Name = "cmb_currency"
        cmb_currency.Size = New Size(260, 24)
        cmb_currency.TabIndex = 1
        ' 
        ' Label17
        ' 
        Label17.AutoSize = True
        Label17.Location = New Point(370, 7)
        Label17.Name = "Label17"
        Label17.Size = New Size(74, 16)
        Label17.TabIndex = 2
        Label17.Text = "Price List"
        ' 
        ' cmb_price_list
        ' 
        cmb_price_list.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_price_list.FormattingEnabled = True
        cmb_price_list.Location = New Point(470, 4)
        cmb_price_list.Name = "cmb_price_list"
        cmb_price_list.Size = New Size(300, 24)
        cmb_price_list.TabIndex = 3
        ' 
        ' Label38
        ' 
        Label38.AutoSize = True
        Label38.Location = New Point(780, 7)
        Label38.Name = "Label38"
        Label38.Size = New Size(88, 16)
        Label38.TabIndex = 4
        Label38.Text = "Credit Limit"
        ' 
        ' txt_credit_limit
        ' 
        txt_credit_limit.Location = New Point(890, 4)
        txt_credit_limit.Name = "txt_credit_limit"
        txt_credit_limit.Size = New Size(250, 22)
        txt_credit_limit.TabIndex = 5
        txt_credit_limit.TextAlign = HorizontalAlignment.Right
        ' 
        ' Label11
        ' 
        Label11.AutoSize = True
        Label11.Location = New Point(3, 37)
        Label11.Name = "Label11"
        Label11.Size = New Size(67, 16)
        Label11.TabIndex = 6
        Label11.Text = "Pay Terms"
        ' 
        ' cmb_payertms
        ' 
        cmb_payertms.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_payertms.FormattingEnabled = True
        cmb_payertms.Location = New Point(100, 34)
        cmb_payertms.Name = "cmb_payertms"
        cmb_payertms.Size = New Size(260, 24)
        cmb_payertms.TabIndex = 7
        ' 
        ' lbl_account
        ' 
        lbl_account.AutoSize = True
        lbl_account.Location = New Point(370, 37)
        lbl_account.Name = "lbl_account"
        lbl_account.Size = New Size(53, 16)
        lbl_account.TabIndex = 8
        lbl_account.Text = "Account"
        ' 
        ' txt_acc_name
        ' 
        txt_acc_name.Location = New Point(470, 34)
        txt_acc_name.Name = "txt_acc_name"
        txt_acc_name.Size = New Size(262, 22)
        txt_acc_name.TabIndex = 9
        ' 
        ' btn_account
        ' 
        btn_account.Location = New Point(736, 33)
        btn_account.Name = "btn_account"
        btn_account.Size = New Size(34, 26)
        btn_account.TabIndex = 10
        btn_account.Text = "..."
        btn_account.UseVisualStyleBackColor = True
        ' 
        ' chk_limit
        ' 
        chk_limit.AutoSize = True
        chk_limit.Location = New Point(780, 36)
        chk_limit.Name = "chk_limit"
        chk_limit.Size = New Size(360, 20)
        chk_limit.TabIndex = 11
        chk_limit.Text = "Block Sales When The Credit Limit Is Reached"
        chk_limit.UseVisualStyleBackColor = True
        ' 
        ' txt_acc_ref
        ' 
        txt_acc_ref.Location = New Point(470, 64)
        txt_acc_ref.Name = "txt_acc_ref"
        txt_acc_ref.Size = New Size(670, 22)
        txt_acc_ref.TabIndex = 12
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(11, 15)
        Label1.Name = "Label1"
        Label1.Size = New Size(95, 16)
        Label1.TabIndex = 0
        Label1.Text = "Date of Birth"
        ' 
        ' dt_date_of_birth
        ' 
        dt_date_of_birth.Format = DateTimePickerFormat.Short
        dt_date_of_birth.Location = New Point(146, 11)
        dt_date_of_birth.Name = "dt_date_of_birth"
        dt_date_of_birth.Size = New Size(190, 22)
        dt_date_of_birth.TabIndex = 1
        ' 
        ' Label20
        ' 
        Label20.AutoSize = True
        Label20.Location = New Point(11, 45)
        Label20.Name = "Label20"
        Label20.Size = New Size(46, 16)
        Label20.TabIndex = 2
        Label20.Text = "Gender"
        ' 
        ' cmb_gender
        ' 
        cmb_gender.FormattingEnabled = True
        cmb_gender.Items.AddRange(New Object() {"Male", "Female"})
        cmb_gender.Location = New Point(146, 41)
        cmb_gender.Name = "cmb_gender"
        cmb_gender.Size = New Size(190, 24)
        cmb_gender.TabIndex = 3
        ' 
        ' Label21
        ' 
        Label21.AutoSize = True
        Label21.Location = New Point(11, 75)
        Label21.Name = "Label21"
        Label21.Size = New Size(46, 16)
        Label21.TabIndex = 4
        Label21.Text = "Weight"
        ' 
        ' txt_weight
        ' 
        txt_weight.Location = New Point(146, 71)
        txt_weight.Name = "txt_weight"
        txt_weight.Size = New Size(190, 22)
        txt_weight.TabIndex = 5
        txt_weight.TextAlign = HorizontalAlignment.Right
        ' 
        ' Label24
        ' 
        Label24.AutoSize = True
        Label24.Location = New Point(11, 105)
        Label24.Name = "Label24"
        Label24.Size = New Size(81, 16)
        Label24.TabIndex = 6
        Label24.Text = "Body Length"
        ' 
        ' txt_body_length
        ' 
        txt_body_length.Location = New Point(146, 101)
        txt_body_length.Name = "txt_body_length"
        txt_body_length.Size = New Size(190, 22)
        txt_body_length.TabIndex = 7
        txt_body_length.TextAlign = HorizontalAlignment.Right
        ' 
        ' Label22
        ' 
        Label22.AutoSize = True
        Label22.Location = New Point(11, 135)
        Label22.Name = "Label22"
        Label22.Size = New Size(123, 16)
        Label22.TabIndex = 8
        Label22.Text = "Physical Activity"
        ' 
        ' cmb_physical_activity
        ' 
        cmb_physical_activity.FormattingEnabled = True
        cmb_physical_activity.Location = New Point(146, 131)
        cmb_physical_activity.Name = "cmb_physical_activity"
        cmb_physical_activity.Size = New Size(190, 24)
        cmb_physical_activity.TabIndex = 9
        ' 
        ' Label23
        ' 
        Label23.AutoSize = True
        Label23.Location = New Point(11, 165)
        Label23.Name = "Label23"
        Label23.Size = New Size(116, 16)
        Label23.TabIndex = 10
        Label23.Text = "Chronic Diseases"
        ' 
        ' txt_chronic_dis
        ' 
        txt_chronic_dis.Location = New Point(146, 161)
        txt_chronic_dis.Multiline = True
        txt_chronic_dis.Name = "txt_chronic_dis"
        txt_chronic_dis.ScrollBars = ScrollBars.Vertical
        txt_chronic_dis.Size = New Size(190, 120)
        txt_chronic_dis.TabIndex = 11
        ' 
        ' gp_sub_tab
        ' 
        gp_sub_tab.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        gp_sub_tab.BackColor = Color.White
        gp_sub_tab.Font = New Font("Tahoma", 9F)
        gp_sub_tab.Location = New Point(348, 8)
        gp_sub_tab.Name = "gp_sub_tab"
        gp_sub_tab.Padding = New Padding(8)
        gp_sub_tab.Size = New Size(820, 611)
        gp_sub_tab.TabIndex = 12
        gp_sub_tab.Text = "Saved Addresses"
        ' 
        ' gp_sub_tab.BodyPanel
        ' 
        gp_sub_tab.BodyPanel.Controls.Add(dg_address)
        gp_sub_tab.BodyPanel.BackColor = Color.White
        ' 
        ' dg_address
        ' 
        dg_address.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dg_address.Dock = DockStyle.Fill
        dg_address.Location = New Point(0, 0)
        dg_address.Name = "dg_address"
        dg_address.Size = New Size(804, 563)
        dg_address.TabIndex = 0
        ' 
        ' OpenFileDialog1
        ' 
        OpenFileDialog1.FileName = ""
        ' 
        ' Cust
        ' 
        AutoScaleDimensions = New SizeF(7F, 14F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1184, 720)
        Controls.Add(TabControl1)
        Controls.Add(ToolStrip1)
        Font = New Font("Tahoma", 9F)
        MinimumSize = New Size(1100, 700)
        Name = "Cust"
        Text = "Party Master(Customer / Supplier)"
        gp_sub_tab.BodyPanel.ResumeLayout(False)
        gp_sub_tab.ResumeLayout(False)
        gp_sub_tab.PerformLayout()
        GroupBox3.BodyPanel.ResumeLayout(False)
        GroupBox3.ResumeLayout(False)
        GroupBox3.PerformLayout()
        gp_main_address.BodyPanel.ResumeLayout(False)
        gp_main_address.ResumeLayout(False)
        gp_main_address.PerformLayout()
        GroupBox2.BodyPanel.ResumeLayout(False)
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        GroupBox1.BodyPanel.ResumeLayout(False)
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        TabPage2.ResumeLayout(False)
        TabPage2.PerformLayout()
        TabPage1.ResumeLayout(False)
        TabPage1.PerformLayout()
        TabControl1.ResumeLayout(False)
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        CType(PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(dg_address, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
