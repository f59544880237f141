<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sales_Request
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
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button9 = New System.Windows.Forms.ToolStripButton()
        Me.gp_customer = New System.Windows.Forms.GroupBox()
        Me.txt_email = New System.Windows.Forms.TextBox()
        Me.lbl_email = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.btn_add_sales_man = New System.Windows.Forms.Button()
        Me.cmb_users = New System.Windows.Forms.ComboBox()
        Me.txt_country = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.label9 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_address = New System.Windows.Forms.TextBox()
        Me.txt_phone = New System.Windows.Forms.TextBox()
        Me.txt_mobile = New System.Windows.Forms.TextBox()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbl_currency = New System.Windows.Forms.Label()
        Me.cmb_currency = New System.Windows.Forms.ComboBox()
        Me.txt_rate = New System.Windows.Forms.TextBox()
        Me.txt_due_date = New PrisaVex.MaskedBoX()
        Me.txt_rmarks = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_doc_date = New PrisaVex.MaskedBoX()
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
        Me.gp_customer.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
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
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 84
        Me.Label4.Text = "Mobile"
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
        Me.gp_customer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gp_customer.Controls.Add(Me.txt_email)
        Me.gp_customer.Controls.Add(Me.lbl_email)
        Me.gp_customer.Controls.Add(Me.Button3)
        Me.gp_customer.Controls.Add(Me.btn_add_sales_man)
        Me.gp_customer.Controls.Add(Me.cmb_users)
        Me.gp_customer.Controls.Add(Me.txt_country)
        Me.gp_customer.Controls.Add(Me.Label10)
        Me.gp_customer.Controls.Add(Me.label9)
        Me.gp_customer.Controls.Add(Me.Label5)
        Me.gp_customer.Controls.Add(Me.txt_address)
        Me.gp_customer.Controls.Add(Me.txt_phone)
        Me.gp_customer.Controls.Add(Me.txt_mobile)
        Me.gp_customer.Controls.Add(Me.Label4)
        Me.gp_customer.Controls.Add(Me.txt_cust_code)
        Me.gp_customer.Controls.Add(Me.Label8)
        Me.gp_customer.Controls.Add(Me.txt_cust_name)
        Me.gp_customer.Controls.Add(Me.Label30)
        Me.gp_customer.Location = New System.Drawing.Point(490, 56)
        Me.gp_customer.Name = "gp_customer"
        Me.gp_customer.Size = New System.Drawing.Size(400, 126)
        Me.gp_customer.TabIndex = 88
        Me.gp_customer.TabStop = False
        Me.gp_customer.Text = "Customer Details"
        '
        'txt_email
        '
        Me.txt_email.Location = New System.Drawing.Point(271, 77)
        Me.txt_email.Name = "txt_email"
        Me.txt_email.ReadOnly = True
        Me.txt_email.Size = New System.Drawing.Size(124, 20)
        Me.txt_email.TabIndex = 121
        '
        'lbl_email
        '
        Me.lbl_email.AutoSize = True
        Me.lbl_email.Location = New System.Drawing.Point(213, 81)
        Me.lbl_email.Name = "lbl_email"
        Me.lbl_email.Size = New System.Drawing.Size(35, 13)
        Me.lbl_email.TabIndex = 120
        Me.lbl_email.Text = "EMaill"
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(358, 23)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(36, 24)
        Me.Button3.TabIndex = 116
        Me.Button3.UseVisualStyleBackColor = True
        '
        'btn_add_sales_man
        '
        Me.btn_add_sales_man.Location = New System.Drawing.Point(348, 127)
        Me.btn_add_sales_man.Name = "btn_add_sales_man"
        Me.btn_add_sales_man.Size = New System.Drawing.Size(46, 23)
        Me.btn_add_sales_man.TabIndex = 96
        Me.btn_add_sales_man.Text = "Add"
        Me.btn_add_sales_man.UseVisualStyleBackColor = True
        Me.btn_add_sales_man.Visible = False
        '
        'cmb_users
        '
        Me.cmb_users.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmb_users.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_users.FormattingEnabled = True
        Me.cmb_users.Location = New System.Drawing.Point(84, 128)
        Me.cmb_users.Name = "cmb_users"
        Me.cmb_users.Size = New System.Drawing.Size(261, 21)
        Me.cmb_users.TabIndex = 95
        Me.cmb_users.Visible = False
        '
        'txt_country
        '
        Me.txt_country.Location = New System.Drawing.Point(84, 77)
        Me.txt_country.Name = "txt_country"
        Me.txt_country.Size = New System.Drawing.Size(114, 20)
        Me.txt_country.TabIndex = 91
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(16, 81)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(43, 13)
        Me.Label10.TabIndex = 90
        Me.Label10.Text = "Country"
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(16, 107)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(45, 13)
        Me.label9.TabIndex = 89
        Me.label9.Text = "Address"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(213, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 88
        Me.Label5.Text = "Phone"
        '
        'txt_address
        '
        Me.txt_address.Location = New System.Drawing.Point(84, 103)
        Me.txt_address.Name = "txt_address"
        Me.txt_address.Size = New System.Drawing.Size(311, 20)
        Me.txt_address.TabIndex = 87
        '
        'txt_phone
        '
        Me.txt_phone.Location = New System.Drawing.Point(271, 51)
        Me.txt_phone.Name = "txt_phone"
        Me.txt_phone.Size = New System.Drawing.Size(124, 20)
        Me.txt_phone.TabIndex = 86
        '
        'txt_mobile
        '
        Me.txt_mobile.Location = New System.Drawing.Point(84, 51)
        Me.txt_mobile.Name = "txt_mobile"
        Me.txt_mobile.Size = New System.Drawing.Size(114, 20)
        Me.txt_mobile.TabIndex = 85
        '
        'txt_cust_code
        '
        Me.txt_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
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
        Me.Label8.Size = New System.Drawing.Size(51, 13)
        Me.Label8.TabIndex = 57
        Me.Label8.Text = "Customer"
        '
        'txt_cust_name
        '
        Me.txt_cust_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_cust_name.Location = New System.Drawing.Point(200, 25)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.ReadOnly = True
        Me.txt_cust_name.Size = New System.Drawing.Size(156, 20)
        Me.txt_cust_name.TabIndex = 82
        Me.txt_cust_name.TabStop = False
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(13, 134)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(57, 13)
        Me.Label30.TabIndex = 67
        Me.Label30.Text = "Sales Man"
        Me.Label30.Visible = False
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
        Me.GroupBox1.Controls.Add(Me.lbl_currency)
        Me.GroupBox1.Controls.Add(Me.cmb_currency)
        Me.GroupBox1.Controls.Add(Me.txt_rate)
        Me.GroupBox1.Controls.Add(Me.txt_due_date)
        Me.GroupBox1.Controls.Add(Me.txt_rmarks)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txt_doc_date)
        Me.GroupBox1.Controls.Add(Me.txt_other_ref)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt_doc_ref)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(473, 126)
        Me.GroupBox1.TabIndex = 86
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Document Header"
        '
        'lbl_currency
        '
        Me.lbl_currency.AutoSize = True
        Me.lbl_currency.Location = New System.Drawing.Point(13, 78)
        Me.lbl_currency.Name = "lbl_currency"
        Me.lbl_currency.Size = New System.Drawing.Size(49, 13)
        Me.lbl_currency.TabIndex = 94
        Me.lbl_currency.Text = "Currency"
        '
        'cmb_currency
        '
        Me.cmb_currency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_currency.FormattingEnabled = True
        Me.cmb_currency.Location = New System.Drawing.Point(81, 74)
        Me.cmb_currency.Name = "cmb_currency"
        Me.cmb_currency.Size = New System.Drawing.Size(144, 21)
        Me.cmb_currency.TabIndex = 93
        '
        'txt_rate
        '
        Me.txt_rate.BackColor = System.Drawing.Color.LightGray
        Me.txt_rate.Location = New System.Drawing.Point(228, 74)
        Me.txt_rate.Name = "txt_rate"
        Me.txt_rate.ReadOnly = True
        Me.txt_rate.Size = New System.Drawing.Size(95, 20)
        Me.txt_rate.TabIndex = 92
        Me.txt_rate.TabStop = False
        '
        'txt_due_date
        '
        Me.txt_due_date.Location = New System.Drawing.Point(311, 45)
        Me.txt_due_date.Name = "txt_due_date"
        Me.txt_due_date.Size = New System.Drawing.Size(155, 26)
        Me.txt_due_date.TabIndex = 7
        '
        'txt_rmarks
        '
        Me.txt_rmarks.Location = New System.Drawing.Point(81, 100)
        Me.txt_rmarks.Name = "txt_rmarks"
        Me.txt_rmarks.Size = New System.Drawing.Size(385, 20)
        Me.txt_rmarks.TabIndex = 2
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(13, 104)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(44, 13)
        Me.Label24.TabIndex = 59
        Me.Label24.Text = "Remark"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(226, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "Due Date"
        '
        'txt_doc_date
        '
        Me.txt_doc_date.Location = New System.Drawing.Point(311, 18)
        Me.txt_doc_date.Name = "txt_doc_date"
        Me.txt_doc_date.Size = New System.Drawing.Size(155, 26)
        Me.txt_doc_date.TabIndex = 4
        '
        'txt_other_ref
        '
        Me.txt_other_ref.Location = New System.Drawing.Point(81, 48)
        Me.txt_other_ref.Name = "txt_other_ref"
        Me.txt_other_ref.Size = New System.Drawing.Size(114, 20)
        Me.txt_other_ref.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 52)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "Other Ref."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(226, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Doc Date"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Doc Ref"
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_doc_ref.Location = New System.Drawing.Point(81, 21)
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
        Me.Button10.Image = My.Resources.Resources.[Save]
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
        Me.usr_sales1.Cost_Method = PrisaVex.usr_sales.CostMethod.Average_Cost
        Me.usr_sales1.Currency_Format = Nothing
        Me.usr_sales1.Currency_Rate = 1.0R
        Me.usr_sales1.Default_Price_List_code = Nothing
        Me.usr_sales1.Display_Expire_Item_Information = False
        Me.usr_sales1.dst_doc = Nothing
        Me.usr_sales1.FromEstimation = False
        Me.usr_sales1.Location = New System.Drawing.Point(2, 188)
        Me.usr_sales1.Name = "usr_sales1"
        Me.usr_sales1.Size = New System.Drawing.Size(897, 290)
        Me.usr_sales1.Supp_Cust_Code = Nothing
        Me.usr_sales1.TabIndex = 87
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
        Me.ToolStrip1.Size = New System.Drawing.Size(902, 53)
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
        'Sales_Request
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(902, 478)
        Me.Controls.Add(Me.gp_customer)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.usr_sales1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "Sales_Request"
        Me.Text = "Sales Request"
        Me.gp_customer.ResumeLayout(False)
        Me.gp_customer.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents gp_customer As System.Windows.Forms.GroupBox
    Friend WithEvents txt_country As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents label9 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents txt_address As TextBox
    Friend WithEvents txt_phone As TextBox
    Friend WithEvents txt_mobile As TextBox
    Friend WithEvents txt_cust_code As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txt_cust_name As TextBox
    Friend WithEvents Button1 As ToolStripButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txt_due_date As MaskedBoX
    Friend WithEvents txt_rmarks As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents txt_doc_date As MaskedBoX
    Friend WithEvents txt_other_ref As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_doc_ref As TextBox
    Friend WithEvents Button10 As ToolStripButton
    Friend WithEvents closebutton As ToolStripButton
    Friend WithEvents Button16 As ToolStripButton
    Friend WithEvents usr_sales1 As usr_sales
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btn_add_sales_man As Button
    Friend WithEvents cmb_users As ComboBox
    Friend WithEvents Label30 As Label
    Friend WithEvents Button3 As Button
    Friend WithEvents lbl_currency As Label
    Friend WithEvents cmb_currency As ComboBox
    Friend WithEvents txt_rate As TextBox
    Friend WithEvents btn_send_mail As ToolStripButton
    Friend WithEvents txt_email As TextBox
    Friend WithEvents lbl_email As Label
End Class
