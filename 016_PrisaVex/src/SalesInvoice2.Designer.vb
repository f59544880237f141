<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SalesInvoice2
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
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.Button9 = New System.Windows.Forms.ToolStripButton()
        Me.gp_customer = New System.Windows.Forms.GroupBox()
        Me.txt_email = New System.Windows.Forms.TextBox()
        Me.lbl_email = New System.Windows.Forms.Label()
        Me.cmb_from_country = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.lbl_cust_mobile = New System.Windows.Forms.Label()
        Me.txt_mobile = New System.Windows.Forms.TextBox()
        Me.lbl_cust_adress = New System.Windows.Forms.Label()
        Me.txt_address = New System.Windows.Forms.TextBox()
        Me.txt_customer_balance = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.btn_add_sales_man = New System.Windows.Forms.Button()
        Me.cmb_users = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txt_rmarks = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_add_project = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmb_project = New System.Windows.Forms.ComboBox()
        Me.txt_freight = New System.Windows.Forms.TextBox()
        Me.btn_add_freight = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmb_freight = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmb_shipment = New System.Windows.Forms.ComboBox()
        Me.lbl_currency = New System.Windows.Forms.Label()
        Me.cmb_currency = New System.Windows.Forms.ComboBox()
        Me.txt_rate = New System.Windows.Forms.TextBox()
        Me.txt_doc_date = New MaskedBoX()
        Me.txt_other_ref = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.usr_sales1 = New PrisaVex.usr_sales()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btn_send_mail = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmb_to_country = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_to_mobile = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_to_address = New System.Windows.Forms.TextBox()
        Me.txt_to_cust_code = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_to_cust_name = New System.Windows.Forms.TextBox()
        Me.gp_customer.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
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
        Me.Button9.Image = My.Resources.Resources.filefind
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
        Me.gp_customer.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.gp_customer.Controls.Add(Me.txt_email)
        Me.gp_customer.Controls.Add(Me.lbl_email)
        Me.gp_customer.Controls.Add(Me.cmb_from_country)
        Me.gp_customer.Controls.Add(Me.Label13)
        Me.gp_customer.Controls.Add(Me.Button3)
        Me.gp_customer.Controls.Add(Me.lbl_cust_mobile)
        Me.gp_customer.Controls.Add(Me.txt_mobile)
        Me.gp_customer.Controls.Add(Me.lbl_cust_adress)
        Me.gp_customer.Controls.Add(Me.txt_address)
        Me.gp_customer.Controls.Add(Me.txt_customer_balance)
        Me.gp_customer.Controls.Add(Me.Label11)
        Me.gp_customer.Controls.Add(Me.txt_cust_code)
        Me.gp_customer.Controls.Add(Me.Label8)
        Me.gp_customer.Controls.Add(Me.txt_cust_name)
        Me.gp_customer.Location = New System.Drawing.Point(10, 205)
        Me.gp_customer.Name = "gp_customer"
        Me.gp_customer.Size = New System.Drawing.Size(410, 128)
        Me.gp_customer.TabIndex = 1
        Me.gp_customer.TabStop = False
        Me.gp_customer.Text = "Sender Information"
        '
        'txt_email
        '
        Me.txt_email.Location = New System.Drawing.Point(266, 100)
        Me.txt_email.Name = "txt_email"
        Me.txt_email.ReadOnly = True
        Me.txt_email.Size = New System.Drawing.Size(124, 20)
        Me.txt_email.TabIndex = 121
        '
        'lbl_email
        '
        Me.lbl_email.AutoSize = True
        Me.lbl_email.Location = New System.Drawing.Point(208, 104)
        Me.lbl_email.Name = "lbl_email"
        Me.lbl_email.Size = New System.Drawing.Size(35, 13)
        Me.lbl_email.TabIndex = 120
        Me.lbl_email.Text = "EMaill"
        '
        'cmb_from_country
        '
        Me.cmb_from_country.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmb_from_country.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_from_country.FormattingEnabled = True
        Me.cmb_from_country.Location = New System.Drawing.Point(81, 100)
        Me.cmb_from_country.Name = "cmb_from_country"
        Me.cmb_from_country.Size = New System.Drawing.Size(112, 21)
        Me.cmb_from_country.TabIndex = 4
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(16, 104)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(43, 13)
        Me.Label13.TabIndex = 117
        Me.Label13.Text = "Country"
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(354, 23)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(36, 24)
        Me.Button3.TabIndex = 1
        Me.Button3.UseVisualStyleBackColor = True
        '
        'lbl_cust_mobile
        '
        Me.lbl_cust_mobile.AutoSize = True
        Me.lbl_cust_mobile.Location = New System.Drawing.Point(16, 55)
        Me.lbl_cust_mobile.Name = "lbl_cust_mobile"
        Me.lbl_cust_mobile.Size = New System.Drawing.Size(38, 13)
        Me.lbl_cust_mobile.TabIndex = 105
        Me.lbl_cust_mobile.Text = "Mobile"
        '
        'txt_mobile
        '
        Me.txt_mobile.Location = New System.Drawing.Point(81, 51)
        Me.txt_mobile.Name = "txt_mobile"
        Me.txt_mobile.Size = New System.Drawing.Size(112, 20)
        Me.txt_mobile.TabIndex = 2
        '
        'lbl_cust_adress
        '
        Me.lbl_cust_adress.AutoSize = True
        Me.lbl_cust_adress.Location = New System.Drawing.Point(16, 78)
        Me.lbl_cust_adress.Name = "lbl_cust_adress"
        Me.lbl_cust_adress.Size = New System.Drawing.Size(45, 13)
        Me.lbl_cust_adress.TabIndex = 103
        Me.lbl_cust_adress.Text = "Address"
        '
        'txt_address
        '
        Me.txt_address.Location = New System.Drawing.Point(81, 74)
        Me.txt_address.Name = "txt_address"
        Me.txt_address.Size = New System.Drawing.Size(309, 20)
        Me.txt_address.TabIndex = 3
        '
        'txt_customer_balance
        '
        Me.txt_customer_balance.Location = New System.Drawing.Point(278, 51)
        Me.txt_customer_balance.Name = "txt_customer_balance"
        Me.txt_customer_balance.ReadOnly = True
        Me.txt_customer_balance.Size = New System.Drawing.Size(112, 20)
        Me.txt_customer_balance.TabIndex = 101
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(208, 55)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 13)
        Me.Label11.TabIndex = 100
        Me.Label11.Text = "Balance"
        '
        'txt_cust_code
        '
        Me.txt_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_cust_code.ForeColor = System.Drawing.Color.Black
        Me.txt_cust_code.Location = New System.Drawing.Point(81, 25)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.Size = New System.Drawing.Size(112, 20)
        Me.txt_cust_code.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 29)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 13)
        Me.Label8.TabIndex = 57
        Me.Label8.Text = "Customer"
        '
        'txt_cust_name
        '
        Me.txt_cust_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_cust_name.Location = New System.Drawing.Point(195, 25)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.ReadOnly = True
        Me.txt_cust_name.Size = New System.Drawing.Size(158, 20)
        Me.txt_cust_name.TabIndex = 82
        Me.txt_cust_name.TabStop = False
        '
        'btn_add_sales_man
        '
        Me.btn_add_sales_man.Location = New System.Drawing.Point(342, 110)
        Me.btn_add_sales_man.Name = "btn_add_sales_man"
        Me.btn_add_sales_man.Size = New System.Drawing.Size(46, 23)
        Me.btn_add_sales_man.TabIndex = 9
        Me.btn_add_sales_man.Text = "Add"
        Me.btn_add_sales_man.UseVisualStyleBackColor = True
        '
        'cmb_users
        '
        Me.cmb_users.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmb_users.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_users.FormattingEnabled = True
        Me.cmb_users.Location = New System.Drawing.Point(81, 111)
        Me.cmb_users.Name = "cmb_users"
        Me.cmb_users.Size = New System.Drawing.Size(259, 21)
        Me.cmb_users.TabIndex = 8
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(11, 115)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(57, 13)
        Me.Label30.TabIndex = 67
        Me.Label30.Text = "Sales Man"
        '
        'txt_rmarks
        '
        Me.txt_rmarks.Location = New System.Drawing.Point(81, 78)
        Me.txt_rmarks.Multiline = True
        Me.txt_rmarks.Name = "txt_rmarks"
        Me.txt_rmarks.Size = New System.Drawing.Size(472, 31)
        Me.txt_rmarks.TabIndex = 7
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(12, 78)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(44, 13)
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
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btn_add_project)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmb_project)
        Me.GroupBox1.Controls.Add(Me.txt_freight)
        Me.GroupBox1.Controls.Add(Me.btn_add_freight)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.cmb_freight)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.cmb_shipment)
        Me.GroupBox1.Controls.Add(Me.lbl_currency)
        Me.GroupBox1.Controls.Add(Me.btn_add_sales_man)
        Me.GroupBox1.Controls.Add(Me.cmb_currency)
        Me.GroupBox1.Controls.Add(Me.cmb_users)
        Me.GroupBox1.Controls.Add(Me.txt_rate)
        Me.GroupBox1.Controls.Add(Me.txt_rmarks)
        Me.GroupBox1.Controls.Add(Me.Label30)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.txt_doc_date)
        Me.GroupBox1.Controls.Add(Me.txt_other_ref)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt_doc_ref)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1126, 142)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Document Header"
        '
        'btn_add_project
        '
        Me.btn_add_project.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_add_project.Image = My.Resources.Resources.add16x16
        Me.btn_add_project.Location = New System.Drawing.Point(1080, 16)
        Me.btn_add_project.Name = "btn_add_project"
        Me.btn_add_project.Size = New System.Drawing.Size(36, 24)
        Me.btn_add_project.TabIndex = 129
        Me.btn_add_project.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(706, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 13)
        Me.Label3.TabIndex = 130
        Me.Label3.Text = "Project"
        '
        'cmb_project
        '
        Me.cmb_project.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_project.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_project.FormattingEnabled = True
        Me.cmb_project.Location = New System.Drawing.Point(802, 18)
        Me.cmb_project.Name = "cmb_project"
        Me.cmb_project.Size = New System.Drawing.Size(278, 21)
        Me.cmb_project.TabIndex = 128
        '
        'txt_freight
        '
        Me.txt_freight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_freight.Location = New System.Drawing.Point(802, 98)
        Me.txt_freight.Multiline = True
        Me.txt_freight.Name = "txt_freight"
        Me.txt_freight.ReadOnly = True
        Me.txt_freight.Size = New System.Drawing.Size(314, 42)
        Me.txt_freight.TabIndex = 127
        '
        'btn_add_freight
        '
        Me.btn_add_freight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_add_freight.Image = My.Resources.Resources.add16x16
        Me.btn_add_freight.Location = New System.Drawing.Point(1080, 73)
        Me.btn_add_freight.Name = "btn_add_freight"
        Me.btn_add_freight.Size = New System.Drawing.Size(36, 24)
        Me.btn_add_freight.TabIndex = 6
        Me.btn_add_freight.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(706, 79)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 13)
        Me.Label12.TabIndex = 125
        Me.Label12.Text = "Freight Forward"
        '
        'cmb_freight
        '
        Me.cmb_freight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_freight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_freight.FormattingEnabled = True
        Me.cmb_freight.Location = New System.Drawing.Point(802, 75)
        Me.cmb_freight.Name = "cmb_freight"
        Me.cmb_freight.Size = New System.Drawing.Size(278, 21)
        Me.cmb_freight.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(706, 51)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 13)
        Me.Label10.TabIndex = 123
        Me.Label10.Text = "Deliver Method"
        '
        'cmb_shipment
        '
        Me.cmb_shipment.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_shipment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_shipment.FormattingEnabled = True
        Me.cmb_shipment.Items.AddRange(New Object() {"Air Freight", "Sea Freight", "Currier", "Land", "Non"})
        Me.cmb_shipment.Location = New System.Drawing.Point(802, 47)
        Me.cmb_shipment.Name = "cmb_shipment"
        Me.cmb_shipment.Size = New System.Drawing.Size(106, 21)
        Me.cmb_shipment.TabIndex = 4
        '
        'lbl_currency
        '
        Me.lbl_currency.AutoSize = True
        Me.lbl_currency.Location = New System.Drawing.Point(236, 51)
        Me.lbl_currency.Name = "lbl_currency"
        Me.lbl_currency.Size = New System.Drawing.Size(49, 13)
        Me.lbl_currency.TabIndex = 91
        Me.lbl_currency.Text = "Currency"
        '
        'cmb_currency
        '
        Me.cmb_currency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_currency.FormattingEnabled = True
        Me.cmb_currency.Location = New System.Drawing.Point(311, 47)
        Me.cmb_currency.Name = "cmb_currency"
        Me.cmb_currency.Size = New System.Drawing.Size(144, 21)
        Me.cmb_currency.TabIndex = 3
        '
        'txt_rate
        '
        Me.txt_rate.BackColor = System.Drawing.Color.LightGray
        Me.txt_rate.Location = New System.Drawing.Point(458, 47)
        Me.txt_rate.Name = "txt_rate"
        Me.txt_rate.ReadOnly = True
        Me.txt_rate.Size = New System.Drawing.Size(95, 20)
        Me.txt_rate.TabIndex = 89
        Me.txt_rate.TabStop = False
        '
        'txt_doc_date
        '
        Me.txt_doc_date.Location = New System.Drawing.Point(311, 15)
        Me.txt_doc_date.Name = "txt_doc_date"
        Me.txt_doc_date.Size = New System.Drawing.Size(149, 26)
        Me.txt_doc_date.TabIndex = 0
        '
        'txt_other_ref
        '
        Me.txt_other_ref.Location = New System.Drawing.Point(81, 48)
        Me.txt_other_ref.Multiline = True
        Me.txt_other_ref.Name = "txt_other_ref"
        Me.txt_other_ref.Size = New System.Drawing.Size(114, 19)
        Me.txt_other_ref.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 51)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "Other Ref."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(236, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Doc Date"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Doc Ref"
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_doc_ref.Location = New System.Drawing.Point(81, 18)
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
        Me.Button10.Image = My.Resources.Resources.Save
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
        Me.closebutton.Image = My.Resources.Resources.Closeing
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
        Me.Button16.Image = My.Resources.Resources._New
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
        Me.usr_sales1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.usr_sales1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usr_sales1.check_stock_before_sales = False
        Me.usr_sales1.ClosedStatus = False
        Me.usr_sales1.Commision_Method = PrisaVex.usr_sales.CommisionMethod.Before_Vat
        Me.usr_sales1.Cost_Method = PrisaVex.usr_sales.CostMethod.Average_Cost
        Me.usr_sales1.Currency_Format = Nothing
        Me.usr_sales1.Currency_Rate = 1.0R
        Me.usr_sales1.CurrentDocumentMode = PrisaVex.usr_sales.DocumentType.Sales
        Me.usr_sales1.Default_Price_List_code = Nothing
        Me.usr_sales1.Display_Expire_Item_Information = False
        Me.usr_sales1.dst_data = Nothing
        Me.usr_sales1.dst_doc = Nothing
        Me.usr_sales1.FromEstimation = False
        Me.usr_sales1.isLoading = False
        Me.usr_sales1.Location = New System.Drawing.Point(2, 343)
        Me.usr_sales1.Name = "usr_sales1"
        Me.usr_sales1.Size = New System.Drawing.Size(1138, 335)
        Me.usr_sales1.Supp_Cust_Code = Nothing
        Me.usr_sales1.TabIndex = 3
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.Button10, Me.Button1, Me.Button9, Me.Button15, Me.closebutton, Me.btn_send_mail})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1143, 53)
        Me.ToolStrip1.TabIndex = 85
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btn_send_mail
        '
        Me.btn_send_mail.BackColor = System.Drawing.Color.Transparent
        Me.btn_send_mail.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_send_mail.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_send_mail.ForeColor = System.Drawing.Color.Black
        Me.btn_send_mail.Image = My.Resources.Resources.icons8_send_email_24
        Me.btn_send_mail.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_send_mail.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_send_mail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_send_mail.Name = "btn_send_mail"
        Me.btn_send_mail.Size = New System.Drawing.Size(65, 50)
        Me.btn_send_mail.Text = "E-Mail"
        Me.btn_send_mail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.cmb_to_country)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txt_to_mobile)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txt_to_address)
        Me.GroupBox2.Controls.Add(Me.txt_to_cust_code)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txt_to_cust_name)
        Me.GroupBox2.Location = New System.Drawing.Point(726, 205)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(410, 128)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Receiver Information"
        '
        'cmb_to_country
        '
        Me.cmb_to_country.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmb_to_country.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_to_country.FormattingEnabled = True
        Me.cmb_to_country.Location = New System.Drawing.Point(86, 100)
        Me.cmb_to_country.Name = "cmb_to_country"
        Me.cmb_to_country.Size = New System.Drawing.Size(112, 21)
        Me.cmb_to_country.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(43, 13)
        Me.Label7.TabIndex = 115
        Me.Label7.Text = "Country"
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.icons8_search_16
        Me.Button2.Location = New System.Drawing.Point(346, 23)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(36, 24)
        Me.Button2.TabIndex = 1
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 105
        Me.Label4.Text = "Mobile"
        '
        'txt_to_mobile
        '
        Me.txt_to_mobile.Location = New System.Drawing.Point(86, 51)
        Me.txt_to_mobile.Name = "txt_to_mobile"
        Me.txt_to_mobile.Size = New System.Drawing.Size(112, 20)
        Me.txt_to_mobile.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 78)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 13)
        Me.Label5.TabIndex = 103
        Me.Label5.Text = "Address"
        '
        'txt_to_address
        '
        Me.txt_to_address.Location = New System.Drawing.Point(86, 74)
        Me.txt_to_address.Name = "txt_to_address"
        Me.txt_to_address.Size = New System.Drawing.Size(296, 20)
        Me.txt_to_address.TabIndex = 3
        '
        'txt_to_cust_code
        '
        Me.txt_to_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_to_cust_code.ForeColor = System.Drawing.Color.Black
        Me.txt_to_cust_code.Location = New System.Drawing.Point(86, 25)
        Me.txt_to_cust_code.Name = "txt_to_cust_code"
        Me.txt_to_cust_code.Size = New System.Drawing.Size(112, 20)
        Me.txt_to_cust_code.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(16, 29)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 13)
        Me.Label9.TabIndex = 57
        Me.Label9.Text = "Customer"
        '
        'txt_to_cust_name
        '
        Me.txt_to_cust_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_to_cust_name.Location = New System.Drawing.Point(200, 25)
        Me.txt_to_cust_name.Name = "txt_to_cust_name"
        Me.txt_to_cust_name.ReadOnly = True
        Me.txt_to_cust_name.Size = New System.Drawing.Size(145, 20)
        Me.txt_to_cust_name.TabIndex = 82
        Me.txt_to_cust_name.TabStop = False
        '
        'SalesInvoice2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1143, 678)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.gp_customer)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.usr_sales1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "SalesInvoice2"
        Me.Text = "Sales Invoice(2)"
        Me.gp_customer.ResumeLayout(False)
        Me.gp_customer.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents gp_customer As System.Windows.Forms.GroupBox
    Friend WithEvents txt_cust_code As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_cust_name As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_rmarks As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_date As MaskedBoX
    Friend WithEvents txt_other_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_ref As System.Windows.Forms.TextBox
    Friend WithEvents Button10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents usr_sales1 As usr_sales
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents cmb_users As System.Windows.Forms.ComboBox
    Friend WithEvents btn_add_sales_man As System.Windows.Forms.Button
    Friend WithEvents txt_customer_balance As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lbl_cust_adress As System.Windows.Forms.Label
    Friend WithEvents txt_address As System.Windows.Forms.TextBox
    Friend WithEvents lbl_cust_mobile As System.Windows.Forms.Label
    Friend WithEvents txt_mobile As System.Windows.Forms.TextBox
    Friend WithEvents lbl_currency As System.Windows.Forms.Label
    Friend WithEvents cmb_currency As System.Windows.Forms.ComboBox
    Friend WithEvents txt_rate As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_to_mobile As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_to_address As System.Windows.Forms.TextBox
    Friend WithEvents txt_to_cust_code As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_to_cust_name As System.Windows.Forms.TextBox
    Friend WithEvents cmb_to_country As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmb_shipment As System.Windows.Forms.ComboBox
    Friend WithEvents txt_freight As System.Windows.Forms.TextBox
    Friend WithEvents btn_add_freight As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmb_freight As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_from_country As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btn_add_project As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmb_project As System.Windows.Forms.ComboBox
    Friend WithEvents btn_send_mail As System.Windows.Forms.ToolStripButton
    Friend WithEvents txt_email As System.Windows.Forms.TextBox
    Friend WithEvents lbl_email As System.Windows.Forms.Label
End Class
