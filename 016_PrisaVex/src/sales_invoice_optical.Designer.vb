Partial Class sales_invoice_optical
    Inherits PrisaVex.MyFrmStyle

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.Button9 = New System.Windows.Forms.ToolStripButton()
        Me.gp_customer = New System.Windows.Forms.GroupBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.txt_email = New System.Windows.Forms.TextBox()
        Me.lbl_email = New System.Windows.Forms.Label()
        Me.btn_terms = New System.Windows.Forms.Button()
        Me.lbl_condition = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txt_customer_balance = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btn_add_sales_man = New System.Windows.Forms.Button()
        Me.cmb_users = New System.Windows.Forms.ComboBox()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txt_rmarks = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txt_lpo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbl_currency = New System.Windows.Forms.Label()
        Me.cmb_currency = New System.Windows.Forms.ComboBox()
        Me.txt_rate = New System.Windows.Forms.TextBox()
        Me.txt_doc_date = New PrisaVex.MaskedBoX()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.usr_sales1 = New usr_sales()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btn_send_mail = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.txt_decnt_l = New System.Windows.Forms.TextBox()
        Me.txt_prism_up_l = New System.Windows.Forms.TextBox()
        Me.txt_prism_in_left = New System.Windows.Forms.TextBox()
        Me.txt_decnt_r = New System.Windows.Forms.TextBox()
        Me.txt_prism_up_r = New System.Windows.Forms.TextBox()
        Me.txt_prism_in_r = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txt_job_ref = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.pnl_left = New System.Windows.Forms.Panel()
        Me.left_near_pd = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.left_far_pd = New System.Windows.Forms.TextBox()
        Me.txt_item_left = New System.Windows.Forms.TextBox()
        Me.left_dia = New System.Windows.Forms.TextBox()
        Me.txt_item_l_name = New System.Windows.Forms.TextBox()
        Me.left_add = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.left_axis = New System.Windows.Forms.TextBox()
        Me.left_sphere = New System.Windows.Forms.TextBox()
        Me.left_cyl = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.pnl_right = New System.Windows.Forms.Panel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.right_newr_pd = New System.Windows.Forms.TextBox()
        Me.txt_item_right = New System.Windows.Forms.TextBox()
        Me.txt_item_r_name = New System.Windows.Forms.TextBox()
        Me.right_far_pd = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.right_sphere = New System.Windows.Forms.TextBox()
        Me.right_dia = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.right_cyl = New System.Windows.Forms.TextBox()
        Me.right_add = New System.Windows.Forms.TextBox()
        Me.right_axis = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.pic_other_ref = New System.Windows.Forms.PictureBox()
        Me.txt_other_ref = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_due_date = New PrisaVex.MaskedBoX()
        Me.txt_mobile = New System.Windows.Forms.TextBox()
        Me.lbl_cust_mobile = New System.Windows.Forms.Label()
        Me.lbl_cust_adress = New System.Windows.Forms.Label()
        Me.txt_address = New System.Windows.Forms.TextBox()
        Me.gp_customer.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnl_left.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl_right.SuspendLayout()
        CType(Me.pic_other_ref, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.Transparent
        Me.Button15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button15.ForeColor = System.Drawing.Color.Black
        Me.Button15.Image = My.Resources.Printer
        Me.Button15.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button15.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(60, 50)
        Me.Button15.Text = "Print"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button9
        '
        Me.Button9.AutoSize = False
        Me.Button9.BackColor = System.Drawing.Color.Transparent
        Me.Button9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button9.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button9.ForeColor = System.Drawing.Color.Black
        Me.Button9.Image = My.Resources.filefind
        Me.Button9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(75, 51)
        Me.Button9.Text = "Find"
        Me.Button9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gp_customer
        '
        Me.gp_customer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gp_customer.Controls.Add(Me.LinkLabel1)
        Me.gp_customer.Controls.Add(Me.txt_email)
        Me.gp_customer.Controls.Add(Me.lbl_email)
        Me.gp_customer.Controls.Add(Me.btn_terms)
        Me.gp_customer.Controls.Add(Me.lbl_condition)
        Me.gp_customer.Controls.Add(Me.Button3)
        Me.gp_customer.Controls.Add(Me.lbl_cust_mobile)
        Me.gp_customer.Controls.Add(Me.txt_mobile)
        Me.gp_customer.Controls.Add(Me.lbl_cust_adress)
        Me.gp_customer.Controls.Add(Me.txt_address)
        Me.gp_customer.Controls.Add(Me.txt_customer_balance)
        Me.gp_customer.Controls.Add(Me.Label11)
        Me.gp_customer.Controls.Add(Me.btn_add_sales_man)
        Me.gp_customer.Controls.Add(Me.cmb_users)
        Me.gp_customer.Controls.Add(Me.txt_cust_code)
        Me.gp_customer.Controls.Add(Me.Label8)
        Me.gp_customer.Controls.Add(Me.txt_cust_name)
        Me.gp_customer.Controls.Add(Me.Label30)
        Me.gp_customer.Location = New System.Drawing.Point(485, 14)
        Me.gp_customer.Name = "gp_customer"
        Me.gp_customer.Size = New System.Drawing.Size(510, 190)
        Me.gp_customer.TabIndex = 88
        Me.gp_customer.TabStop = False
        Me.gp_customer.Text = "Customer Details"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(429, 28)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(41, 13)
        Me.LinkLabel1.TabIndex = 122
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "History"
        '
        'txt_email
        '
        Me.txt_email.Location = New System.Drawing.Point(299, 50)
        Me.txt_email.Name = "txt_email"
        Me.txt_email.ReadOnly = True
        Me.txt_email.Size = New System.Drawing.Size(124, 20)
        Me.txt_email.TabIndex = 121
        '
        'lbl_email
        '
        Me.lbl_email.AutoSize = True
        Me.lbl_email.Location = New System.Drawing.Point(241, 54)
        Me.lbl_email.Name = "lbl_email"
        Me.lbl_email.Size = New System.Drawing.Size(33, 13)
        Me.lbl_email.TabIndex = 120
        Me.lbl_email.Text = "EMaill"
        '
        'btn_terms
        '
        Me.btn_terms.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_terms.Location = New System.Drawing.Point(84, 161)
        Me.btn_terms.Name = "btn_terms"
        Me.btn_terms.Size = New System.Drawing.Size(339, 23)
        Me.btn_terms.TabIndex = 118
        Me.btn_terms.Text = "..."
        Me.btn_terms.UseVisualStyleBackColor = True
        '
        'lbl_condition
        '
        Me.lbl_condition.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_condition.AutoSize = True
        Me.lbl_condition.Location = New System.Drawing.Point(16, 166)
        Me.lbl_condition.Name = "lbl_condition"
        Me.lbl_condition.Size = New System.Drawing.Size(69, 13)
        Me.lbl_condition.TabIndex = 117
        Me.lbl_condition.Text = "Terms-Cond."
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(387, 23)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(36, 24)
        Me.Button3.TabIndex = 114
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txt_customer_balance
        '
        Me.txt_customer_balance.Location = New System.Drawing.Point(84, 50)
        Me.txt_customer_balance.Name = "txt_customer_balance"
        Me.txt_customer_balance.ReadOnly = True
        Me.txt_customer_balance.Size = New System.Drawing.Size(114, 20)
        Me.txt_customer_balance.TabIndex = 101
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(16, 54)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(44, 13)
        Me.Label11.TabIndex = 100
        Me.Label11.Text = "Balance"
        '
        'btn_add_sales_man
        '
        Me.btn_add_sales_man.Location = New System.Drawing.Point(377, 123)
        Me.btn_add_sales_man.Name = "btn_add_sales_man"
        Me.btn_add_sales_man.Size = New System.Drawing.Size(46, 23)
        Me.btn_add_sales_man.TabIndex = 93
        Me.btn_add_sales_man.Text = "Add"
        Me.btn_add_sales_man.UseVisualStyleBackColor = True
        Me.btn_add_sales_man.Visible = False
        '
        'cmb_users
        '
        Me.cmb_users.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmb_users.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_users.FormattingEnabled = True
        Me.cmb_users.Location = New System.Drawing.Point(84, 124)
        Me.cmb_users.Name = "cmb_users"
        Me.cmb_users.Size = New System.Drawing.Size(292, 21)
        Me.cmb_users.TabIndex = 92
        Me.cmb_users.Visible = False
        '
        'txt_cust_code
        '
        Me.txt_cust_code.BackColor = System.Drawing.Color.FromArgb(216, 228, 248)
        Me.txt_cust_code.ForeColor = System.Drawing.Color.Black
        Me.txt_cust_code.Location = New System.Drawing.Point(84, 25)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.Size = New System.Drawing.Size(114, 20)
        Me.txt_cust_code.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 29)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 13)
        Me.Label8.TabIndex = 57
        Me.Label8.Text = "Customer"
        '
        'txt_cust_name
        '
        Me.txt_cust_name.Location = New System.Drawing.Point(200, 25)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.Size = New System.Drawing.Size(186, 20)
        Me.txt_cust_name.TabIndex = 82
        Me.txt_cust_name.TabStop = False
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(16, 128)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(55, 13)
        Me.Label30.TabIndex = 67
        Me.Label30.Text = "Sales Man"
        Me.Label30.Visible = False
        '
        'txt_rmarks
        '
        Me.txt_rmarks.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_rmarks.Location = New System.Drawing.Point(81, 150)
        Me.txt_rmarks.Multiline = True
        Me.txt_rmarks.Name = "txt_rmarks"
        Me.txt_rmarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_rmarks.Size = New System.Drawing.Size(385, 32)
        Me.txt_rmarks.TabIndex = 2
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(13, 156)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(43, 13)
        Me.Label24.TabIndex = 59
        Me.Label24.Text = "Remark"
        '
        'Button1
        '
        Me.Button1.AutoSize = False
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Image = My.Resources.Delete
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.Button1.Size = New System.Drawing.Size(70, 51)
        Me.Button1.Text = "Delete"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txt_lpo)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lbl_currency)
        Me.GroupBox1.Controls.Add(Me.pic_other_ref)
        Me.GroupBox1.Controls.Add(Me.cmb_currency)
        Me.GroupBox1.Controls.Add(Me.txt_rate)
        Me.GroupBox1.Controls.Add(Me.txt_due_date)
        Me.GroupBox1.Controls.Add(Me.txt_rmarks)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.txt_doc_date)
        Me.GroupBox1.Controls.Add(Me.txt_other_ref)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt_doc_ref)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 14)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(473, 190)
        Me.GroupBox1.TabIndex = 86
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Document Header"
        '
        'txt_lpo
        '
        Me.txt_lpo.Location = New System.Drawing.Point(81, 47)
        Me.txt_lpo.Name = "txt_lpo"
        Me.txt_lpo.Size = New System.Drawing.Size(114, 20)
        Me.txt_lpo.TabIndex = 100
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 101
        Me.Label4.Text = "LPO Ref."
        '
        'lbl_currency
        '
        Me.lbl_currency.AutoSize = True
        Me.lbl_currency.Location = New System.Drawing.Point(13, 125)
        Me.lbl_currency.Name = "lbl_currency"
        Me.lbl_currency.Size = New System.Drawing.Size(51, 13)
        Me.lbl_currency.TabIndex = 91
        Me.lbl_currency.Text = "Currency"
        '
        'cmb_currency
        '
        Me.cmb_currency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_currency.FormattingEnabled = True
        Me.cmb_currency.Location = New System.Drawing.Point(81, 121)
        Me.cmb_currency.Name = "cmb_currency"
        Me.cmb_currency.Size = New System.Drawing.Size(144, 21)
        Me.cmb_currency.TabIndex = 90
        '
        'txt_rate
        '
        Me.txt_rate.BackColor = System.Drawing.Color.LightGray
        Me.txt_rate.Location = New System.Drawing.Point(231, 121)
        Me.txt_rate.Name = "txt_rate"
        Me.txt_rate.ReadOnly = True
        Me.txt_rate.Size = New System.Drawing.Size(95, 20)
        Me.txt_rate.TabIndex = 89
        Me.txt_rate.TabStop = False
        '
        'txt_doc_date
        '
        Me.txt_doc_date.Location = New System.Drawing.Point(311, 19)
        Me.txt_doc_date.Name = "txt_doc_date"
        Me.txt_doc_date.Size = New System.Drawing.Size(155, 26)
        Me.txt_doc_date.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(236, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Doc Date"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Doc Ref"
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_doc_ref.Location = New System.Drawing.Point(81, 22)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.ReadOnly = True
        Me.txt_doc_ref.Size = New System.Drawing.Size(114, 20)
        Me.txt_doc_ref.TabIndex = 0
        Me.txt_doc_ref.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button10
        '
        Me.Button10.AutoSize = False
        Me.Button10.BackColor = System.Drawing.Color.Transparent
        Me.Button10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button10.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button10.ForeColor = System.Drawing.Color.Black
        Me.Button10.Image = My.Resources.Save
        Me.Button10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(70, 51)
        Me.Button10.Text = "Save"
        Me.Button10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'closebutton
        '
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.BackColor = System.Drawing.Color.Transparent
        Me.closebutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.closebutton.ForeColor = System.Drawing.Color.Black
        Me.closebutton.Image = My.Resources.Closeing
        Me.closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(63, 50)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button16
        '
        Me.Button16.AutoSize = False
        Me.Button16.BackColor = System.Drawing.Color.Transparent
        Me.Button16.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button16.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button16.ForeColor = System.Drawing.Color.Black
        Me.Button16.Image = My.Resources._New
        Me.Button16.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button16.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button16.Name = "Button16"
        Me.Button16.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.Button16.Size = New System.Drawing.Size(75, 51)
        Me.Button16.Text = "New"
        Me.Button16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'usr_sales1
        '
        Me.usr_sales1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.usr_sales1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usr_sales1.Commision_Method = usr_sales.CommisionMethod.Before_Vat
        Me.usr_sales1.Cost_Method = usr_sales.CostMethod.Average_Cost
        Me.usr_sales1.Currency_Format = Nothing
        Me.usr_sales1.Currency_Rate = 1.0R
        Me.usr_sales1.Default_Price_List_code = Nothing
        Me.usr_sales1.Display_Expire_Item_Information = False
        Me.usr_sales1.dst_data = Nothing
        Me.usr_sales1.dst_doc = Nothing
        Me.usr_sales1.FromEstimation = False
        Me.usr_sales1.isLoading = False
        Me.usr_sales1.Location = New System.Drawing.Point(2, 319)
        Me.usr_sales1.Name = "usr_sales1"
        Me.usr_sales1.Size = New System.Drawing.Size(1011, 185)
        Me.usr_sales1.Supp_Cust_Code = Nothing
        Me.usr_sales1.TabIndex = 87
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackgroundImage = My.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.Button10, Me.Button1, Me.Button9, Me.Button15, Me.closebutton, Me.btn_send_mail})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1016, 53)
        Me.ToolStrip1.TabIndex = 85
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btn_send_mail
        '
        Me.btn_send_mail.BackColor = System.Drawing.Color.Transparent
        Me.btn_send_mail.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_send_mail.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_send_mail.ForeColor = System.Drawing.Color.Black
        Me.btn_send_mail.Image = My.Resources.icons8_send_email_24
        Me.btn_send_mail.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_send_mail.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_send_mail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_send_mail.Name = "btn_send_mail"
        Me.btn_send_mail.Size = New System.Drawing.Size(65, 50)
        Me.btn_send_mail.Text = "E-Mail"
        Me.btn_send_mail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(4, 57)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1009, 264)
        Me.TabControl1.TabIndex = 89
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.gp_customer)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1001, 238)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Main"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.AutoScroll = True
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Controls.Add(Me.Panel1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1001, 255)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "job Order"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.txt_decnt_l)
        Me.Panel2.Controls.Add(Me.txt_prism_up_l)
        Me.Panel2.Controls.Add(Me.txt_prism_in_left)
        Me.Panel2.Controls.Add(Me.txt_decnt_r)
        Me.Panel2.Controls.Add(Me.txt_prism_up_r)
        Me.Panel2.Controls.Add(Me.txt_prism_in_r)
        Me.Panel2.Controls.Add(Me.Label22)
        Me.Panel2.Controls.Add(Me.Label21)
        Me.Panel2.Controls.Add(Me.Label19)
        Me.Panel2.Controls.Add(Me.Label23)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 121)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(995, 113)
        Me.Panel2.TabIndex = 16
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(2, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(989, 4)
        Me.PictureBox1.TabIndex = 146
        Me.PictureBox1.TabStop = False
        '
        'txt_decnt_l
        '
        Me.txt_decnt_l.Location = New System.Drawing.Point(202, 83)
        Me.txt_decnt_l.Name = "txt_decnt_l"
        Me.txt_decnt_l.Size = New System.Drawing.Size(45, 20)
        Me.txt_decnt_l.TabIndex = 5
        '
        'txt_prism_up_l
        '
        Me.txt_prism_up_l.Location = New System.Drawing.Point(202, 60)
        Me.txt_prism_up_l.Name = "txt_prism_up_l"
        Me.txt_prism_up_l.Size = New System.Drawing.Size(45, 20)
        Me.txt_prism_up_l.TabIndex = 4
        '
        'txt_prism_in_left
        '
        Me.txt_prism_in_left.Location = New System.Drawing.Point(202, 34)
        Me.txt_prism_in_left.Name = "txt_prism_in_left"
        Me.txt_prism_in_left.Size = New System.Drawing.Size(45, 20)
        Me.txt_prism_in_left.TabIndex = 3
        '
        'txt_decnt_r
        '
        Me.txt_decnt_r.Location = New System.Drawing.Point(116, 83)
        Me.txt_decnt_r.Name = "txt_decnt_r"
        Me.txt_decnt_r.Size = New System.Drawing.Size(45, 20)
        Me.txt_decnt_r.TabIndex = 2
        '
        'txt_prism_up_r
        '
        Me.txt_prism_up_r.Location = New System.Drawing.Point(116, 60)
        Me.txt_prism_up_r.Name = "txt_prism_up_r"
        Me.txt_prism_up_r.Size = New System.Drawing.Size(45, 20)
        Me.txt_prism_up_r.TabIndex = 1
        '
        'txt_prism_in_r
        '
        Me.txt_prism_in_r.Location = New System.Drawing.Point(116, 34)
        Me.txt_prism_in_r.Name = "txt_prism_in_r"
        Me.txt_prism_in_r.Size = New System.Drawing.Size(45, 20)
        Me.txt_prism_in_r.TabIndex = 0
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(23, 87)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(35, 13)
        Me.Label22.TabIndex = 139
        Me.Label22.Text = "Decnt"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(23, 64)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(48, 13)
        Me.Label21.TabIndex = 139
        Me.Label21.Text = "Prism Up"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(218, 7)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(12, 13)
        Me.Label19.TabIndex = 139
        Me.Label19.Text = "L"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(131, 7)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(14, 13)
        Me.Label23.TabIndex = 139
        Me.Label23.Text = "R"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(23, 38)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(45, 13)
        Me.Label20.TabIndex = 139
        Me.Label20.Text = "Prism In"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.txt_job_ref)
        Me.Panel1.Controls.Add(Me.Label25)
        Me.Panel1.Controls.Add(Me.pnl_left)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.pnl_right)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(995, 118)
        Me.Panel1.TabIndex = 15
        '
        'txt_job_ref
        '
        Me.txt_job_ref.Location = New System.Drawing.Point(78, 3)
        Me.txt_job_ref.Name = "txt_job_ref"
        Me.txt_job_ref.ReadOnly = True
        Me.txt_job_ref.Size = New System.Drawing.Size(144, 20)
        Me.txt_job_ref.TabIndex = 149
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(13, 7)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(44, 13)
        Me.Label25.TabIndex = 148
        Me.Label25.Text = "Job Ref"
        '
        'pnl_left
        '
        Me.pnl_left.Controls.Add(Me.left_near_pd)
        Me.pnl_left.Controls.Add(Me.Button4)
        Me.pnl_left.Controls.Add(Me.left_far_pd)
        Me.pnl_left.Controls.Add(Me.txt_item_left)
        Me.pnl_left.Controls.Add(Me.left_dia)
        Me.pnl_left.Controls.Add(Me.txt_item_l_name)
        Me.pnl_left.Controls.Add(Me.left_add)
        Me.pnl_left.Controls.Add(Me.Label15)
        Me.pnl_left.Controls.Add(Me.left_axis)
        Me.pnl_left.Controls.Add(Me.left_sphere)
        Me.pnl_left.Controls.Add(Me.left_cyl)
        Me.pnl_left.Controls.Add(Me.Label5)
        Me.pnl_left.Location = New System.Drawing.Point(6, 73)
        Me.pnl_left.Name = "pnl_left"
        Me.pnl_left.Size = New System.Drawing.Size(965, 32)
        Me.pnl_left.TabIndex = 3
        '
        'left_near_pd
        '
        Me.left_near_pd.Location = New System.Drawing.Point(890, 6)
        Me.left_near_pd.MaxLength = 6
        Me.left_near_pd.Name = "left_near_pd"
        Me.left_near_pd.Size = New System.Drawing.Size(57, 20)
        Me.left_near_pd.TabIndex = 6
        '
        'Button4
        '
        Me.Button4.Image = My.Resources.icons8_search_16
        Me.Button4.Location = New System.Drawing.Point(377, 4)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(36, 24)
        Me.Button4.TabIndex = 8
        Me.Button4.UseVisualStyleBackColor = True
        '
        'left_far_pd
        '
        Me.left_far_pd.Location = New System.Drawing.Point(823, 6)
        Me.left_far_pd.MaxLength = 6
        Me.left_far_pd.Name = "left_far_pd"
        Me.left_far_pd.Size = New System.Drawing.Size(57, 20)
        Me.left_far_pd.TabIndex = 5
        '
        'txt_item_left
        '
        Me.txt_item_left.BackColor = System.Drawing.Color.FromArgb(216, 228, 248)
        Me.txt_item_left.ForeColor = System.Drawing.Color.Black
        Me.txt_item_left.Location = New System.Drawing.Point(102, 6)
        Me.txt_item_left.Name = "txt_item_left"
        Me.txt_item_left.Size = New System.Drawing.Size(114, 20)
        Me.txt_item_left.TabIndex = 7
        '
        'left_dia
        '
        Me.left_dia.Location = New System.Drawing.Point(756, 6)
        Me.left_dia.MaxLength = 6
        Me.left_dia.Name = "left_dia"
        Me.left_dia.Size = New System.Drawing.Size(57, 20)
        Me.left_dia.TabIndex = 4
        '
        'txt_item_l_name
        '
        Me.txt_item_l_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_item_l_name.Location = New System.Drawing.Point(218, 6)
        Me.txt_item_l_name.Name = "txt_item_l_name"
        Me.txt_item_l_name.ReadOnly = True
        Me.txt_item_l_name.Size = New System.Drawing.Size(157, 20)
        Me.txt_item_l_name.TabIndex = 2
        Me.txt_item_l_name.TabStop = False
        '
        'left_add
        '
        Me.left_add.Location = New System.Drawing.Point(689, 6)
        Me.left_add.MaxLength = 6
        Me.left_add.Name = "left_add"
        Me.left_add.Size = New System.Drawing.Size(57, 20)
        Me.left_add.TabIndex = 3
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(7, 10)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(78, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Lens Type Left"
        '
        'left_axis
        '
        Me.left_axis.Location = New System.Drawing.Point(622, 6)
        Me.left_axis.MaxLength = 6
        Me.left_axis.Name = "left_axis"
        Me.left_axis.Size = New System.Drawing.Size(57, 20)
        Me.left_axis.TabIndex = 2
        '
        'left_sphere
        '
        Me.left_sphere.Location = New System.Drawing.Point(488, 6)
        Me.left_sphere.MaxLength = 6
        Me.left_sphere.Name = "left_sphere"
        Me.left_sphere.Size = New System.Drawing.Size(57, 20)
        Me.left_sphere.TabIndex = 0
        '
        'left_cyl
        '
        Me.left_cyl.Location = New System.Drawing.Point(555, 6)
        Me.left_cyl.MaxLength = 6
        Me.left_cyl.Name = "left_cyl"
        Me.left_cyl.Size = New System.Drawing.Size(57, 20)
        Me.left_cyl.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(441, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Left"
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox2.Location = New System.Drawing.Point(3, 26)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(982, 4)
        Me.PictureBox2.TabIndex = 147
        Me.PictureBox2.TabStop = False
        '
        'pnl_right
        '
        Me.pnl_right.Controls.Add(Me.Button2)
        Me.pnl_right.Controls.Add(Me.right_newr_pd)
        Me.pnl_right.Controls.Add(Me.txt_item_right)
        Me.pnl_right.Controls.Add(Me.txt_item_r_name)
        Me.pnl_right.Controls.Add(Me.right_far_pd)
        Me.pnl_right.Controls.Add(Me.Label14)
        Me.pnl_right.Controls.Add(Me.right_sphere)
        Me.pnl_right.Controls.Add(Me.right_dia)
        Me.pnl_right.Controls.Add(Me.Label7)
        Me.pnl_right.Controls.Add(Me.right_cyl)
        Me.pnl_right.Controls.Add(Me.right_add)
        Me.pnl_right.Controls.Add(Me.right_axis)
        Me.pnl_right.Location = New System.Drawing.Point(6, 36)
        Me.pnl_right.Name = "pnl_right"
        Me.pnl_right.Size = New System.Drawing.Size(965, 28)
        Me.pnl_right.TabIndex = 0
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.icons8_search_16
        Me.Button2.Location = New System.Drawing.Point(377, 2)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(36, 24)
        Me.Button2.TabIndex = 1
        Me.Button2.UseVisualStyleBackColor = True
        '
        'right_newr_pd
        '
        Me.right_newr_pd.Location = New System.Drawing.Point(890, 4)
        Me.right_newr_pd.MaxLength = 6
        Me.right_newr_pd.Name = "right_newr_pd"
        Me.right_newr_pd.Size = New System.Drawing.Size(57, 20)
        Me.right_newr_pd.TabIndex = 8
        '
        'txt_item_right
        '
        Me.txt_item_right.BackColor = System.Drawing.Color.FromArgb(216, 228, 248)
        Me.txt_item_right.ForeColor = System.Drawing.Color.Black
        Me.txt_item_right.Location = New System.Drawing.Point(102, 4)
        Me.txt_item_right.Name = "txt_item_right"
        Me.txt_item_right.Size = New System.Drawing.Size(114, 20)
        Me.txt_item_right.TabIndex = 0
        '
        'txt_item_r_name
        '
        Me.txt_item_r_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_item_r_name.Location = New System.Drawing.Point(218, 4)
        Me.txt_item_r_name.Name = "txt_item_r_name"
        Me.txt_item_r_name.ReadOnly = True
        Me.txt_item_r_name.Size = New System.Drawing.Size(157, 20)
        Me.txt_item_r_name.TabIndex = 2
        Me.txt_item_r_name.TabStop = False
        '
        'right_far_pd
        '
        Me.right_far_pd.Location = New System.Drawing.Point(823, 4)
        Me.right_far_pd.MaxLength = 6
        Me.right_far_pd.Name = "right_far_pd"
        Me.right_far_pd.Size = New System.Drawing.Size(57, 20)
        Me.right_far_pd.TabIndex = 7
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(7, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(84, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Lens Type Right"
        '
        'right_sphere
        '
        Me.right_sphere.Location = New System.Drawing.Point(488, 4)
        Me.right_sphere.MaxLength = 6
        Me.right_sphere.Name = "right_sphere"
        Me.right_sphere.Size = New System.Drawing.Size(57, 20)
        Me.right_sphere.TabIndex = 2
        '
        'right_dia
        '
        Me.right_dia.Location = New System.Drawing.Point(756, 4)
        Me.right_dia.MaxLength = 6
        Me.right_dia.Name = "right_dia"
        Me.right_dia.Size = New System.Drawing.Size(57, 20)
        Me.right_dia.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(442, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Right"
        '
        'right_cyl
        '
        Me.right_cyl.Location = New System.Drawing.Point(555, 4)
        Me.right_cyl.MaxLength = 6
        Me.right_cyl.Name = "right_cyl"
        Me.right_cyl.Size = New System.Drawing.Size(57, 20)
        Me.right_cyl.TabIndex = 3
        '
        'right_add
        '
        Me.right_add.Location = New System.Drawing.Point(689, 4)
        Me.right_add.MaxLength = 6
        Me.right_add.Name = "right_add"
        Me.right_add.Size = New System.Drawing.Size(57, 20)
        Me.right_add.TabIndex = 5
        '
        'right_axis
        '
        Me.right_axis.Location = New System.Drawing.Point(622, 4)
        Me.right_axis.MaxLength = 6
        Me.right_axis.Name = "right_axis"
        Me.right_axis.Size = New System.Drawing.Size(57, 20)
        Me.right_axis.TabIndex = 4
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(900, 10)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Near PD"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(837, 10)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(39, 13)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "Far PD"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(779, 10)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(22, 13)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Dia"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(710, 10)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(26, 13)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "Add"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(643, 10)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(27, 13)
        Me.Label16.TabIndex = 18
        Me.Label16.Text = "Axis"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(579, 10)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(22, 13)
        Me.Label17.TabIndex = 17
        Me.Label17.Text = "Cyl"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(502, 10)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(41, 13)
        Me.Label18.TabIndex = 16
        Me.Label18.Text = "Sphere"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 75)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 13)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "Other Ref."
        '
        'pic_other_ref
        '
        Me.pic_other_ref.Image = My.Resources.icons8_faq_32
        Me.pic_other_ref.Location = New System.Drawing.Point(196, 79)
        Me.pic_other_ref.Name = "pic_other_ref"
        Me.pic_other_ref.Size = New System.Drawing.Size(29, 26)
        Me.pic_other_ref.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic_other_ref.TabIndex = 68
        Me.pic_other_ref.TabStop = False
        Me.pic_other_ref.Visible = False
        '
        'txt_other_ref
        '
        Me.txt_other_ref.Location = New System.Drawing.Point(81, 71)
        Me.txt_other_ref.Multiline = True
        Me.txt_other_ref.Name = "txt_other_ref"
        Me.txt_other_ref.Size = New System.Drawing.Size(114, 47)
        Me.txt_other_ref.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(236, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "Due Date"
        '
        'txt_due_date
        '
        Me.txt_due_date.Location = New System.Drawing.Point(311, 45)
        Me.txt_due_date.Name = "txt_due_date"
        Me.txt_due_date.Size = New System.Drawing.Size(155, 26)
        Me.txt_due_date.TabIndex = 7
        '
        'txt_mobile
        '
        Me.txt_mobile.Location = New System.Drawing.Point(84, 75)
        Me.txt_mobile.Name = "txt_mobile"
        Me.txt_mobile.Size = New System.Drawing.Size(114, 20)
        Me.txt_mobile.TabIndex = 104
        '
        'lbl_cust_mobile
        '
        Me.lbl_cust_mobile.AutoSize = True
        Me.lbl_cust_mobile.Location = New System.Drawing.Point(16, 79)
        Me.lbl_cust_mobile.Name = "lbl_cust_mobile"
        Me.lbl_cust_mobile.Size = New System.Drawing.Size(37, 13)
        Me.lbl_cust_mobile.TabIndex = 105
        Me.lbl_cust_mobile.Text = "Mobile"
        '
        'lbl_cust_adress
        '
        Me.lbl_cust_adress.AutoSize = True
        Me.lbl_cust_adress.Location = New System.Drawing.Point(16, 102)
        Me.lbl_cust_adress.Name = "lbl_cust_adress"
        Me.lbl_cust_adress.Size = New System.Drawing.Size(46, 13)
        Me.lbl_cust_adress.TabIndex = 103
        Me.lbl_cust_adress.Text = "Address"
        '
        'txt_address
        '
        Me.txt_address.Location = New System.Drawing.Point(84, 98)
        Me.txt_address.Name = "txt_address"
        Me.txt_address.Size = New System.Drawing.Size(339, 20)
        Me.txt_address.TabIndex = 102
        '
        'sales_invoice_optical
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 504)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.usr_sales1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "sales_invoice_optical"
        Me.Text = "Sales invoice"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.gp_customer.ResumeLayout(False)
        Me.gp_customer.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnl_left.ResumeLayout(False)
        Me.pnl_left.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl_right.ResumeLayout(False)
        Me.pnl_right.PerformLayout()
        CType(Me.pic_other_ref, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Button15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents gp_customer As System.Windows.Forms.GroupBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents txt_email As System.Windows.Forms.TextBox
    Friend WithEvents lbl_email As System.Windows.Forms.Label
    Friend WithEvents btn_terms As System.Windows.Forms.Button
    Friend WithEvents lbl_condition As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txt_customer_balance As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btn_add_sales_man As System.Windows.Forms.Button
    Friend WithEvents cmb_users As System.Windows.Forms.ComboBox
    Friend WithEvents txt_cust_code As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_cust_name As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txt_rmarks As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_lpo As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbl_currency As System.Windows.Forms.Label
    Friend WithEvents cmb_currency As System.Windows.Forms.ComboBox
    Friend WithEvents txt_rate As System.Windows.Forms.TextBox
    Friend WithEvents txt_doc_date As PrisaVex.MaskedBoX
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_ref As System.Windows.Forms.TextBox
    Friend WithEvents Button10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btn_send_mail As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents txt_decnt_l As System.Windows.Forms.TextBox
    Friend WithEvents txt_prism_up_l As System.Windows.Forms.TextBox
    Friend WithEvents txt_prism_in_left As System.Windows.Forms.TextBox
    Friend WithEvents txt_decnt_r As System.Windows.Forms.TextBox
    Friend WithEvents txt_prism_up_r As System.Windows.Forms.TextBox
    Friend WithEvents txt_prism_in_r As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txt_job_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents pnl_left As System.Windows.Forms.Panel
    Friend WithEvents left_near_pd As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents left_far_pd As System.Windows.Forms.TextBox
    Friend WithEvents txt_item_left As System.Windows.Forms.TextBox
    Friend WithEvents left_dia As System.Windows.Forms.TextBox
    Friend WithEvents txt_item_l_name As System.Windows.Forms.TextBox
    Friend WithEvents left_add As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents left_axis As System.Windows.Forms.TextBox
    Friend WithEvents left_sphere As System.Windows.Forms.TextBox
    Friend WithEvents left_cyl As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents pnl_right As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents right_newr_pd As System.Windows.Forms.TextBox
    Friend WithEvents txt_item_right As System.Windows.Forms.TextBox
    Friend WithEvents txt_item_r_name As System.Windows.Forms.TextBox
    Friend WithEvents right_far_pd As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents right_sphere As System.Windows.Forms.TextBox
    Friend WithEvents right_dia As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents right_cyl As System.Windows.Forms.TextBox
    Friend WithEvents right_add As System.Windows.Forms.TextBox
    Friend WithEvents right_axis As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pic_other_ref As System.Windows.Forms.PictureBox
    Friend WithEvents txt_other_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_due_date As PrisaVex.MaskedBoX
    Friend WithEvents txt_mobile As System.Windows.Forms.TextBox
    Friend WithEvents lbl_cust_mobile As System.Windows.Forms.Label
    Friend WithEvents lbl_cust_adress As System.Windows.Forms.Label
    Friend WithEvents txt_address As System.Windows.Forms.TextBox
End Class
