Partial Class SALES_INVOICE_old

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Button15 = New ToolStripButton()
        Button9 = New ToolStripButton()
        gp_customer = New GroupBox()
        cmb_address = New ComboBox()
        lbl_address = New Label()
        txt_vat_no = New TextBox()
        lbl_vat_no = New Label()
        lbl_edit_customer = New LinkLabel()
        lbl_add_new = New LinkLabel()
        lbl_receipt_voucher = New LinkLabel()
        lbl_customer_report = New LinkLabel()
        lbl_mobile = New Label()
        lbl_payment_method = New Label()
        cmb_payment = New ComboBox()
        Button3 = New Button()
        txt_mobile = New TextBox()
        txt_customer_balance = New TextBox()
        Label11 = New Label()
        txt_cust_code = New TextBox()
        Label8 = New Label()
        txt_cust_name = New TextBox()
        btn_terms = New Button()
        lbl_condition = New Label()
        lbl_cust_adress = New Label()
        txt_address = New TextBox()
        btn_add_sales_man = New Button()
        cmb_users = New ComboBox()
        Label30 = New Label()
        txt_rmarks = New TextBox()
        Label24 = New Label()
        Button1 = New ToolStripButton()
        GroupBox1 = New GroupBox()
        txt_lpo = New TextBox()
        lbl_other_ref = New Label()
        lbl_currency = New Label()
        cmb_currency = New ComboBox()
        txt_rate = New TextBox()
        txt_due_date = New MaskedBoX()
        Label3 = New Label()
        txt_doc_date = New MaskedBoX()
        Label2 = New Label()
        Label1 = New Label()
        txt_doc_ref = New TextBox()
        pic_other_ref = New PictureBox()
        txt_other_ref = New TextBox()
        Label6 = New Label()
        Button10 = New ToolStripButton()
        closebutton = New ToolStripButton()
        Button16 = New ToolStripButton()
        usr_sales1 = New usr_sales()
        ToolStrip1 = New ToolStrip()
        btn_send_mail = New ToolStripButton()
        btn_change_payment_method = New ToolStripButton()
        btn_print_thermall = New ToolStripButton()
        GroupBox2 = New GroupBox()
        gp_customer.SuspendLayout()
        GroupBox1.SuspendLayout()
        CType(pic_other_ref, ComponentModel.ISupportInitialize).BeginInit()
        ToolStrip1.SuspendLayout()
        GroupBox2.SuspendLayout()
        SuspendLayout()
        ' 
        ' Button15
        ' 
        Button15.BackColor = Color.Transparent
        Button15.BackgroundImageLayout = ImageLayout.Stretch
        Button15.Font = New Font("Tahoma", 9F)
        Button15.ForeColor = Color.Black
        Button15.Image = My.Resources.Resources.Printer
        Button15.ImageAlign = ContentAlignment.MiddleRight
        Button15.ImageScaling = ToolStripItemImageScaling.None
        Button15.ImageTransparentColor = Color.Magenta
        Button15.Name = "Button15"
        Button15.Size = New Size(64, 62)
        Button15.Text = "Print"
        Button15.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Button9
        ' 
        Button9.AutoSize = False
        Button9.BackColor = Color.Transparent
        Button9.BackgroundImageLayout = ImageLayout.Stretch
        Button9.Font = New Font("Tahoma", 9F)
        Button9.ForeColor = Color.Black
        Button9.Image = My.Resources.Resources.filefind
        Button9.ImageAlign = ContentAlignment.MiddleLeft
        Button9.ImageScaling = ToolStripItemImageScaling.None
        Button9.ImageTransparentColor = Color.Magenta
        Button9.Name = "Button9"
        Button9.Size = New Size(75, 51)
        Button9.Text = "Find"
        Button9.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' gp_customer
        ' 
        gp_customer.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        gp_customer.Controls.Add(cmb_address)
        gp_customer.Controls.Add(lbl_address)
        gp_customer.Controls.Add(txt_vat_no)
        gp_customer.Controls.Add(lbl_vat_no)
        gp_customer.Controls.Add(lbl_edit_customer)
        gp_customer.Controls.Add(lbl_add_new)
        gp_customer.Controls.Add(lbl_receipt_voucher)
        gp_customer.Controls.Add(lbl_customer_report)
        gp_customer.Controls.Add(lbl_mobile)
        gp_customer.Controls.Add(lbl_payment_method)
        gp_customer.Controls.Add(cmb_payment)
        gp_customer.Controls.Add(Button3)
        gp_customer.Controls.Add(txt_mobile)
        gp_customer.Controls.Add(txt_customer_balance)
        gp_customer.Controls.Add(Label11)
        gp_customer.Controls.Add(txt_cust_code)
        gp_customer.Controls.Add(Label8)
        gp_customer.Controls.Add(txt_cust_name)
        gp_customer.Location = New Point(652, 69)
        gp_customer.Margin = New Padding(4)
        gp_customer.Name = "gp_customer"
        gp_customer.Padding = New Padding(4)
        gp_customer.Size = New Size(738, 186)
        gp_customer.TabIndex = 88
        gp_customer.TabStop = False
        gp_customer.Text = "Customer Details"
        ' 
        ' cmb_address
        ' 
        cmb_address.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_address.FormattingEnabled = True
        cmb_address.Location = New Point(112, 93)
        cmb_address.Name = "cmb_address"
        cmb_address.Size = New Size(451, 24)
        cmb_address.TabIndex = 130
        ' 
        ' lbl_address
        ' 
        lbl_address.AutoSize = True
        lbl_address.Location = New Point(21, 97)
        lbl_address.Margin = New Padding(4, 0, 4, 0)
        lbl_address.Name = "lbl_address"
        lbl_address.Size = New Size(58, 16)
        lbl_address.TabIndex = 129
        lbl_address.Text = "Address"
        ' 
        ' txt_vat_no
        ' 
        txt_vat_no.Location = New Point(112, 124)
        txt_vat_no.Margin = New Padding(4)
        txt_vat_no.Name = "txt_vat_no"
        txt_vat_no.ReadOnly = True
        txt_vat_no.Size = New Size(451, 22)
        txt_vat_no.TabIndex = 127
        ' 
        ' lbl_vat_no
        ' 
        lbl_vat_no.AutoSize = True
        lbl_vat_no.Location = New Point(21, 127)
        lbl_vat_no.Margin = New Padding(4, 0, 4, 0)
        lbl_vat_no.Name = "lbl_vat_no"
        lbl_vat_no.Size = New Size(64, 16)
        lbl_vat_no.TabIndex = 126
        lbl_vat_no.Text = "VAT. Ref."
        ' 
        ' lbl_edit_customer
        ' 
        lbl_edit_customer.AutoSize = True
        lbl_edit_customer.Location = New Point(572, 97)
        lbl_edit_customer.Margin = New Padding(4, 0, 4, 0)
        lbl_edit_customer.Name = "lbl_edit_customer"
        lbl_edit_customer.Size = New Size(90, 16)
        lbl_edit_customer.TabIndex = 125
        lbl_edit_customer.TabStop = True
        lbl_edit_customer.Text = "Edit Customer"
        ' 
        ' lbl_add_new
        ' 
        lbl_add_new.Image = My.Resources.Resources.add16x16
        lbl_add_new.ImageAlign = ContentAlignment.MiddleRight
        lbl_add_new.Location = New Point(572, 157)
        lbl_add_new.Margin = New Padding(4, 0, 4, 0)
        lbl_add_new.Name = "lbl_add_new"
        lbl_add_new.Size = New Size(160, 17)
        lbl_add_new.TabIndex = 125
        lbl_add_new.TabStop = True
        lbl_add_new.Text = "Add New Customer"
        lbl_add_new.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' lbl_receipt_voucher
        ' 
        lbl_receipt_voucher.AutoSize = True
        lbl_receipt_voucher.Location = New Point(572, 36)
        lbl_receipt_voucher.Margin = New Padding(4, 0, 4, 0)
        lbl_receipt_voucher.Name = "lbl_receipt_voucher"
        lbl_receipt_voucher.Size = New Size(107, 16)
        lbl_receipt_voucher.TabIndex = 124
        lbl_receipt_voucher.TabStop = True
        lbl_receipt_voucher.Text = "Receipt Voucher"
        ' 
        ' lbl_customer_report
        ' 
        lbl_customer_report.AutoSize = True
        lbl_customer_report.Location = New Point(572, 67)
        lbl_customer_report.Margin = New Padding(4, 0, 4, 0)
        lbl_customer_report.Name = "lbl_customer_report"
        lbl_customer_report.Size = New Size(108, 16)
        lbl_customer_report.TabIndex = 122
        lbl_customer_report.TabStop = True
        lbl_customer_report.Text = "Customer Report"
        ' 
        ' lbl_mobile
        ' 
        lbl_mobile.AutoSize = True
        lbl_mobile.Location = New Point(345, 157)
        lbl_mobile.Margin = New Padding(4, 0, 4, 0)
        lbl_mobile.Name = "lbl_mobile"
        lbl_mobile.Size = New Size(48, 16)
        lbl_mobile.TabIndex = 121
        lbl_mobile.Text = "Mobile"
        ' 
        ' lbl_payment_method
        ' 
        lbl_payment_method.AutoSize = True
        lbl_payment_method.Location = New Point(21, 36)
        lbl_payment_method.Margin = New Padding(4, 0, 4, 0)
        lbl_payment_method.Name = "lbl_payment_method"
        lbl_payment_method.Size = New Size(60, 16)
        lbl_payment_method.TabIndex = 120
        lbl_payment_method.Text = "Payment"
        ' 
        ' cmb_payment
        ' 
        cmb_payment.AutoCompleteMode = AutoCompleteMode.Suggest
        cmb_payment.AutoCompleteSource = AutoCompleteSource.ListItems
        cmb_payment.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_payment.FormattingEnabled = True
        cmb_payment.Location = New Point(112, 32)
        cmb_payment.Margin = New Padding(4)
        cmb_payment.Name = "cmb_payment"
        cmb_payment.Size = New Size(451, 24)
        cmb_payment.TabIndex = 119
        ' 
        ' Button3
        ' 
        Button3.Image = My.Resources.Resources.icons8_search_16
        Button3.Location = New Point(516, 60)
        Button3.Margin = New Padding(4)
        Button3.Name = "Button3"
        Button3.Size = New Size(48, 30)
        Button3.TabIndex = 114
        Button3.UseVisualStyleBackColor = True
        ' 
        ' txt_mobile
        ' 
        txt_mobile.Location = New Point(412, 154)
        txt_mobile.Margin = New Padding(4)
        txt_mobile.Name = "txt_mobile"
        txt_mobile.ReadOnly = True
        txt_mobile.Size = New Size(151, 22)
        txt_mobile.TabIndex = 101
        ' 
        ' txt_customer_balance
        ' 
        txt_customer_balance.Location = New Point(112, 154)
        txt_customer_balance.Margin = New Padding(4)
        txt_customer_balance.Name = "txt_customer_balance"
        txt_customer_balance.ReadOnly = True
        txt_customer_balance.Size = New Size(151, 22)
        txt_customer_balance.TabIndex = 101
        ' 
        ' Label11
        ' 
        Label11.AutoSize = True
        Label11.Location = New Point(21, 157)
        Label11.Margin = New Padding(4, 0, 4, 0)
        Label11.Name = "Label11"
        Label11.Size = New Size(57, 16)
        Label11.TabIndex = 100
        Label11.Text = "Balance"
        ' 
        ' txt_cust_code
        ' 
        txt_cust_code.BackColor = Color.FromArgb(CByte(216), CByte(228), CByte(248))
        txt_cust_code.ForeColor = Color.Black
        txt_cust_code.Location = New Point(112, 64)
        txt_cust_code.Margin = New Padding(4)
        txt_cust_code.Name = "txt_cust_code"
        txt_cust_code.Size = New Size(151, 22)
        txt_cust_code.TabIndex = 0
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Location = New Point(21, 67)
        Label8.Margin = New Padding(4, 0, 4, 0)
        Label8.Name = "Label8"
        Label8.Size = New Size(64, 16)
        Label8.TabIndex = 57
        Label8.Text = "Customer"
        ' 
        ' txt_cust_name
        ' 
        txt_cust_name.Location = New Point(267, 64)
        txt_cust_name.Margin = New Padding(4)
        txt_cust_name.Name = "txt_cust_name"
        txt_cust_name.ReadOnly = True
        txt_cust_name.Size = New Size(247, 22)
        txt_cust_name.TabIndex = 82
        txt_cust_name.TabStop = False
        ' 
        ' btn_terms
        ' 
        btn_terms.Location = New Point(540, 22)
        btn_terms.Margin = New Padding(4)
        btn_terms.Name = "btn_terms"
        btn_terms.Size = New Size(250, 28)
        btn_terms.TabIndex = 118
        btn_terms.Text = "..."
        btn_terms.UseVisualStyleBackColor = True
        ' 
        ' lbl_condition
        ' 
        lbl_condition.AutoSize = True
        lbl_condition.Location = New Point(450, 29)
        lbl_condition.Margin = New Padding(4, 0, 4, 0)
        lbl_condition.Name = "lbl_condition"
        lbl_condition.Size = New Size(85, 16)
        lbl_condition.TabIndex = 117
        lbl_condition.Text = "Terms-Cond."
        ' 
        ' lbl_cust_adress
        ' 
        lbl_cust_adress.AutoSize = True
        lbl_cust_adress.Location = New Point(17, 29)
        lbl_cust_adress.Margin = New Padding(4, 0, 4, 0)
        lbl_cust_adress.Name = "lbl_cust_adress"
        lbl_cust_adress.Size = New Size(58, 16)
        lbl_cust_adress.TabIndex = 103
        lbl_cust_adress.Text = "Address"
        ' 
        ' txt_address
        ' 
        txt_address.Location = New Point(108, 26)
        txt_address.Margin = New Padding(4)
        txt_address.Name = "txt_address"
        txt_address.Size = New Size(330, 22)
        txt_address.TabIndex = 102
        ' 
        ' btn_add_sales_man
        ' 
        btn_add_sales_man.Location = New Point(1312, 22)
        btn_add_sales_man.Margin = New Padding(4)
        btn_add_sales_man.Name = "btn_add_sales_man"
        btn_add_sales_man.Size = New Size(55, 28)
        btn_add_sales_man.TabIndex = 93
        btn_add_sales_man.Text = "Add"
        btn_add_sales_man.UseVisualStyleBackColor = True
        btn_add_sales_man.Visible = False
        ' 
        ' cmb_users
        ' 
        cmb_users.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        cmb_users.AutoCompleteSource = AutoCompleteSource.ListItems
        cmb_users.FormattingEnabled = True
        cmb_users.Location = New Point(1210, 25)
        cmb_users.Margin = New Padding(4)
        cmb_users.Name = "cmb_users"
        cmb_users.Size = New Size(100, 24)
        cmb_users.TabIndex = 92
        cmb_users.Visible = False
        ' 
        ' Label30
        ' 
        Label30.AutoSize = True
        Label30.Location = New Point(1135, 29)
        Label30.Margin = New Padding(4, 0, 4, 0)
        Label30.Name = "Label30"
        Label30.Size = New Size(71, 16)
        Label30.TabIndex = 67
        Label30.Text = "Sales Man"
        Label30.Visible = False
        ' 
        ' txt_rmarks
        ' 
        txt_rmarks.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        txt_rmarks.Location = New Point(108, 127)
        txt_rmarks.Margin = New Padding(4)
        txt_rmarks.Multiline = True
        txt_rmarks.Name = "txt_rmarks"
        txt_rmarks.ScrollBars = ScrollBars.Vertical
        txt_rmarks.Size = New Size(512, 50)
        txt_rmarks.TabIndex = 2
        ' 
        ' Label24
        ' 
        Label24.AutoSize = True
        Label24.Location = New Point(17, 134)
        Label24.Margin = New Padding(4, 0, 4, 0)
        Label24.Name = "Label24"
        Label24.Size = New Size(55, 16)
        Label24.TabIndex = 59
        Label24.Text = "Remark"
        ' 
        ' Button1
        ' 
        Button1.AutoSize = False
        Button1.BackColor = Color.Transparent
        Button1.BackgroundImageLayout = ImageLayout.Stretch
        Button1.Font = New Font("Tahoma", 9F)
        Button1.ForeColor = Color.Black
        Button1.Image = My.Resources.Resources.Delete
        Button1.ImageAlign = ContentAlignment.MiddleLeft
        Button1.ImageScaling = ToolStripItemImageScaling.None
        Button1.ImageTransparentColor = Color.Magenta
        Button1.Name = "Button1"
        Button1.Padding = New Padding(25, 0, 0, 0)
        Button1.Size = New Size(70, 51)
        Button1.Text = "Delete"
        Button1.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(txt_lpo)
        GroupBox1.Controls.Add(lbl_other_ref)
        GroupBox1.Controls.Add(lbl_currency)
        GroupBox1.Controls.Add(cmb_currency)
        GroupBox1.Controls.Add(txt_rate)
        GroupBox1.Controls.Add(txt_due_date)
        GroupBox1.Controls.Add(txt_rmarks)
        GroupBox1.Controls.Add(Label3)
        GroupBox1.Controls.Add(Label24)
        GroupBox1.Controls.Add(txt_doc_date)
        GroupBox1.Controls.Add(Label2)
        GroupBox1.Controls.Add(Label1)
        GroupBox1.Controls.Add(txt_doc_ref)
        GroupBox1.Location = New Point(13, 69)
        GroupBox1.Margin = New Padding(4)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Padding = New Padding(4)
        GroupBox1.Size = New Size(631, 186)
        GroupBox1.TabIndex = 86
        GroupBox1.TabStop = False
        GroupBox1.Text = "Document Header"
        ' 
        ' txt_lpo
        ' 
        txt_lpo.Location = New Point(108, 58)
        txt_lpo.Margin = New Padding(4)
        txt_lpo.Name = "txt_lpo"
        txt_lpo.Size = New Size(151, 22)
        txt_lpo.TabIndex = 100
        ' 
        ' lbl_other_ref
        ' 
        lbl_other_ref.AutoSize = True
        lbl_other_ref.Location = New Point(17, 61)
        lbl_other_ref.Margin = New Padding(4, 0, 4, 0)
        lbl_other_ref.Name = "lbl_other_ref"
        lbl_other_ref.Size = New Size(69, 16)
        lbl_other_ref.TabIndex = 101
        lbl_other_ref.Text = "LPO Ref."
        ' 
        ' lbl_currency
        ' 
        lbl_currency.AutoSize = True
        lbl_currency.Location = New Point(17, 95)
        lbl_currency.Margin = New Padding(4, 0, 4, 0)
        lbl_currency.Name = "lbl_currency"
        lbl_currency.Size = New Size(60, 16)
        lbl_currency.TabIndex = 91
        lbl_currency.Text = "Currency"
        ' 
        ' cmb_currency
        ' 
        cmb_currency.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_currency.FormattingEnabled = True
        cmb_currency.Location = New Point(108, 91)
        cmb_currency.Margin = New Padding(4)
        cmb_currency.Name = "cmb_currency"
        cmb_currency.Size = New Size(377, 24)
        cmb_currency.TabIndex = 90
        ' 
        ' txt_rate
        ' 
        txt_rate.BackColor = Color.LightGray
        txt_rate.Location = New Point(489, 92)
        txt_rate.Margin = New Padding(4)
        txt_rate.Name = "txt_rate"
        txt_rate.ReadOnly = True
        txt_rate.Size = New Size(131, 22)
        txt_rate.TabIndex = 89
        txt_rate.TabStop = False
        ' 
        ' txt_due_date
        ' 
        txt_due_date.Location = New Point(415, 54)
        txt_due_date.Margin = New Padding(5)
        txt_due_date.Name = "txt_due_date"
        txt_due_date.Size = New Size(207, 32)
        txt_due_date.TabIndex = 7
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(315, 63)
        Label3.Margin = New Padding(4, 0, 4, 0)
        Label3.Name = "Label3"
        Label3.Size = New Size(64, 16)
        Label3.TabIndex = 51
        Label3.Text = "Due Date"
        ' 
        ' txt_doc_date
        ' 
        txt_doc_date.Location = New Point(415, 23)
        txt_doc_date.Margin = New Padding(5)
        txt_doc_date.Name = "txt_doc_date"
        txt_doc_date.Size = New Size(207, 32)
        txt_doc_date.TabIndex = 4
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(315, 32)
        Label2.Margin = New Padding(4, 0, 4, 0)
        Label2.Name = "Label2"
        Label2.Size = New Size(64, 16)
        Label2.TabIndex = 36
        Label2.Text = "Doc Date"
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(17, 32)
        Label1.Margin = New Padding(4, 0, 4, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(56, 16)
        Label1.TabIndex = 36
        Label1.Text = "Doc Ref"
        ' 
        ' txt_doc_ref
        ' 
        txt_doc_ref.BorderStyle = BorderStyle.FixedSingle
        txt_doc_ref.Location = New Point(108, 27)
        txt_doc_ref.Margin = New Padding(4)
        txt_doc_ref.Name = "txt_doc_ref"
        txt_doc_ref.ReadOnly = True
        txt_doc_ref.Size = New Size(151, 22)
        txt_doc_ref.TabIndex = 0
        txt_doc_ref.TextAlign = HorizontalAlignment.Center
        ' 
        ' pic_other_ref
        ' 
        pic_other_ref.Image = My.Resources.Resources.icons8_faq_32
        pic_other_ref.Location = New Point(1095, 20)
        pic_other_ref.Margin = New Padding(4)
        pic_other_ref.Name = "pic_other_ref"
        pic_other_ref.Size = New Size(32, 32)
        pic_other_ref.SizeMode = PictureBoxSizeMode.StretchImage
        pic_other_ref.TabIndex = 68
        pic_other_ref.TabStop = False
        pic_other_ref.Visible = False
        ' 
        ' txt_other_ref
        ' 
        txt_other_ref.Location = New Point(890, 26)
        txt_other_ref.Margin = New Padding(4)
        txt_other_ref.Name = "txt_other_ref"
        txt_other_ref.Size = New Size(200, 22)
        txt_other_ref.TabIndex = 1
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Location = New Point(805, 29)
        Label6.Margin = New Padding(4, 0, 4, 0)
        Label6.Name = "Label6"
        Label6.Size = New Size(66, 16)
        Label6.TabIndex = 43
        Label6.Text = "Other Ref."
        ' 
        ' Button10
        ' 
        Button10.AutoSize = False
        Button10.BackColor = Color.Transparent
        Button10.BackgroundImageLayout = ImageLayout.Stretch
        Button10.Font = New Font("Tahoma", 9F)
        Button10.ForeColor = Color.Black
        Button10.Image = My.Resources.Resources.Save
        Button10.ImageAlign = ContentAlignment.MiddleLeft
        Button10.ImageScaling = ToolStripItemImageScaling.None
        Button10.ImageTransparentColor = Color.Magenta
        Button10.Name = "Button10"
        Button10.Size = New Size(70, 51)
        Button10.Text = "Save"
        Button10.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' closebutton
        ' 
        closebutton.Alignment = ToolStripItemAlignment.Right
        closebutton.BackColor = Color.Transparent
        closebutton.BackgroundImageLayout = ImageLayout.Stretch
        closebutton.Font = New Font("Tahoma", 9F)
        closebutton.ForeColor = Color.Black
        closebutton.Image = My.Resources.Resources.Closeing
        closebutton.ImageAlign = ContentAlignment.MiddleRight
        closebutton.ImageScaling = ToolStripItemImageScaling.None
        closebutton.ImageTransparentColor = Color.Magenta
        closebutton.Name = "closebutton"
        closebutton.Size = New Size(70, 62)
        closebutton.Text = "Close"
        closebutton.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Button16
        ' 
        Button16.AutoSize = False
        Button16.BackColor = Color.Transparent
        Button16.BackgroundImageLayout = ImageLayout.Stretch
        Button16.Font = New Font("Tahoma", 9F)
        Button16.ForeColor = Color.Black
        Button16.Image = My.Resources.Resources._New
        Button16.ImageAlign = ContentAlignment.MiddleLeft
        Button16.ImageScaling = ToolStripItemImageScaling.None
        Button16.ImageTransparentColor = Color.Magenta
        Button16.Name = "Button16"
        Button16.Padding = New Padding(25, 0, 0, 0)
        Button16.Size = New Size(75, 51)
        Button16.Text = "New"
        Button16.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' usr_sales1
        ' 
        usr_sales1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        usr_sales1.BorderStyle = BorderStyle.FixedSingle
        usr_sales1.check_stock_before_sales = False
        usr_sales1.ClosedStatus = False
        usr_sales1.Commision_Method = usr_sales.CommisionMethod.Before_Vat
        usr_sales1.Cost_Method = usr_sales.CostMethod.Average_Cost
        usr_sales1.Currency_Format = Nothing
        usr_sales1.Currency_Rate = 1R
        usr_sales1.CurrentDocumentMode = usr_sales.DocumentType.Sales
        usr_sales1.Default_Price_List_code = Nothing
        usr_sales1.Display_Expire_Item_Information = False
        usr_sales1.dst_data = Nothing
        usr_sales1.dst_doc = Nothing
        usr_sales1.FromEstimation = False
        usr_sales1.isLoading = False
        usr_sales1.Location = New Point(3, 325)
        usr_sales1.Margin = New Padding(5)
        usr_sales1.Name = "usr_sales1"
        usr_sales1.Size = New Size(1395, 330)
        usr_sales1.Supp_Cust_Code = Nothing
        usr_sales1.TabIndex = 87
        ' 
        ' ToolStrip1
        ' 
        ToolStrip1.AutoSize = False
        ToolStrip1.BackgroundImage = My.Resources.Resources.light
        ToolStrip1.BackgroundImageLayout = ImageLayout.Stretch
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
        ToolStrip1.ImageScalingSize = New Size(20, 20)
        ToolStrip1.Items.AddRange(New ToolStripItem() {Button16, Button10, Button1, Button9, Button15, closebutton, btn_send_mail, btn_change_payment_method, btn_print_thermall})
        ToolStrip1.Location = New Point(0, 0)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Padding = New Padding(7, 0, 1, 0)
        ToolStrip1.Size = New Size(1402, 65)
        ToolStrip1.TabIndex = 85
        ToolStrip1.Text = "ToolStrip1"
        ' 
        ' btn_send_mail
        ' 
        btn_send_mail.BackColor = Color.Transparent
        btn_send_mail.BackgroundImageLayout = ImageLayout.Stretch
        btn_send_mail.Font = New Font("Tahoma", 9F)
        btn_send_mail.ForeColor = Color.Black
        btn_send_mail.Image = My.Resources.Resources.icons8_send_email_24
        btn_send_mail.ImageAlign = ContentAlignment.MiddleRight
        btn_send_mail.ImageScaling = ToolStripItemImageScaling.None
        btn_send_mail.ImageTransparentColor = Color.Magenta
        btn_send_mail.Name = "btn_send_mail"
        btn_send_mail.Size = New Size(73, 62)
        btn_send_mail.Text = "E-Mail"
        btn_send_mail.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' btn_change_payment_method
        ' 
        btn_change_payment_method.BackColor = Color.Transparent
        btn_change_payment_method.BackgroundImageLayout = ImageLayout.Stretch
        btn_change_payment_method.Font = New Font("Tahoma", 9F)
        btn_change_payment_method.ForeColor = Color.Black
        btn_change_payment_method.Image = My.Resources.Resources.cancelbill24
        btn_change_payment_method.ImageAlign = ContentAlignment.MiddleLeft
        btn_change_payment_method.ImageScaling = ToolStripItemImageScaling.None
        btn_change_payment_method.ImageTransparentColor = Color.Magenta
        btn_change_payment_method.Name = "btn_change_payment_method"
        btn_change_payment_method.Size = New Size(148, 62)
        btn_change_payment_method.Text = "Change Payment"
        btn_change_payment_method.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' btn_print_thermall
        ' 
        btn_print_thermall.BackColor = Color.Transparent
        btn_print_thermall.BackgroundImageLayout = ImageLayout.Stretch
        btn_print_thermall.Font = New Font("Tahoma", 9F)
        btn_print_thermall.ForeColor = Color.Black
        btn_print_thermall.Image = My.Resources.Resources.thermall_printerx24
        btn_print_thermall.ImageAlign = ContentAlignment.MiddleRight
        btn_print_thermall.ImageScaling = ToolStripItemImageScaling.None
        btn_print_thermall.ImageTransparentColor = Color.Magenta
        btn_print_thermall.Name = "btn_print_thermall"
        btn_print_thermall.Size = New Size(125, 62)
        btn_print_thermall.Text = "Print Thermall"
        btn_print_thermall.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Controls.Add(lbl_cust_adress)
        GroupBox2.Controls.Add(Label30)
        GroupBox2.Controls.Add(cmb_users)
        GroupBox2.Controls.Add(pic_other_ref)
        GroupBox2.Controls.Add(btn_add_sales_man)
        GroupBox2.Controls.Add(btn_terms)
        GroupBox2.Controls.Add(lbl_condition)
        GroupBox2.Controls.Add(txt_address)
        GroupBox2.Controls.Add(txt_other_ref)
        GroupBox2.Controls.Add(Label6)
        GroupBox2.Location = New Point(13, 259)
        GroupBox2.Margin = New Padding(4)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        GroupBox2.Padding = New Padding(4)
        GroupBox2.Size = New Size(1377, 62)
        GroupBox2.TabIndex = 89
        GroupBox2.TabStop = False
        GroupBox2.Text = "Other Details"
        ' 
        ' SALES_INVOICE_old
        ' 
        AutoScaleDimensions = New SizeF(8F, 16F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1402, 660)
        Controls.Add(gp_customer)
        Controls.Add(GroupBox2)
        Controls.Add(GroupBox1)
        Controls.Add(usr_sales1)
        Controls.Add(ToolStrip1)
        Margin = New Padding(5)
        Name = "SALES_INVOICE_old"
        Text = "Sales Invoice"
        WindowState = FormWindowState.Maximized
        gp_customer.ResumeLayout(False)
        gp_customer.PerformLayout()
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        CType(pic_other_ref, ComponentModel.ISupportInitialize).EndInit()
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        ResumeLayout(False)
    End Sub

End Class
