<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sales_Qu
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.Button9 = New System.Windows.Forms.ToolStripButton()
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.btn_approved = New System.Windows.Forms.ToolStripButton()
        Me.btn_send_mail = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbl_inventory = New System.Windows.Forms.Label()
        Me.cmb_inventory = New System.Windows.Forms.ComboBox()
        Me.lbl_rate = New System.Windows.Forms.Label()
        Me.txt_rate = New System.Windows.Forms.TextBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.txt_lpo = New System.Windows.Forms.TextBox()
        Me.lbl_lpo_ref = New System.Windows.Forms.Label()
        Me.lbl_currency = New System.Windows.Forms.Label()
        Me.cmb_currency = New System.Windows.Forms.ComboBox()
        Me.txt_lpo_date = New PrisaVex.MaskedBoX()
        Me.txt_rmarks = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txt_doc_date = New PrisaVex.MaskedBoX()
        Me.txt_other_ref = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.gp_customer = New System.Windows.Forms.GroupBox()
        Me.lbl_receipt_voucher = New System.Windows.Forms.LinkLabel()
        Me.lbl_customer_report = New System.Windows.Forms.LinkLabel()
        Me.lbl_edit_customer = New System.Windows.Forms.LinkLabel()
        Me.lbl_add_new = New System.Windows.Forms.LinkLabel()
        Me.btn_add_sales_man = New System.Windows.Forms.Button()
        Me.cmb_users = New System.Windows.Forms.ComboBox()
        Me.txt_sales_name = New System.Windows.Forms.TextBox()
        Me.txt_sales_man = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cmb_address = New System.Windows.Forms.ComboBox()
        Me.label9 = New System.Windows.Forms.Label()
        Me.btn_terms = New System.Windows.Forms.Button()
        Me.lbl_terms = New System.Windows.Forms.Label()
        Me.btn_find_customer = New System.Windows.Forms.Button()
        Me.txt_country = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_address = New System.Windows.Forms.TextBox()
        Me.txt_phone = New System.Windows.Forms.TextBox()
        Me.txt_mobile = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.txt_email = New System.Windows.Forms.TextBox()
        Me.lbl_email = New System.Windows.Forms.Label()
        Me.UsrDocumentTransactions2 = New PrisaVex.UsrDocumentTransactions()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gp_customer.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.Button10, Me.Button1, Me.Button9, Me.Button15, Me.btn_approved, Me.closebutton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1098, 53)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Button16
        '
        Me.Button16.AutoSize = False
        Me.Button16.BackColor = System.Drawing.Color.Transparent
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
        'Button10
        '
        Me.Button10.AutoSize = False
        Me.Button10.BackColor = System.Drawing.Color.Transparent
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
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.Transparent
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
        'btn_approved
        '
        Me.btn_approved.BackColor = System.Drawing.Color.Transparent
        Me.btn_approved.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_approved.ForeColor = System.Drawing.Color.Black
        Me.btn_approved.Image = My.Resources.Resources.icons8_checked_32
        Me.btn_approved.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_approved.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_approved.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_approved.Name = "btn_approved"
        Me.btn_approved.Size = New System.Drawing.Size(96, 50)
        Me.btn_approved.Text = "Approved"
        Me.btn_approved.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_approved.Visible = False
        '
        'btn_send_mail
        '
        Me.btn_send_mail.BackColor = System.Drawing.Color.Transparent
        Me.btn_send_mail.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_send_mail.ForeColor = System.Drawing.Color.Black
        Me.btn_send_mail.Image = My.Resources.Resources.icons8_send_email_24
        Me.btn_send_mail.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_send_mail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_send_mail.Name = "btn_send_mail"
        Me.btn_send_mail.Size = New System.Drawing.Size(65, 50)
        Me.btn_send_mail.Text = "E-Mail"
        Me.btn_send_mail.Visible = False
        '
        'closebutton
        '
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.BackColor = System.Drawing.Color.Transparent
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbl_inventory)
        Me.GroupBox1.Controls.Add(Me.cmb_inventory)
        Me.GroupBox1.Controls.Add(Me.lbl_rate)
        Me.GroupBox1.Controls.Add(Me.txt_rate)
        Me.GroupBox1.Controls.Add(Me.LinkLabel1)
        Me.GroupBox1.Controls.Add(Me.txt_lpo)
        Me.GroupBox1.Controls.Add(Me.lbl_lpo_ref)
        Me.GroupBox1.Controls.Add(Me.lbl_currency)
        Me.GroupBox1.Controls.Add(Me.cmb_currency)
        Me.GroupBox1.Controls.Add(Me.txt_lpo_date)
        Me.GroupBox1.Controls.Add(Me.txt_rmarks)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.txt_doc_date)
        Me.GroupBox1.Controls.Add(Me.txt_other_ref)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt_doc_ref)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 59)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(530, 202)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Document"
        '
        'lbl_inventory
        '
        Me.lbl_inventory.AutoSize = True
        Me.lbl_inventory.Location = New System.Drawing.Point(12, 130)
        Me.lbl_inventory.Name = "lbl_inventory"
        Me.lbl_inventory.Size = New System.Drawing.Size(32, 13)
        Me.lbl_inventory.TabIndex = 118
        Me.lbl_inventory.Text = "Store"
        '
        'cmb_inventory
        '
        Me.cmb_inventory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_inventory.FormattingEnabled = True
        Me.cmb_inventory.Location = New System.Drawing.Point(81, 126)
        Me.cmb_inventory.Name = "cmb_inventory"
        Me.cmb_inventory.Size = New System.Drawing.Size(438, 21)
        Me.cmb_inventory.TabIndex = 5
        '
        'lbl_rate
        '
        Me.lbl_rate.AutoSize = True
        Me.lbl_rate.Location = New System.Drawing.Point(331, 104)
        Me.lbl_rate.Name = "lbl_rate"
        Me.lbl_rate.Size = New System.Drawing.Size(30, 13)
        Me.lbl_rate.TabIndex = 116
        Me.lbl_rate.Text = "Rate"
        '
        'txt_rate
        '
        Me.txt_rate.BackColor = System.Drawing.Color.LightGray
        Me.txt_rate.Location = New System.Drawing.Point(383, 100)
        Me.txt_rate.Name = "txt_rate"
        Me.txt_rate.ReadOnly = True
        Me.txt_rate.Size = New System.Drawing.Size(136, 20)
        Me.txt_rate.TabIndex = 115
        Me.txt_rate.TabStop = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Image = My.Resources.Resources.icons8_info_24__1_
        Me.LinkLabel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabel1.Location = New System.Drawing.Point(198, 19)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(151, 22)
        Me.LinkLabel1.TabIndex = 114
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Document Information"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_lpo
        '
        Me.txt_lpo.Location = New System.Drawing.Point(81, 74)
        Me.txt_lpo.Name = "txt_lpo"
        Me.txt_lpo.Size = New System.Drawing.Size(139, 20)
        Me.txt_lpo.TabIndex = 2
        '
        'lbl_lpo_ref
        '
        Me.lbl_lpo_ref.AutoSize = True
        Me.lbl_lpo_ref.Location = New System.Drawing.Point(12, 78)
        Me.lbl_lpo_ref.Name = "lbl_lpo_ref"
        Me.lbl_lpo_ref.Size = New System.Drawing.Size(51, 13)
        Me.lbl_lpo_ref.TabIndex = 99
        Me.lbl_lpo_ref.Text = "LPO Ref."
        '
        'lbl_currency
        '
        Me.lbl_currency.AutoSize = True
        Me.lbl_currency.Location = New System.Drawing.Point(12, 104)
        Me.lbl_currency.Name = "lbl_currency"
        Me.lbl_currency.Size = New System.Drawing.Size(49, 13)
        Me.lbl_currency.TabIndex = 97
        Me.lbl_currency.Text = "Currency"
        '
        'cmb_currency
        '
        Me.cmb_currency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_currency.FormattingEnabled = True
        Me.cmb_currency.Location = New System.Drawing.Point(81, 100)
        Me.cmb_currency.Name = "cmb_currency"
        Me.cmb_currency.Size = New System.Drawing.Size(239, 21)
        Me.cmb_currency.TabIndex = 4
        '
        'txt_lpo_date
        '
        Me.txt_lpo_date.Location = New System.Drawing.Point(383, 70)
        Me.txt_lpo_date.Name = "txt_lpo_date"
        Me.txt_lpo_date.Size = New System.Drawing.Size(136, 26)
        Me.txt_lpo_date.TabIndex = 3
        '
        'txt_rmarks
        '
        Me.txt_rmarks.Location = New System.Drawing.Point(81, 153)
        Me.txt_rmarks.Multiline = True
        Me.txt_rmarks.Name = "txt_rmarks"
        Me.txt_rmarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_rmarks.Size = New System.Drawing.Size(438, 39)
        Me.txt_rmarks.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(331, 78)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 13)
        Me.Label7.TabIndex = 55
        Me.Label7.Text = "Due Date"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(12, 157)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(49, 13)
        Me.Label24.TabIndex = 59
        Me.Label24.Text = "Remarks"
        '
        'txt_doc_date
        '
        Me.txt_doc_date.Location = New System.Drawing.Point(383, 18)
        Me.txt_doc_date.Name = "txt_doc_date"
        Me.txt_doc_date.Size = New System.Drawing.Size(136, 26)
        Me.txt_doc_date.TabIndex = 1
        '
        'txt_other_ref
        '
        Me.txt_other_ref.Location = New System.Drawing.Point(81, 48)
        Me.txt_other_ref.Name = "txt_other_ref"
        Me.txt_other_ref.Size = New System.Drawing.Size(139, 20)
        Me.txt_other_ref.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 52)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "Reference"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(291, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Quotation Date"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Quotation No."
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.BackColor = System.Drawing.Color.White
        Me.txt_doc_ref.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_doc_ref.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txt_doc_ref.Location = New System.Drawing.Point(92, 21)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.ReadOnly = True
        Me.txt_doc_ref.Size = New System.Drawing.Size(100, 20)
        Me.txt_doc_ref.TabIndex = 112
        Me.txt_doc_ref.TabStop = False
        Me.txt_doc_ref.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'gp_customer
        '
        Me.gp_customer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gp_customer.Controls.Add(Me.lbl_receipt_voucher)
        Me.gp_customer.Controls.Add(Me.lbl_customer_report)
        Me.gp_customer.Controls.Add(Me.lbl_edit_customer)
        Me.gp_customer.Controls.Add(Me.lbl_add_new)
        Me.gp_customer.Controls.Add(Me.btn_add_sales_man)
        Me.gp_customer.Controls.Add(Me.cmb_users)
        Me.gp_customer.Controls.Add(Me.txt_sales_name)
        Me.gp_customer.Controls.Add(Me.txt_sales_man)
        Me.gp_customer.Controls.Add(Me.Label30)
        Me.gp_customer.Controls.Add(Me.cmb_address)
        Me.gp_customer.Controls.Add(Me.label9)
        Me.gp_customer.Controls.Add(Me.btn_terms)
        Me.gp_customer.Controls.Add(Me.lbl_terms)
        Me.gp_customer.Controls.Add(Me.btn_find_customer)
        Me.gp_customer.Controls.Add(Me.txt_country)
        Me.gp_customer.Controls.Add(Me.Label10)
        Me.gp_customer.Controls.Add(Me.Label5)
        Me.gp_customer.Controls.Add(Me.txt_address)
        Me.gp_customer.Controls.Add(Me.txt_phone)
        Me.gp_customer.Controls.Add(Me.txt_mobile)
        Me.gp_customer.Controls.Add(Me.Label4)
        Me.gp_customer.Controls.Add(Me.txt_cust_code)
        Me.gp_customer.Controls.Add(Me.Label8)
        Me.gp_customer.Controls.Add(Me.txt_cust_name)
        Me.gp_customer.Controls.Add(Me.txt_email)
        Me.gp_customer.Controls.Add(Me.lbl_email)
        Me.gp_customer.Location = New System.Drawing.Point(547, 59)
        Me.gp_customer.Name = "gp_customer"
        Me.gp_customer.Size = New System.Drawing.Size(539, 202)
        Me.gp_customer.TabIndex = 2
        Me.gp_customer.TabStop = False
        Me.gp_customer.Text = "Customer"
        '
        'lbl_receipt_voucher
        '
        Me.lbl_receipt_voucher.AutoSize = True
        Me.lbl_receipt_voucher.Location = New System.Drawing.Point(417, 23)
        Me.lbl_receipt_voucher.Name = "lbl_receipt_voucher"
        Me.lbl_receipt_voucher.Size = New System.Drawing.Size(86, 13)
        Me.lbl_receipt_voucher.TabIndex = 140
        Me.lbl_receipt_voucher.TabStop = True
        Me.lbl_receipt_voucher.Text = "Receipt Voucher"
        '
        'lbl_customer_report
        '
        Me.lbl_customer_report.AutoSize = True
        Me.lbl_customer_report.Location = New System.Drawing.Point(417, 50)
        Me.lbl_customer_report.Name = "lbl_customer_report"
        Me.lbl_customer_report.Size = New System.Drawing.Size(86, 13)
        Me.lbl_customer_report.TabIndex = 141
        Me.lbl_customer_report.TabStop = True
        Me.lbl_customer_report.Text = "Customer Report"
        '
        'lbl_edit_customer
        '
        Me.lbl_edit_customer.AutoSize = True
        Me.lbl_edit_customer.Location = New System.Drawing.Point(417, 77)
        Me.lbl_edit_customer.Name = "lbl_edit_customer"
        Me.lbl_edit_customer.Size = New System.Drawing.Size(72, 13)
        Me.lbl_edit_customer.TabIndex = 142
        Me.lbl_edit_customer.TabStop = True
        Me.lbl_edit_customer.Text = "Edit Customer"
        '
        'lbl_add_new
        '
        Me.lbl_add_new.Image = My.Resources.Resources.add16x16
        Me.lbl_add_new.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl_add_new.Location = New System.Drawing.Point(417, 111)
        Me.lbl_add_new.Name = "lbl_add_new"
        Me.lbl_add_new.Size = New System.Drawing.Size(116, 21)
        Me.lbl_add_new.TabIndex = 143
        Me.lbl_add_new.TabStop = True
        Me.lbl_add_new.Text = "Add New Customer"
        Me.lbl_add_new.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn_add_sales_man
        '
        Me.btn_add_sales_man.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_add_sales_man.Location = New System.Drawing.Point(380, 110)
        Me.btn_add_sales_man.Name = "btn_add_sales_man"
        Me.btn_add_sales_man.Size = New System.Drawing.Size(26, 22)
        Me.btn_add_sales_man.TabIndex = 10
        Me.btn_add_sales_man.Text = "+"
        Me.btn_add_sales_man.UseVisualStyleBackColor = True
        '
        'cmb_users
        '
        Me.cmb_users.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_users.FormattingEnabled = True
        Me.cmb_users.Location = New System.Drawing.Point(96, 140)
        Me.cmb_users.Name = "cmb_users"
        Me.cmb_users.Size = New System.Drawing.Size(310, 21)
        Me.cmb_users.TabIndex = 11
        Me.cmb_users.Visible = False
        '
        'txt_sales_name
        '
        Me.txt_sales_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_sales_name.Location = New System.Drawing.Point(213, 111)
        Me.txt_sales_name.Name = "txt_sales_name"
        Me.txt_sales_name.ReadOnly = True
        Me.txt_sales_name.Size = New System.Drawing.Size(161, 20)
        Me.txt_sales_name.TabIndex = 139
        Me.txt_sales_name.TabStop = False
        '
        'txt_sales_man
        '
        Me.txt_sales_man.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_sales_man.ForeColor = System.Drawing.Color.Black
        Me.txt_sales_man.Location = New System.Drawing.Point(96, 111)
        Me.txt_sales_man.Name = "txt_sales_man"
        Me.txt_sales_man.ReadOnly = True
        Me.txt_sales_man.Size = New System.Drawing.Size(111, 20)
        Me.txt_sales_man.TabIndex = 138
        Me.txt_sales_man.TabStop = False
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(15, 115)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(56, 13)
        Me.Label30.TabIndex = 137
        Me.Label30.Text = "Sales Man"
        '
        'cmb_address
        '
        Me.cmb_address.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_address.FormattingEnabled = True
        Me.cmb_address.Location = New System.Drawing.Point(96, 53)
        Me.cmb_address.Name = "cmb_address"
        Me.cmb_address.Size = New System.Drawing.Size(310, 21)
        Me.cmb_address.TabIndex = 8
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(15, 57)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(45, 13)
        Me.label9.TabIndex = 89
        Me.label9.Text = "Address"
        '
        'btn_terms
        '
        Me.btn_terms.Location = New System.Drawing.Point(96, 167)
        Me.btn_terms.Name = "btn_terms"
        Me.btn_terms.Size = New System.Drawing.Size(310, 23)
        Me.btn_terms.TabIndex = 12
        Me.btn_terms.Text = "..."
        Me.btn_terms.UseVisualStyleBackColor = True
        '
        'lbl_terms
        '
        Me.lbl_terms.AutoSize = True
        Me.lbl_terms.Location = New System.Drawing.Point(15, 172)
        Me.lbl_terms.Name = "lbl_terms"
        Me.lbl_terms.Size = New System.Drawing.Size(67, 13)
        Me.lbl_terms.TabIndex = 99
        Me.lbl_terms.Text = "Terms-Cond."
        '
        'btn_find_customer
        '
        Me.btn_find_customer.Image = My.Resources.Resources.icons8_search_16
        Me.btn_find_customer.Location = New System.Drawing.Point(370, 22)
        Me.btn_find_customer.Name = "btn_find_customer"
        Me.btn_find_customer.Size = New System.Drawing.Size(36, 24)
        Me.btn_find_customer.TabIndex = 7
        Me.btn_find_customer.UseVisualStyleBackColor = True
        '
        'txt_country
        '
        Me.txt_country.Location = New System.Drawing.Point(0, 0)
        Me.txt_country.Name = "txt_country"
        Me.txt_country.Size = New System.Drawing.Size(100, 20)
        Me.txt_country.TabIndex = 132
        Me.txt_country.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(43, 13)
        Me.Label10.TabIndex = 131
        Me.Label10.Text = "Country"
        Me.Label10.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 130
        Me.Label5.Text = "Phone"
        Me.Label5.Visible = False
        '
        'txt_address
        '
        Me.txt_address.Location = New System.Drawing.Point(0, 0)
        Me.txt_address.Multiline = True
        Me.txt_address.Name = "txt_address"
        Me.txt_address.Size = New System.Drawing.Size(100, 40)
        Me.txt_address.TabIndex = 129
        Me.txt_address.Visible = False
        '
        'txt_phone
        '
        Me.txt_phone.Location = New System.Drawing.Point(0, 0)
        Me.txt_phone.Name = "txt_phone"
        Me.txt_phone.Size = New System.Drawing.Size(100, 20)
        Me.txt_phone.TabIndex = 128
        Me.txt_phone.Visible = False
        '
        'txt_mobile
        '
        Me.txt_mobile.Location = New System.Drawing.Point(96, 82)
        Me.txt_mobile.Name = "txt_mobile"
        Me.txt_mobile.Size = New System.Drawing.Size(111, 20)
        Me.txt_mobile.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 86)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 84
        Me.Label4.Text = "Mobile"
        '
        'txt_cust_code
        '
        Me.txt_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_cust_code.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txt_cust_code.ForeColor = System.Drawing.Color.Black
        Me.txt_cust_code.Location = New System.Drawing.Point(96, 24)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.Size = New System.Drawing.Size(111, 20)
        Me.txt_cust_code.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(15, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 13)
        Me.Label8.TabIndex = 57
        Me.Label8.Text = "Customer"
        '
        'txt_cust_name
        '
        Me.txt_cust_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_cust_name.Location = New System.Drawing.Point(213, 24)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.ReadOnly = True
        Me.txt_cust_name.Size = New System.Drawing.Size(151, 20)
        Me.txt_cust_name.TabIndex = 82
        Me.txt_cust_name.TabStop = False
        '
        'txt_email
        '
        Me.txt_email.Location = New System.Drawing.Point(0, 0)
        Me.txt_email.Name = "txt_email"
        Me.txt_email.ReadOnly = True
        Me.txt_email.Size = New System.Drawing.Size(100, 20)
        Me.txt_email.TabIndex = 121
        Me.txt_email.Visible = False
        '
        'lbl_email
        '
        Me.lbl_email.AutoSize = True
        Me.lbl_email.Location = New System.Drawing.Point(0, 0)
        Me.lbl_email.Name = "lbl_email"
        Me.lbl_email.Size = New System.Drawing.Size(32, 13)
        Me.lbl_email.TabIndex = 120
        Me.lbl_email.Text = "Email"
        Me.lbl_email.Visible = False
        '
        'UsrDocumentTransactions2
        '
        Me.UsrDocumentTransactions2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UsrDocumentTransactions2.BackColor = System.Drawing.Color.White
        Me.UsrDocumentTransactions2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UsrDocumentTransactions2.Currency_Format = "F2"
        Me.UsrDocumentTransactions2.DocumentMaster = Nothing
        Me.UsrDocumentTransactions2.HideBatchDateColumns = True
        Me.UsrDocumentTransactions2.Location = New System.Drawing.Point(11, 267)
        Me.UsrDocumentTransactions2.Name = "UsrDocumentTransactions2"
        Me.UsrDocumentTransactions2.purchaseexpireiteminfo = False
        Me.UsrDocumentTransactions2.salesexpireiteminfo = False
        Me.UsrDocumentTransactions2.selectedBranchCode = Nothing
        Me.UsrDocumentTransactions2.selectedInventoryCode = Nothing
        Me.UsrDocumentTransactions2.selectedPriceList = Nothing
        Me.UsrDocumentTransactions2.Size = New System.Drawing.Size(1075, 291)
        Me.UsrDocumentTransactions2.TabIndex = 13
        Me.UsrDocumentTransactions2.UseAlternatingRowStyle = True
        Me.UsrDocumentTransactions2.UseReadOnlyColumnBackColor = True
        '
        'Sales_Qu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1098, 570)
        Me.Controls.Add(Me.UsrDocumentTransactions2)
        Me.Controls.Add(Me.gp_customer)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MinimumSize = New System.Drawing.Size(980, 560)
        Me.Name = "Sales_Qu"
        Me.Text = "Sales Quotation"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gp_customer.ResumeLayout(False)
        Me.gp_customer.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Button16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_approved As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_send_mail As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_inventory As System.Windows.Forms.Label
    Friend WithEvents cmb_inventory As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_rate As System.Windows.Forms.Label
    Friend WithEvents txt_rate As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents txt_lpo As System.Windows.Forms.TextBox
    Friend WithEvents lbl_lpo_ref As System.Windows.Forms.Label
    Friend WithEvents lbl_currency As System.Windows.Forms.Label
    Friend WithEvents cmb_currency As System.Windows.Forms.ComboBox
    Friend WithEvents txt_lpo_date As PrisaVex.MaskedBoX
    Friend WithEvents txt_rmarks As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_date As PrisaVex.MaskedBoX
    Friend WithEvents txt_other_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_ref As System.Windows.Forms.TextBox
    Friend WithEvents gp_customer As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_receipt_voucher As System.Windows.Forms.LinkLabel
    Friend WithEvents lbl_customer_report As System.Windows.Forms.LinkLabel
    Friend WithEvents lbl_edit_customer As System.Windows.Forms.LinkLabel
    Friend WithEvents lbl_add_new As System.Windows.Forms.LinkLabel
    Friend WithEvents btn_add_sales_man As System.Windows.Forms.Button
    Friend WithEvents cmb_users As System.Windows.Forms.ComboBox
    Friend WithEvents txt_sales_name As System.Windows.Forms.TextBox
    Friend WithEvents txt_sales_man As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents cmb_address As System.Windows.Forms.ComboBox
    Friend WithEvents label9 As System.Windows.Forms.Label
    Friend WithEvents btn_terms As System.Windows.Forms.Button
    Friend WithEvents lbl_terms As System.Windows.Forms.Label
    Friend WithEvents btn_find_customer As System.Windows.Forms.Button
    Friend WithEvents txt_country As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_address As System.Windows.Forms.TextBox
    Friend WithEvents txt_phone As System.Windows.Forms.TextBox
    Friend WithEvents txt_mobile As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_cust_code As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_cust_name As System.Windows.Forms.TextBox
    Friend WithEvents txt_email As System.Windows.Forms.TextBox
    Friend WithEvents lbl_email As System.Windows.Forms.Label
    Friend WithEvents UsrDocumentTransactions2 As PrisaVex.UsrDocumentTransactions
End Class
