<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_concert_invoice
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
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.btn_print_quotation = New System.Windows.Forms.ToolStripButton()
        Me.btn_print_insurance = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lbl_edit_customer = New System.Windows.Forms.LinkLabel()
        Me.lbl_customer_name = New System.Windows.Forms.Label()
        Me.lbl_cpr = New System.Windows.Forms.Label()
        Me.lbl_total_rest_package = New System.Windows.Forms.Label()
        Me.lbl_alert = New System.Windows.Forms.Label()
        Me.txt_other_ref = New System.Windows.Forms.TextBox()
        Me.btn_new_customer = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lbl_hall_package_price = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cmb_hall_package = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lbl_restaurant_price = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lbl_package_price = New System.Windows.Forms.Label()
        Me.cmb_restaurant_package = New System.Windows.Forms.ComboBox()
        Me.cmb_photograph_package = New System.Windows.Forms.ComboBox()
        Me.dt_doc_date = New System.Windows.Forms.DateTimePicker()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt_mobile = New System.Windows.Forms.TextBox()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmb_restaurant = New System.Windows.Forms.ComboBox()
        Me.cmb_photographer = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_guest_count = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dt_partydate = New System.Windows.Forms.DateTimePicker()
        Me.cmb_halls = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lbl_pay_now = New System.Windows.Forms.Label()
        Me.txt_pay_now = New System.Windows.Forms.TextBox()
        Me.lbl_payment_method = New System.Windows.Forms.Label()
        Me.cmb_payment = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lbl_total_doc = New System.Windows.Forms.Label()
        Me.txt_total_doc = New System.Windows.Forms.TextBox()
        Me.lbl_insurance = New System.Windows.Forms.Label()
        Me.txt_extars = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lbl_customer_report = New System.Windows.Forms.LinkLabel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txt_insurance = New System.Windows.Forms.TextBox()
        Me.txt_total_paid = New System.Windows.Forms.TextBox()
        Me.txt_balance_due = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.lbl_receipt_voucher = New System.Windows.Forms.LinkLabel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txt_net_amt = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_vat_amt = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_discount = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.txt_amt_before_vat = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.usr_sales1 = New PrisaVex.usr_sales()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.Button10, Me.Button1, Me.Button9, Me.Button15, Me.closebutton, Me.btn_print_quotation, Me.btn_print_insurance})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 0, 1, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1299, 65)
        Me.ToolStrip1.TabIndex = 86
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
        Me.Button16.Size = New System.Drawing.Size(75, 51)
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
        Me.Button15.Size = New System.Drawing.Size(124, 62)
        Me.Button15.Text = "Print Contract"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.closebutton.Size = New System.Drawing.Size(70, 62)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_print_quotation
        '
        Me.btn_print_quotation.BackColor = System.Drawing.Color.Transparent
        Me.btn_print_quotation.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_print_quotation.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_print_quotation.ForeColor = System.Drawing.Color.Black
        Me.btn_print_quotation.Image = My.Resources.Resources.Printer
        Me.btn_print_quotation.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_print_quotation.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_print_quotation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_print_quotation.Name = "btn_print_quotation"
        Me.btn_print_quotation.Size = New System.Drawing.Size(132, 62)
        Me.btn_print_quotation.Text = "Print Quotation"
        Me.btn_print_quotation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_print_insurance
        '
        Me.btn_print_insurance.BackColor = System.Drawing.Color.Transparent
        Me.btn_print_insurance.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_print_insurance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_print_insurance.ForeColor = System.Drawing.Color.Black
        Me.btn_print_insurance.Image = My.Resources.Resources.Printer
        Me.btn_print_insurance.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_print_insurance.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_print_insurance.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_print_insurance.Name = "btn_print_insurance"
        Me.btn_print_insurance.Size = New System.Drawing.Size(134, 62)
        Me.btn_print_insurance.Text = "Print Insurance"
        Me.btn_print_insurance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_print_insurance.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox1.Size = New System.Drawing.Size(1299, 380)
        Me.GroupBox1.TabIndex = 87
        Me.GroupBox1.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox5.Controls.Add(Me.lbl_edit_customer)
        Me.GroupBox5.Controls.Add(Me.lbl_customer_name)
        Me.GroupBox5.Controls.Add(Me.lbl_cpr)
        Me.GroupBox5.Controls.Add(Me.lbl_total_rest_package)
        Me.GroupBox5.Controls.Add(Me.lbl_alert)
        Me.GroupBox5.Controls.Add(Me.txt_other_ref)
        Me.GroupBox5.Controls.Add(Me.btn_new_customer)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.lbl_hall_package_price)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.cmb_hall_package)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Controls.Add(Me.lbl_restaurant_price)
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.lbl_package_price)
        Me.GroupBox5.Controls.Add(Me.cmb_restaurant_package)
        Me.GroupBox5.Controls.Add(Me.cmb_photograph_package)
        Me.GroupBox5.Controls.Add(Me.dt_doc_date)
        Me.GroupBox5.Controls.Add(Me.Label15)
        Me.GroupBox5.Controls.Add(Me.txt_mobile)
        Me.GroupBox5.Controls.Add(Me.txt_cust_code)
        Me.GroupBox5.Controls.Add(Me.txt_cust_name)
        Me.GroupBox5.Controls.Add(Me.Button3)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.txt_doc_ref)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Controls.Add(Me.cmb_restaurant)
        Me.GroupBox5.Controls.Add(Me.cmb_photographer)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.txt_guest_count)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.dt_partydate)
        Me.GroupBox5.Controls.Add(Me.cmb_halls)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Location = New System.Drawing.Point(9, 14)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox5.Size = New System.Drawing.Size(575, 359)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        '
        'lbl_edit_customer
        '
        Me.lbl_edit_customer.AutoSize = True
        Me.lbl_edit_customer.Location = New System.Drawing.Point(275, 87)
        Me.lbl_edit_customer.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_edit_customer.Name = "lbl_edit_customer"
        Me.lbl_edit_customer.Size = New System.Drawing.Size(96, 17)
        Me.lbl_edit_customer.TabIndex = 142
        Me.lbl_edit_customer.TabStop = True
        Me.lbl_edit_customer.Text = "Edit Customer"
        '
        'lbl_customer_name
        '
        Me.lbl_customer_name.AutoSize = True
        Me.lbl_customer_name.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_customer_name.ForeColor = System.Drawing.Color.Blue
        Me.lbl_customer_name.Location = New System.Drawing.Point(266, 42)
        Me.lbl_customer_name.Name = "lbl_customer_name"
        Me.lbl_customer_name.Size = New System.Drawing.Size(34, 13)
        Me.lbl_customer_name.TabIndex = 138
        Me.lbl_customer_name.Text = "Name"
        '
        'lbl_cpr
        '
        Me.lbl_cpr.AutoSize = True
        Me.lbl_cpr.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_cpr.ForeColor = System.Drawing.Color.Blue
        Me.lbl_cpr.Location = New System.Drawing.Point(183, 42)
        Me.lbl_cpr.Name = "lbl_cpr"
        Me.lbl_cpr.Size = New System.Drawing.Size(44, 13)
        Me.lbl_cpr.TabIndex = 137
        Me.lbl_cpr.Text = "CPR No"
        '
        'lbl_total_rest_package
        '
        Me.lbl_total_rest_package.AutoSize = True
        Me.lbl_total_rest_package.ForeColor = System.Drawing.Color.Blue
        Me.lbl_total_rest_package.Location = New System.Drawing.Point(493, 330)
        Me.lbl_total_rest_package.Name = "lbl_total_rest_package"
        Me.lbl_total_rest_package.Size = New System.Drawing.Size(44, 17)
        Me.lbl_total_rest_package.TabIndex = 136
        Me.lbl_total_rest_package.Text = "0.000"
        '
        'lbl_alert
        '
        Me.lbl_alert.AutoSize = True
        Me.lbl_alert.BackColor = System.Drawing.Color.White
        Me.lbl_alert.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_alert.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_alert.ForeColor = System.Drawing.Color.Red
        Me.lbl_alert.Location = New System.Drawing.Point(423, 178)
        Me.lbl_alert.Name = "lbl_alert"
        Me.lbl_alert.Size = New System.Drawing.Size(35, 17)
        Me.lbl_alert.TabIndex = 133
        Me.lbl_alert.Text = "???"
        Me.lbl_alert.Visible = False
        '
        'txt_other_ref
        '
        Me.txt_other_ref.Location = New System.Drawing.Point(430, 17)
        Me.txt_other_ref.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_other_ref.Name = "txt_other_ref"
        Me.txt_other_ref.ReadOnly = True
        Me.txt_other_ref.Size = New System.Drawing.Size(121, 22)
        Me.txt_other_ref.TabIndex = 132
        '
        'btn_new_customer
        '
        Me.btn_new_customer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_new_customer.FlatAppearance.BorderSize = 0
        Me.btn_new_customer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_new_customer.Image = My.Resources.Resources.delete16
        Me.btn_new_customer.Location = New System.Drawing.Point(123, 57)
        Me.btn_new_customer.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_new_customer.Name = "btn_new_customer"
        Me.btn_new_customer.Size = New System.Drawing.Size(20, 21)
        Me.btn_new_customer.TabIndex = 131
        Me.btn_new_customer.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.Blue
        Me.Label19.Location = New System.Drawing.Point(428, 151)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(40, 17)
        Me.Label19.TabIndex = 130
        Me.Label19.Text = "Price"
        '
        'lbl_hall_package_price
        '
        Me.lbl_hall_package_price.AutoSize = True
        Me.lbl_hall_package_price.ForeColor = System.Drawing.Color.Blue
        Me.lbl_hall_package_price.Location = New System.Drawing.Point(493, 151)
        Me.lbl_hall_package_price.Name = "lbl_hall_package_price"
        Me.lbl_hall_package_price.Size = New System.Drawing.Size(44, 17)
        Me.lbl_hall_package_price.TabIndex = 129
        Me.lbl_hall_package_price.Text = "0.000"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 151)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(91, 17)
        Me.Label18.TabIndex = 128
        Me.Label18.Text = "Hall Package"
        '
        'cmb_hall_package
        '
        Me.cmb_hall_package.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_hall_package.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_hall_package.FormattingEnabled = True
        Me.cmb_hall_package.Location = New System.Drawing.Point(147, 146)
        Me.cmb_hall_package.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmb_hall_package.Name = "cmb_hall_package"
        Me.cmb_hall_package.Size = New System.Drawing.Size(276, 24)
        Me.cmb_hall_package.TabIndex = 7
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.Blue
        Me.Label16.Location = New System.Drawing.Point(428, 303)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 17)
        Me.Label16.TabIndex = 126
        Me.Label16.Text = "Price"
        '
        'lbl_restaurant_price
        '
        Me.lbl_restaurant_price.AutoSize = True
        Me.lbl_restaurant_price.ForeColor = System.Drawing.Color.Blue
        Me.lbl_restaurant_price.Location = New System.Drawing.Point(493, 303)
        Me.lbl_restaurant_price.Name = "lbl_restaurant_price"
        Me.lbl_restaurant_price.Size = New System.Drawing.Size(44, 17)
        Me.lbl_restaurant_price.TabIndex = 125
        Me.lbl_restaurant_price.Text = "0.000"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Blue
        Me.Label17.Location = New System.Drawing.Point(428, 242)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(40, 17)
        Me.Label17.TabIndex = 124
        Me.Label17.Text = "Price"
        '
        'lbl_package_price
        '
        Me.lbl_package_price.AutoSize = True
        Me.lbl_package_price.ForeColor = System.Drawing.Color.Blue
        Me.lbl_package_price.Location = New System.Drawing.Point(493, 242)
        Me.lbl_package_price.Name = "lbl_package_price"
        Me.lbl_package_price.Size = New System.Drawing.Size(44, 17)
        Me.lbl_package_price.TabIndex = 123
        Me.lbl_package_price.Text = "0.000"
        '
        'cmb_restaurant_package
        '
        Me.cmb_restaurant_package.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_restaurant_package.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_restaurant_package.FormattingEnabled = True
        Me.cmb_restaurant_package.Location = New System.Drawing.Point(147, 298)
        Me.cmb_restaurant_package.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmb_restaurant_package.Name = "cmb_restaurant_package"
        Me.cmb_restaurant_package.Size = New System.Drawing.Size(276, 24)
        Me.cmb_restaurant_package.TabIndex = 12
        '
        'cmb_photograph_package
        '
        Me.cmb_photograph_package.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_photograph_package.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_photograph_package.FormattingEnabled = True
        Me.cmb_photograph_package.Location = New System.Drawing.Point(147, 237)
        Me.cmb_photograph_package.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmb_photograph_package.Name = "cmb_photograph_package"
        Me.cmb_photograph_package.Size = New System.Drawing.Size(276, 24)
        Me.cmb_photograph_package.TabIndex = 10
        '
        'dt_doc_date
        '
        Me.dt_doc_date.CustomFormat = "dd MMM yyyy"
        Me.dt_doc_date.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_doc_date.Location = New System.Drawing.Point(269, 17)
        Me.dt_doc_date.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.dt_doc_date.Name = "dt_doc_date"
        Me.dt_doc_date.Size = New System.Drawing.Size(155, 22)
        Me.dt_doc_date.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 90)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(49, 17)
        Me.Label15.TabIndex = 119
        Me.Label15.Text = "Mobile"
        '
        'txt_mobile
        '
        Me.txt_mobile.Location = New System.Drawing.Point(147, 85)
        Me.txt_mobile.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_mobile.Name = "txt_mobile"
        Me.txt_mobile.Size = New System.Drawing.Size(121, 22)
        Me.txt_mobile.TabIndex = 5
        '
        'txt_cust_code
        '
        Me.txt_cust_code.Location = New System.Drawing.Point(147, 56)
        Me.txt_cust_code.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.Size = New System.Drawing.Size(121, 22)
        Me.txt_cust_code.TabIndex = 2
        '
        'txt_cust_name
        '
        Me.txt_cust_name.Location = New System.Drawing.Point(269, 56)
        Me.txt_cust_name.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.Size = New System.Drawing.Size(245, 22)
        Me.txt_cust_name.TabIndex = 3
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.Transparent
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(515, 53)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(33, 28)
        Me.Button3.TabIndex = 4
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(12, 59)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(68, 17)
        Me.Label14.TabIndex = 19
        Me.Label14.Text = "Customer"
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.Location = New System.Drawing.Point(147, 17)
        Me.txt_doc_ref.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.ReadOnly = True
        Me.txt_doc_ref.Size = New System.Drawing.Size(121, 22)
        Me.txt_doc_ref.TabIndex = 0
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(63, 17)
        Me.Label13.TabIndex = 17
        Me.Label13.Text = "Doc.Ref."
        '
        'cmb_restaurant
        '
        Me.cmb_restaurant.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_restaurant.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_restaurant.FormattingEnabled = True
        Me.cmb_restaurant.Location = New System.Drawing.Point(147, 267)
        Me.cmb_restaurant.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmb_restaurant.Name = "cmb_restaurant"
        Me.cmb_restaurant.Size = New System.Drawing.Size(276, 24)
        Me.cmb_restaurant.TabIndex = 11
        '
        'cmb_photographer
        '
        Me.cmb_photographer.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_photographer.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_photographer.FormattingEnabled = True
        Me.cmb_photographer.Location = New System.Drawing.Point(147, 206)
        Me.cmb_photographer.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmb_photographer.Name = "cmb_photographer"
        Me.cmb_photographer.Size = New System.Drawing.Size(276, 24)
        Me.cmb_photographer.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 334)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(87, 17)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Guest Count"
        '
        'txt_guest_count
        '
        Me.txt_guest_count.Location = New System.Drawing.Point(147, 329)
        Me.txt_guest_count.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_guest_count.Name = "txt_guest_count"
        Me.txt_guest_count.Size = New System.Drawing.Size(276, 22)
        Me.txt_guest_count.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 303)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 17)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Package"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 272)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 17)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Restaurant"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 242)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 17)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Package"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 211)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Photographer"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 181)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Party Date"
        '
        'dt_partydate
        '
        Me.dt_partydate.Location = New System.Drawing.Point(147, 176)
        Me.dt_partydate.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.dt_partydate.Name = "dt_partydate"
        Me.dt_partydate.Size = New System.Drawing.Size(276, 22)
        Me.dt_partydate.TabIndex = 8
        '
        'cmb_halls
        '
        Me.cmb_halls.FormattingEnabled = True
        Me.cmb_halls.Location = New System.Drawing.Point(147, 115)
        Me.cmb_halls.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmb_halls.Name = "cmb_halls"
        Me.cmb_halls.Size = New System.Drawing.Size(276, 24)
        Me.cmb_halls.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Hall"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox4.Controls.Add(Me.Label24)
        Me.GroupBox4.Controls.Add(Me.Label23)
        Me.GroupBox4.Controls.Add(Me.lbl_pay_now)
        Me.GroupBox4.Controls.Add(Me.txt_pay_now)
        Me.GroupBox4.Controls.Add(Me.lbl_payment_method)
        Me.GroupBox4.Controls.Add(Me.cmb_payment)
        Me.GroupBox4.Location = New System.Drawing.Point(939, 14)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox4.Size = New System.Drawing.Size(351, 153)
        Me.GroupBox4.TabIndex = 89
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Payment"
        Me.GroupBox4.Visible = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label24.ForeColor = System.Drawing.Color.Gray
        Me.Label24.Location = New System.Drawing.Point(257, 85)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(122, 17)
        Me.Label24.TabIndex = 128
        Me.Label24.Text = "Advance Payment"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label23.ForeColor = System.Drawing.Color.Blue
        Me.Label23.Location = New System.Drawing.Point(257, 57)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(67, 17)
        Me.Label23.TabIndex = 127
        Me.Label23.Text = "Summary"
        '
        'lbl_pay_now
        '
        Me.lbl_pay_now.AutoSize = True
        Me.lbl_pay_now.Location = New System.Drawing.Point(20, 84)
        Me.lbl_pay_now.Name = "lbl_pay_now"
        Me.lbl_pay_now.Size = New System.Drawing.Size(63, 17)
        Me.lbl_pay_now.TabIndex = 124
        Me.lbl_pay_now.Text = "Pay Now"
        '
        'txt_pay_now
        '
        Me.txt_pay_now.Location = New System.Drawing.Point(91, 82)
        Me.txt_pay_now.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_pay_now.Name = "txt_pay_now"
        Me.txt_pay_now.Size = New System.Drawing.Size(121, 22)
        Me.txt_pay_now.TabIndex = 123
        Me.txt_pay_now.Text = "0"
        Me.txt_pay_now.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_payment_method
        '
        Me.lbl_payment_method.AutoSize = True
        Me.lbl_payment_method.Location = New System.Drawing.Point(20, 26)
        Me.lbl_payment_method.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_payment_method.Name = "lbl_payment_method"
        Me.lbl_payment_method.Size = New System.Drawing.Size(63, 17)
        Me.lbl_payment_method.TabIndex = 122
        Me.lbl_payment_method.Text = "Payment"
        '
        'cmb_payment
        '
        Me.cmb_payment.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_payment.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_payment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_payment.FormattingEnabled = True
        Me.cmb_payment.Location = New System.Drawing.Point(91, 25)
        Me.cmb_payment.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_payment.Name = "cmb_payment"
        Me.cmb_payment.Size = New System.Drawing.Size(253, 24)
        Me.cmb_payment.TabIndex = 121
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox3.Controls.Add(Me.lbl_total_doc)
        Me.GroupBox3.Controls.Add(Me.txt_total_doc)
        Me.GroupBox3.Controls.Add(Me.lbl_insurance)
        Me.GroupBox3.Controls.Add(Me.txt_extars)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.lbl_customer_report)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.txt_insurance)
        Me.GroupBox3.Controls.Add(Me.txt_total_paid)
        Me.GroupBox3.Controls.Add(Me.txt_balance_due)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.lbl_receipt_voucher)
        Me.GroupBox3.Controls.Add(Me.PictureBox2)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.txt_net_amt)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.txt_vat_amt)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.txt_discount)
        Me.GroupBox3.Controls.Add(Me.TextBox7)
        Me.GroupBox3.Controls.Add(Me.txt_amt_before_vat)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Location = New System.Drawing.Point(592, 14)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox3.Size = New System.Drawing.Size(341, 359)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Summary"
        '
        'lbl_total_doc
        '
        Me.lbl_total_doc.AutoSize = True
        Me.lbl_total_doc.Location = New System.Drawing.Point(21, 47)
        Me.lbl_total_doc.Name = "lbl_total_doc"
        Me.lbl_total_doc.Size = New System.Drawing.Size(40, 17)
        Me.lbl_total_doc.TabIndex = 134
        Me.lbl_total_doc.Text = "Total"
        '
        'txt_total_doc
        '
        Me.txt_total_doc.Location = New System.Drawing.Point(197, 44)
        Me.txt_total_doc.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_total_doc.Name = "txt_total_doc"
        Me.txt_total_doc.ReadOnly = True
        Me.txt_total_doc.Size = New System.Drawing.Size(121, 22)
        Me.txt_total_doc.TabIndex = 133
        Me.txt_total_doc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_insurance
        '
        Me.lbl_insurance.AutoSize = True
        Me.lbl_insurance.Location = New System.Drawing.Point(21, 23)
        Me.lbl_insurance.Name = "lbl_insurance"
        Me.lbl_insurance.Size = New System.Drawing.Size(70, 17)
        Me.lbl_insurance.TabIndex = 130
        Me.lbl_insurance.Text = "Insurance"
        '
        'txt_extars
        '
        Me.txt_extars.Location = New System.Drawing.Point(197, 148)
        Me.txt_extars.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_extars.Name = "txt_extars"
        Me.txt_extars.ReadOnly = True
        Me.txt_extars.Size = New System.Drawing.Size(121, 22)
        Me.txt_extars.TabIndex = 4
        Me.txt_extars.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(21, 151)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(78, 17)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Extra's Amt"
        '
        'lbl_customer_report
        '
        Me.lbl_customer_report.AutoSize = True
        Me.lbl_customer_report.Location = New System.Drawing.Point(16, 319)
        Me.lbl_customer_report.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_customer_report.Name = "lbl_customer_report"
        Me.lbl_customer_report.Size = New System.Drawing.Size(136, 17)
        Me.lbl_customer_report.TabIndex = 132
        Me.lbl_customer_report.TabStop = True
        Me.lbl_customer_report.Text = "Customer Statement"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(21, 265)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(89, 17)
        Me.Label21.TabIndex = 124
        Me.Label21.Text = "Balance Due"
        '
        'txt_insurance
        '
        Me.txt_insurance.Location = New System.Drawing.Point(197, 18)
        Me.txt_insurance.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_insurance.Name = "txt_insurance"
        Me.txt_insurance.Size = New System.Drawing.Size(121, 22)
        Me.txt_insurance.TabIndex = 0
        Me.txt_insurance.Text = "100"
        Me.txt_insurance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_total_paid
        '
        Me.txt_total_paid.Location = New System.Drawing.Point(197, 234)
        Me.txt_total_paid.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_total_paid.Name = "txt_total_paid"
        Me.txt_total_paid.ReadOnly = True
        Me.txt_total_paid.Size = New System.Drawing.Size(121, 22)
        Me.txt_total_paid.TabIndex = 6
        Me.txt_total_paid.Text = "0"
        Me.txt_total_paid.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_balance_due
        '
        Me.txt_balance_due.Location = New System.Drawing.Point(197, 260)
        Me.txt_balance_due.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_balance_due.Name = "txt_balance_due"
        Me.txt_balance_due.ReadOnly = True
        Me.txt_balance_due.Size = New System.Drawing.Size(121, 22)
        Me.txt_balance_due.TabIndex = 7
        Me.txt_balance_due.Text = "0"
        Me.txt_balance_due.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(21, 239)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(72, 17)
        Me.Label22.TabIndex = 16
        Me.Label22.Text = "Total Paid"
        '
        'lbl_receipt_voucher
        '
        Me.lbl_receipt_voucher.AutoSize = True
        Me.lbl_receipt_voucher.Location = New System.Drawing.Point(16, 292)
        Me.lbl_receipt_voucher.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_receipt_voucher.Name = "lbl_receipt_voucher"
        Me.lbl_receipt_voucher.Size = New System.Drawing.Size(113, 17)
        Me.lbl_receipt_voucher.TabIndex = 131
        Me.lbl_receipt_voucher.TabStop = True
        Me.lbl_receipt_voucher.Text = "Receipt Voucher"
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox2.Location = New System.Drawing.Point(12, 182)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(315, 4)
        Me.PictureBox2.TabIndex = 15
        Me.PictureBox2.TabStop = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(21, 202)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(82, 17)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "Net Amount"
        '
        'txt_net_amt
        '
        Me.txt_net_amt.BackColor = System.Drawing.Color.White
        Me.txt_net_amt.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_net_amt.ForeColor = System.Drawing.Color.Red
        Me.txt_net_amt.Location = New System.Drawing.Point(139, 192)
        Me.txt_net_amt.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_net_amt.Name = "txt_net_amt"
        Me.txt_net_amt.ReadOnly = True
        Me.txt_net_amt.Size = New System.Drawing.Size(179, 36)
        Me.txt_net_amt.TabIndex = 5
        Me.txt_net_amt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(21, 125)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(87, 17)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "VAT Amount"
        '
        'txt_vat_amt
        '
        Me.txt_vat_amt.Location = New System.Drawing.Point(197, 122)
        Me.txt_vat_amt.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_vat_amt.Name = "txt_vat_amt"
        Me.txt_vat_amt.ReadOnly = True
        Me.txt_vat_amt.Size = New System.Drawing.Size(121, 22)
        Me.txt_vat_amt.TabIndex = 3
        Me.txt_vat_amt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(21, 73)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 17)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Discount"
        '
        'txt_discount
        '
        Me.txt_discount.Location = New System.Drawing.Point(197, 70)
        Me.txt_discount.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_discount.Name = "txt_discount"
        Me.txt_discount.Size = New System.Drawing.Size(121, 22)
        Me.txt_discount.TabIndex = 2
        Me.txt_discount.Text = "0"
        Me.txt_discount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(465, 121)
        Me.TextBox7.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        Me.TextBox7.Size = New System.Drawing.Size(67, 22)
        Me.TextBox7.TabIndex = 3
        Me.TextBox7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox7.Visible = False
        '
        'txt_amt_before_vat
        '
        Me.txt_amt_before_vat.Location = New System.Drawing.Point(197, 96)
        Me.txt_amt_before_vat.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_amt_before_vat.Name = "txt_amt_before_vat"
        Me.txt_amt_before_vat.ReadOnly = True
        Me.txt_amt_before_vat.Size = New System.Drawing.Size(121, 22)
        Me.txt_amt_before_vat.TabIndex = 1
        Me.txt_amt_before_vat.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(21, 99)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(111, 17)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Total Before Vat"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.usr_sales1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox2.Size = New System.Drawing.Size(1299, 238)
        Me.GroupBox2.TabIndex = 88
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Extras"
        '
        'usr_sales1
        '
        Me.usr_sales1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usr_sales1.check_stock_before_sales = False
        Me.usr_sales1.Commision_Method = PrisaVex.usr_sales.CommisionMethod.Before_Vat
        Me.usr_sales1.Cost_Method = PrisaVex.usr_sales.CostMethod.Average_Cost
        Me.usr_sales1.Currency_Format = Nothing
        Me.usr_sales1.Currency_Rate = 1.0R
        Me.usr_sales1.Default_Price_List_code = Nothing
        Me.usr_sales1.Display_Expire_Item_Information = False
        Me.usr_sales1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.usr_sales1.dst_data = Nothing
        Me.usr_sales1.dst_doc = Nothing
        Me.usr_sales1.FromEstimation = False
        Me.usr_sales1.isLoading = False
        Me.usr_sales1.Location = New System.Drawing.Point(3, 17)
        Me.usr_sales1.Margin = New System.Windows.Forms.Padding(5)
        Me.usr_sales1.Name = "usr_sales1"
        Me.usr_sales1.Size = New System.Drawing.Size(1293, 219)
        Me.usr_sales1.Supp_Cust_Code = Nothing
        Me.usr_sales1.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 65)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1299, 628)
        Me.SplitContainer1.SplitterDistance = 380
        Me.SplitContainer1.SplitterWidth = 10
        Me.SplitContainer1.TabIndex = 89
        '
        'frm_concert_invoice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1299, 693)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "frm_concert_invoice"
        Me.Text = "Concert(Invoice)"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Button16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dt_partydate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmb_halls As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_guest_count As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_amt_before_vat As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmb_restaurant As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_photographer As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txt_net_amt As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_vat_amt As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_discount As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txt_mobile As System.Windows.Forms.TextBox
    Friend WithEvents txt_cust_code As System.Windows.Forms.TextBox
    Friend WithEvents txt_cust_name As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents dt_doc_date As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmb_photograph_package As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_restaurant_package As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lbl_package_price As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lbl_restaurant_price As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cmb_hall_package As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lbl_hall_package_price As System.Windows.Forms.Label
    Friend WithEvents lbl_payment_method As System.Windows.Forms.Label
    Friend WithEvents cmb_payment As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_pay_now As System.Windows.Forms.Label
    Friend WithEvents txt_pay_now As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txt_balance_due As System.Windows.Forms.TextBox
    Friend WithEvents txt_total_paid As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents usr_sales1 As PrisaVex.usr_sales
    Friend WithEvents txt_extars As System.Windows.Forms.TextBox
    Friend WithEvents btn_print_quotation As System.Windows.Forms.ToolStripButton
    Friend WithEvents lbl_insurance As System.Windows.Forms.Label
    Friend WithEvents txt_insurance As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_new_customer As System.Windows.Forms.Button
    Friend WithEvents lbl_receipt_voucher As System.Windows.Forms.LinkLabel
    Friend WithEvents lbl_customer_report As System.Windows.Forms.LinkLabel
    Friend WithEvents btn_print_insurance As System.Windows.Forms.ToolStripButton
    Friend WithEvents txt_other_ref As System.Windows.Forms.TextBox
    Friend WithEvents lbl_alert As System.Windows.Forms.Label
    Friend WithEvents lbl_total_rest_package As System.Windows.Forms.Label
    Friend WithEvents lbl_customer_name As System.Windows.Forms.Label
    Friend WithEvents lbl_cpr As System.Windows.Forms.Label
    Friend WithEvents lbl_edit_customer As System.Windows.Forms.LinkLabel
    Friend WithEvents lbl_total_doc As System.Windows.Forms.Label
    Friend WithEvents txt_total_doc As System.Windows.Forms.TextBox
End Class
