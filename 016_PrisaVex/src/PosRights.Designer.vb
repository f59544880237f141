Partial Class PosRights
    Inherits MyFrmStyle

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.btn_user_pages = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.chk_509 = New System.Windows.Forms.CheckBox()
        Me.chk_cancel_bill = New System.Windows.Forms.CheckBox()
        Me.chk_allow_edit_cust_point = New System.Windows.Forms.CheckBox()
        Me.chk_allow_user_change_vat_mode = New System.Windows.Forms.CheckBox()
        Me.chk_reset_gift_card_balance = New System.Windows.Forms.CheckBox()
        Me.chk_allow_edit_customer = New System.Windows.Forms.CheckBox()
        Me.chk_allowchoosepricelist = New System.Windows.Forms.CheckBox()
        Me.chk_pos_grn = New System.Windows.Forms.CheckBox()
        Me.chk_pos_bill_discount = New System.Windows.Forms.CheckBox()
        Me.chk_display_pos = New System.Windows.Forms.CheckBox()
        Me.chk_pos_line_discount = New System.Windows.Forms.CheckBox()
        Me.chk_pos_change_item_price = New System.Windows.Forms.CheckBox()
        Me.chk_allowchooseinventory = New System.Windows.Forms.CheckBox()
        Me.chk_pos_sales_return = New System.Windows.Forms.CheckBox()
        Me.chk_pos_dayend = New System.Windows.Forms.CheckBox()
        Me.chk_pos_open_drawer = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.chk_allow_change_item_history_cost = New System.Windows.Forms.CheckBox()
        Me.chk_allow_edit_jewelery_items = New System.Windows.Forms.CheckBox()
        Me.chk_expired_item_alert = New System.Windows.Forms.CheckBox()
        Me.chk_delete_assembly = New System.Windows.Forms.CheckBox()
        Me.chk_post_assembly = New System.Windows.Forms.CheckBox()
        Me.chk_delete_posted_close_inventory = New System.Windows.Forms.CheckBox()
        Me.chk_post_close_inventory = New System.Windows.Forms.CheckBox()
        Me.chk_delete_location_transfere = New System.Windows.Forms.CheckBox()
        Me.chk_delete_damageIsuue = New System.Windows.Forms.CheckBox()
        Me.chk_post_location_transfere = New System.Windows.Forms.CheckBox()
        Me.chk_post_damage_issue = New System.Windows.Forms.CheckBox()
        Me.chk_Delete_Item_Master_Permanently = New System.Windows.Forms.CheckBox()
        Me.chk_inv_reorder_alert = New System.Windows.Forms.CheckBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.chk_506 = New System.Windows.Forms.CheckBox()
        Me.chk_505 = New System.Windows.Forms.CheckBox()
        Me.chk_delete_posted_purchase_invoice = New System.Windows.Forms.CheckBox()
        Me.chk_delete_posted_po = New System.Windows.Forms.CheckBox()
        Me.chk_delete_posted_pr = New System.Windows.Forms.CheckBox()
        Me.chk_delete_posted_grn = New System.Windows.Forms.CheckBox()
        Me.chk_post_pinv = New System.Windows.Forms.CheckBox()
        Me.chk_post_po = New System.Windows.Forms.CheckBox()
        Me.chk_customer_limit = New System.Windows.Forms.CheckBox()
        Me.chk_post_pr = New System.Windows.Forms.CheckBox()
        Me.chk_post_grn = New System.Windows.Forms.CheckBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.chk_508 = New System.Windows.Forms.CheckBox()
        Me.chk_507 = New System.Windows.Forms.CheckBox()
        Me.chk_504 = New System.Windows.Forms.CheckBox()
        Me.chk_post_sq = New System.Windows.Forms.CheckBox()
        Me.chk_change_unit_price = New System.Windows.Forms.CheckBox()
        Me.chk_delete_posted_so = New System.Windows.Forms.CheckBox()
        Me.chk_post_so = New System.Windows.Forms.CheckBox()
        Me.chk_delete_posted_qu = New System.Windows.Forms.CheckBox()
        Me.chk_post_qutation = New System.Windows.Forms.CheckBox()
        Me.chk_delete_posted_in = New System.Windows.Forms.CheckBox()
        Me.chk_delete_posted_cm = New System.Windows.Forms.CheckBox()
        Me.chk_delete_posted_sr = New System.Windows.Forms.CheckBox()
        Me.chk_delete_posted_Dt = New System.Windows.Forms.CheckBox()
        Me.chk_delete_posted_cr = New System.Windows.Forms.CheckBox()
        Me.chk_post_salesinv = New System.Windows.Forms.CheckBox()
        Me.chk_post_cashmemo = New System.Windows.Forms.CheckBox()
        Me.chk_post_salesreturn = New System.Windows.Forms.CheckBox()
        Me.chk_post_salesdelivery = New System.Windows.Forms.CheckBox()
        Me.chk_post_cashmemoreturn = New System.Windows.Forms.CheckBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.chk_post_salary_slip = New System.Windows.Forms.CheckBox()
        Me.chk_hr_alert_document = New System.Windows.Forms.CheckBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.chk_desktop = New System.Windows.Forms.CheckBox()
        Me.dg_desktop = New System.Windows.Forms.DataGridView()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.chk_delete_laborator_operation = New System.Windows.Forms.CheckBox()
        Me.chk_delete_laborator_order = New System.Windows.Forms.CheckBox()
        Me.chk_delete_manpower_order = New System.Windows.Forms.CheckBox()
        Me.chk_see_other_emp_job = New System.Windows.Forms.CheckBox()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.chk_allow_edit_all_double_entery = New System.Windows.Forms.CheckBox()
        Me.chk_delete_double_entery_manual = New System.Windows.Forms.CheckBox()
        Me.chk_alllow_change_user_accounts = New System.Windows.Forms.CheckBox()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.chk_502 = New System.Windows.Forms.CheckBox()
        Me.chk_501 = New System.Windows.Forms.CheckBox()
        Me.chk_allow_change_dc = New System.Windows.Forms.CheckBox()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.chk_503 = New System.Windows.Forms.CheckBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.txt_name = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_code = New System.Windows.Forms.TextBox()
        Me.chk_510 = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.dg_desktop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImage = Global.PrisaVex.My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.Button10, Me.Button1, Me.closebutton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 0, 1, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1048, 66)
        Me.ToolStrip1.TabIndex = 57
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Button16
        '
        Me.Button16.AutoSize = False
        Me.Button16.BackColor = System.Drawing.Color.Transparent
        Me.Button16.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button16.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button16.ForeColor = System.Drawing.Color.Black
        Me.Button16.Image = Global.PrisaVex.My.Resources.Resources._New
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
        Me.Button10.Image = Global.PrisaVex.My.Resources.Resources.Save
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
        Me.Button1.Image = Global.PrisaVex.My.Resources.Resources.Delete
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.Button1.Size = New System.Drawing.Size(70, 51)
        Me.Button1.Text = "Delete"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'closebutton
        '
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.BackColor = System.Drawing.Color.Transparent
        Me.closebutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.closebutton.ForeColor = System.Drawing.Color.Black
        Me.closebutton.Image = Global.PrisaVex.My.Resources.Resources.Closeing
        Me.closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(70, 63)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_user_pages
        '
        Me.btn_user_pages.BackColor = System.Drawing.Color.White
        Me.btn_user_pages.Image = Global.PrisaVex.My.Resources.Resources.loginuser32
        Me.btn_user_pages.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_user_pages.Location = New System.Drawing.Point(860, 84)
        Me.btn_user_pages.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_user_pages.Name = "btn_user_pages"
        Me.btn_user_pages.Size = New System.Drawing.Size(172, 49)
        Me.btn_user_pages.TabIndex = 86
        Me.btn_user_pages.Text = "Foms Rights"
        Me.btn_user_pages.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Controls.Add(Me.TabPage10)
        Me.TabControl1.Location = New System.Drawing.Point(16, 135)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1016, 332)
        Me.TabControl1.TabIndex = 87
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chk_509)
        Me.TabPage2.Controls.Add(Me.chk_cancel_bill)
        Me.TabPage2.Controls.Add(Me.chk_allow_edit_cust_point)
        Me.TabPage2.Controls.Add(Me.chk_allow_user_change_vat_mode)
        Me.TabPage2.Controls.Add(Me.chk_reset_gift_card_balance)
        Me.TabPage2.Controls.Add(Me.chk_allow_edit_customer)
        Me.TabPage2.Controls.Add(Me.chk_allowchoosepricelist)
        Me.TabPage2.Controls.Add(Me.chk_pos_grn)
        Me.TabPage2.Controls.Add(Me.chk_pos_bill_discount)
        Me.TabPage2.Controls.Add(Me.chk_display_pos)
        Me.TabPage2.Controls.Add(Me.chk_pos_line_discount)
        Me.TabPage2.Controls.Add(Me.chk_pos_change_item_price)
        Me.TabPage2.Controls.Add(Me.chk_allowchooseinventory)
        Me.TabPage2.Controls.Add(Me.chk_pos_sales_return)
        Me.TabPage2.Controls.Add(Me.chk_pos_dayend)
        Me.TabPage2.Controls.Add(Me.chk_pos_open_drawer)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Size = New System.Drawing.Size(1008, 303)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Pos Rights"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'chk_509
        '
        Me.chk_509.AutoSize = True
        Me.chk_509.Location = New System.Drawing.Point(40, 230)
        Me.chk_509.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_509.Name = "chk_509"
        Me.chk_509.Size = New System.Drawing.Size(173, 20)
        Me.chk_509.TabIndex = 45
        Me.chk_509.Tag = "509"
        Me.chk_509.Text = "Allow Void Transactions"
        Me.chk_509.UseVisualStyleBackColor = True
        '
        'chk_cancel_bill
        '
        Me.chk_cancel_bill.AutoSize = True
        Me.chk_cancel_bill.Location = New System.Drawing.Point(40, 201)
        Me.chk_cancel_bill.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_cancel_bill.Name = "chk_cancel_bill"
        Me.chk_cancel_bill.Size = New System.Drawing.Size(92, 20)
        Me.chk_cancel_bill.TabIndex = 34
        Me.chk_cancel_bill.Text = "Cancel Bill"
        Me.chk_cancel_bill.UseVisualStyleBackColor = True
        '
        'chk_allow_edit_cust_point
        '
        Me.chk_allow_edit_cust_point.AutoSize = True
        Me.chk_allow_edit_cust_point.Location = New System.Drawing.Point(323, 222)
        Me.chk_allow_edit_cust_point.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_allow_edit_cust_point.Name = "chk_allow_edit_cust_point"
        Me.chk_allow_edit_cust_point.Size = New System.Drawing.Size(180, 20)
        Me.chk_allow_edit_cust_point.TabIndex = 33
        Me.chk_allow_edit_cust_point.Text = "Allow Edit Customer Point"
        Me.chk_allow_edit_cust_point.UseVisualStyleBackColor = True
        '
        'chk_allow_user_change_vat_mode
        '
        Me.chk_allow_user_change_vat_mode.AutoSize = True
        Me.chk_allow_user_change_vat_mode.Location = New System.Drawing.Point(323, 193)
        Me.chk_allow_user_change_vat_mode.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_allow_user_change_vat_mode.Name = "chk_allow_user_change_vat_mode"
        Me.chk_allow_user_change_vat_mode.Size = New System.Drawing.Size(259, 20)
        Me.chk_allow_user_change_vat_mode.TabIndex = 32
        Me.chk_allow_user_change_vat_mode.Text = "Allow User Change Item VAT billModel"
        Me.chk_allow_user_change_vat_mode.UseVisualStyleBackColor = True
        '
        'chk_reset_gift_card_balance
        '
        Me.chk_reset_gift_card_balance.AutoSize = True
        Me.chk_reset_gift_card_balance.Location = New System.Drawing.Point(323, 137)
        Me.chk_reset_gift_card_balance.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_reset_gift_card_balance.Name = "chk_reset_gift_card_balance"
        Me.chk_reset_gift_card_balance.Size = New System.Drawing.Size(207, 20)
        Me.chk_reset_gift_card_balance.TabIndex = 31
        Me.chk_reset_gift_card_balance.Text = "Allow Reset Gift Card Balance"
        Me.chk_reset_gift_card_balance.UseVisualStyleBackColor = True
        '
        'chk_allow_edit_customer
        '
        Me.chk_allow_edit_customer.AutoSize = True
        Me.chk_allow_edit_customer.Location = New System.Drawing.Point(323, 108)
        Me.chk_allow_edit_customer.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_allow_edit_customer.Name = "chk_allow_edit_customer"
        Me.chk_allow_edit_customer.Size = New System.Drawing.Size(174, 20)
        Me.chk_allow_edit_customer.TabIndex = 30
        Me.chk_allow_edit_customer.Text = "Allow Edit Customer Info."
        Me.chk_allow_edit_customer.UseVisualStyleBackColor = True
        '
        'chk_allowchoosepricelist
        '
        Me.chk_allowchoosepricelist.AutoSize = True
        Me.chk_allowchoosepricelist.Location = New System.Drawing.Point(323, 165)
        Me.chk_allowchoosepricelist.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_allowchoosepricelist.Name = "chk_allowchoosepricelist"
        Me.chk_allowchoosepricelist.Size = New System.Drawing.Size(168, 20)
        Me.chk_allowchoosepricelist.TabIndex = 27
        Me.chk_allowchoosepricelist.Text = "Allow Choose Price List"
        Me.chk_allowchoosepricelist.UseVisualStyleBackColor = True
        '
        'chk_pos_grn
        '
        Me.chk_pos_grn.AutoSize = True
        Me.chk_pos_grn.Location = New System.Drawing.Point(323, 80)
        Me.chk_pos_grn.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_pos_grn.Name = "chk_pos_grn"
        Me.chk_pos_grn.Size = New System.Drawing.Size(162, 20)
        Me.chk_pos_grn.TabIndex = 29
        Me.chk_pos_grn.Text = "Open  GRN Document"
        Me.chk_pos_grn.UseVisualStyleBackColor = True
        '
        'chk_pos_bill_discount
        '
        Me.chk_pos_bill_discount.AutoSize = True
        Me.chk_pos_bill_discount.Location = New System.Drawing.Point(40, 18)
        Me.chk_pos_bill_discount.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_pos_bill_discount.Name = "chk_pos_bill_discount"
        Me.chk_pos_bill_discount.Size = New System.Drawing.Size(81, 20)
        Me.chk_pos_bill_discount.TabIndex = 7
        Me.chk_pos_bill_discount.Text = "Discount"
        Me.chk_pos_bill_discount.UseVisualStyleBackColor = True
        '
        'chk_display_pos
        '
        Me.chk_display_pos.AutoSize = True
        Me.chk_display_pos.Location = New System.Drawing.Point(40, 172)
        Me.chk_display_pos.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_display_pos.Name = "chk_display_pos"
        Me.chk_display_pos.Size = New System.Drawing.Size(182, 20)
        Me.chk_display_pos.TabIndex = 23
        Me.chk_display_pos.Text = "Display Only POS Screen"
        Me.chk_display_pos.UseVisualStyleBackColor = True
        '
        'chk_pos_line_discount
        '
        Me.chk_pos_line_discount.AutoSize = True
        Me.chk_pos_line_discount.Location = New System.Drawing.Point(40, 49)
        Me.chk_pos_line_discount.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_pos_line_discount.Name = "chk_pos_line_discount"
        Me.chk_pos_line_discount.Size = New System.Drawing.Size(109, 20)
        Me.chk_pos_line_discount.TabIndex = 12
        Me.chk_pos_line_discount.Text = "Line Discount"
        Me.chk_pos_line_discount.UseVisualStyleBackColor = True
        '
        'chk_pos_change_item_price
        '
        Me.chk_pos_change_item_price.AutoSize = True
        Me.chk_pos_change_item_price.Location = New System.Drawing.Point(40, 142)
        Me.chk_pos_change_item_price.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_pos_change_item_price.Name = "chk_pos_change_item_price"
        Me.chk_pos_change_item_price.Size = New System.Drawing.Size(110, 20)
        Me.chk_pos_change_item_price.TabIndex = 8
        Me.chk_pos_change_item_price.Text = "Price Change"
        Me.chk_pos_change_item_price.UseVisualStyleBackColor = True
        '
        'chk_allowchooseinventory
        '
        Me.chk_allowchooseinventory.AutoSize = True
        Me.chk_allowchooseinventory.Location = New System.Drawing.Point(40, 111)
        Me.chk_allowchooseinventory.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_allowchooseinventory.Name = "chk_allowchooseinventory"
        Me.chk_allowchooseinventory.Size = New System.Drawing.Size(168, 20)
        Me.chk_allowchooseinventory.TabIndex = 28
        Me.chk_allowchooseinventory.Text = "Allow Choose Inventory"
        Me.chk_allowchooseinventory.UseVisualStyleBackColor = True
        '
        'chk_pos_sales_return
        '
        Me.chk_pos_sales_return.AutoSize = True
        Me.chk_pos_sales_return.Location = New System.Drawing.Point(323, 49)
        Me.chk_pos_sales_return.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_pos_sales_return.Name = "chk_pos_sales_return"
        Me.chk_pos_sales_return.Size = New System.Drawing.Size(106, 20)
        Me.chk_pos_sales_return.TabIndex = 8
        Me.chk_pos_sales_return.Text = "Sales Return"
        Me.chk_pos_sales_return.UseVisualStyleBackColor = True
        '
        'chk_pos_dayend
        '
        Me.chk_pos_dayend.AutoSize = True
        Me.chk_pos_dayend.Location = New System.Drawing.Point(323, 18)
        Me.chk_pos_dayend.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_pos_dayend.Name = "chk_pos_dayend"
        Me.chk_pos_dayend.Size = New System.Drawing.Size(81, 20)
        Me.chk_pos_dayend.TabIndex = 14
        Me.chk_pos_dayend.Text = "Day End"
        Me.chk_pos_dayend.UseVisualStyleBackColor = True
        Me.chk_pos_dayend.Visible = False
        '
        'chk_pos_open_drawer
        '
        Me.chk_pos_open_drawer.AutoSize = True
        Me.chk_pos_open_drawer.Location = New System.Drawing.Point(40, 80)
        Me.chk_pos_open_drawer.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_pos_open_drawer.Name = "chk_pos_open_drawer"
        Me.chk_pos_open_drawer.Size = New System.Drawing.Size(72, 20)
        Me.chk_pos_open_drawer.TabIndex = 7
        Me.chk_pos_open_drawer.Text = "Drawer"
        Me.chk_pos_open_drawer.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.chk_510)
        Me.TabPage3.Controls.Add(Me.chk_allow_change_item_history_cost)
        Me.TabPage3.Controls.Add(Me.chk_allow_edit_jewelery_items)
        Me.TabPage3.Controls.Add(Me.chk_expired_item_alert)
        Me.TabPage3.Controls.Add(Me.chk_delete_assembly)
        Me.TabPage3.Controls.Add(Me.chk_post_assembly)
        Me.TabPage3.Controls.Add(Me.chk_delete_posted_close_inventory)
        Me.TabPage3.Controls.Add(Me.chk_post_close_inventory)
        Me.TabPage3.Controls.Add(Me.chk_delete_location_transfere)
        Me.TabPage3.Controls.Add(Me.chk_delete_damageIsuue)
        Me.TabPage3.Controls.Add(Me.chk_post_location_transfere)
        Me.TabPage3.Controls.Add(Me.chk_post_damage_issue)
        Me.TabPage3.Controls.Add(Me.chk_Delete_Item_Master_Permanently)
        Me.TabPage3.Controls.Add(Me.chk_inv_reorder_alert)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Size = New System.Drawing.Size(1008, 303)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "Inventory"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'chk_allow_change_item_history_cost
        '
        Me.chk_allow_change_item_history_cost.AutoSize = True
        Me.chk_allow_change_item_history_cost.Location = New System.Drawing.Point(424, 183)
        Me.chk_allow_change_item_history_cost.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_allow_change_item_history_cost.Name = "chk_allow_change_item_history_cost"
        Me.chk_allow_change_item_history_cost.Size = New System.Drawing.Size(214, 20)
        Me.chk_allow_change_item_history_cost.TabIndex = 36
        Me.chk_allow_change_item_history_cost.Text = "Allow Change Item History Cost"
        Me.chk_allow_change_item_history_cost.UseVisualStyleBackColor = True
        '
        'chk_allow_edit_jewelery_items
        '
        Me.chk_allow_edit_jewelery_items.AutoSize = True
        Me.chk_allow_edit_jewelery_items.Location = New System.Drawing.Point(424, 155)
        Me.chk_allow_edit_jewelery_items.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_allow_edit_jewelery_items.Name = "chk_allow_edit_jewelery_items"
        Me.chk_allow_edit_jewelery_items.Size = New System.Drawing.Size(221, 20)
        Me.chk_allow_edit_jewelery_items.TabIndex = 36
        Me.chk_allow_edit_jewelery_items.Text = "Allow To Update Jewelery Items"
        Me.chk_allow_edit_jewelery_items.UseVisualStyleBackColor = True
        '
        'chk_expired_item_alert
        '
        Me.chk_expired_item_alert.AutoSize = True
        Me.chk_expired_item_alert.Location = New System.Drawing.Point(40, 98)
        Me.chk_expired_item_alert.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_expired_item_alert.Name = "chk_expired_item_alert"
        Me.chk_expired_item_alert.Size = New System.Drawing.Size(140, 20)
        Me.chk_expired_item_alert.TabIndex = 35
        Me.chk_expired_item_alert.Text = "Expired Items Alert"
        Me.chk_expired_item_alert.UseVisualStyleBackColor = True
        '
        'chk_delete_assembly
        '
        Me.chk_delete_assembly.AutoSize = True
        Me.chk_delete_assembly.Location = New System.Drawing.Point(424, 127)
        Me.chk_delete_assembly.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_assembly.Name = "chk_delete_assembly"
        Me.chk_delete_assembly.Size = New System.Drawing.Size(196, 20)
        Me.chk_delete_assembly.TabIndex = 34
        Me.chk_delete_assembly.Text = "Delete Assembly Document"
        Me.chk_delete_assembly.UseVisualStyleBackColor = True
        '
        'chk_post_assembly
        '
        Me.chk_post_assembly.AutoSize = True
        Me.chk_post_assembly.Location = New System.Drawing.Point(424, 98)
        Me.chk_post_assembly.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_assembly.Name = "chk_post_assembly"
        Me.chk_post_assembly.Size = New System.Drawing.Size(152, 20)
        Me.chk_post_assembly.TabIndex = 33
        Me.chk_post_assembly.Text = "Post Build Assembly"
        Me.chk_post_assembly.UseVisualStyleBackColor = True
        '
        'chk_delete_posted_close_inventory
        '
        Me.chk_delete_posted_close_inventory.AutoSize = True
        Me.chk_delete_posted_close_inventory.Location = New System.Drawing.Point(424, 68)
        Me.chk_delete_posted_close_inventory.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_posted_close_inventory.Name = "chk_delete_posted_close_inventory"
        Me.chk_delete_posted_close_inventory.Size = New System.Drawing.Size(210, 20)
        Me.chk_delete_posted_close_inventory.TabIndex = 32
        Me.chk_delete_posted_close_inventory.Text = "Delete Posted Close Inventory"
        Me.chk_delete_posted_close_inventory.UseVisualStyleBackColor = True
        '
        'chk_post_close_inventory
        '
        Me.chk_post_close_inventory.AutoSize = True
        Me.chk_post_close_inventory.Location = New System.Drawing.Point(424, 39)
        Me.chk_post_close_inventory.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_close_inventory.Name = "chk_post_close_inventory"
        Me.chk_post_close_inventory.Size = New System.Drawing.Size(151, 20)
        Me.chk_post_close_inventory.TabIndex = 31
        Me.chk_post_close_inventory.Text = "Post Close Inventory"
        Me.chk_post_close_inventory.UseVisualStyleBackColor = True
        '
        'chk_delete_location_transfere
        '
        Me.chk_delete_location_transfere.AutoSize = True
        Me.chk_delete_location_transfere.Location = New System.Drawing.Point(40, 214)
        Me.chk_delete_location_transfere.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_location_transfere.Name = "chk_delete_location_transfere"
        Me.chk_delete_location_transfere.Size = New System.Drawing.Size(230, 20)
        Me.chk_delete_location_transfere.TabIndex = 30
        Me.chk_delete_location_transfere.Text = "Delete Posted Location Transfere"
        Me.chk_delete_location_transfere.UseVisualStyleBackColor = True
        '
        'chk_delete_damageIsuue
        '
        Me.chk_delete_damageIsuue.AutoSize = True
        Me.chk_delete_damageIsuue.Location = New System.Drawing.Point(40, 183)
        Me.chk_delete_damageIsuue.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_damageIsuue.Name = "chk_delete_damageIsuue"
        Me.chk_delete_damageIsuue.Size = New System.Drawing.Size(206, 20)
        Me.chk_delete_damageIsuue.TabIndex = 29
        Me.chk_delete_damageIsuue.Text = "Delete Posted Damage Issue"
        Me.chk_delete_damageIsuue.UseVisualStyleBackColor = True
        '
        'chk_post_location_transfere
        '
        Me.chk_post_location_transfere.AutoSize = True
        Me.chk_post_location_transfere.Location = New System.Drawing.Point(40, 155)
        Me.chk_post_location_transfere.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_location_transfere.Name = "chk_post_location_transfere"
        Me.chk_post_location_transfere.Size = New System.Drawing.Size(171, 20)
        Me.chk_post_location_transfere.TabIndex = 28
        Me.chk_post_location_transfere.Text = "Post Location Transfere"
        Me.chk_post_location_transfere.UseVisualStyleBackColor = True
        '
        'chk_post_damage_issue
        '
        Me.chk_post_damage_issue.AutoSize = True
        Me.chk_post_damage_issue.Location = New System.Drawing.Point(40, 127)
        Me.chk_post_damage_issue.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_damage_issue.Name = "chk_post_damage_issue"
        Me.chk_post_damage_issue.Size = New System.Drawing.Size(147, 20)
        Me.chk_post_damage_issue.TabIndex = 27
        Me.chk_post_damage_issue.Text = "Post Damage Issue"
        Me.chk_post_damage_issue.UseVisualStyleBackColor = True
        '
        'chk_Delete_Item_Master_Permanently
        '
        Me.chk_Delete_Item_Master_Permanently.AutoSize = True
        Me.chk_Delete_Item_Master_Permanently.Location = New System.Drawing.Point(40, 39)
        Me.chk_Delete_Item_Master_Permanently.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_Delete_Item_Master_Permanently.Name = "chk_Delete_Item_Master_Permanently"
        Me.chk_Delete_Item_Master_Permanently.Size = New System.Drawing.Size(254, 20)
        Me.chk_Delete_Item_Master_Permanently.TabIndex = 26
        Me.chk_Delete_Item_Master_Permanently.Text = "Allow Delete Item Master Permanently"
        Me.chk_Delete_Item_Master_Permanently.UseVisualStyleBackColor = True
        '
        'chk_inv_reorder_alert
        '
        Me.chk_inv_reorder_alert.AutoSize = True
        Me.chk_inv_reorder_alert.Location = New System.Drawing.Point(40, 70)
        Me.chk_inv_reorder_alert.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_inv_reorder_alert.Name = "chk_inv_reorder_alert"
        Me.chk_inv_reorder_alert.Size = New System.Drawing.Size(166, 20)
        Me.chk_inv_reorder_alert.TabIndex = 25
        Me.chk_inv_reorder_alert.Text = "Inventory Reorder Alert"
        Me.chk_inv_reorder_alert.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.chk_506)
        Me.TabPage4.Controls.Add(Me.chk_505)
        Me.TabPage4.Controls.Add(Me.chk_delete_posted_purchase_invoice)
        Me.TabPage4.Controls.Add(Me.chk_delete_posted_po)
        Me.TabPage4.Controls.Add(Me.chk_delete_posted_pr)
        Me.TabPage4.Controls.Add(Me.chk_delete_posted_grn)
        Me.TabPage4.Controls.Add(Me.chk_post_pinv)
        Me.TabPage4.Controls.Add(Me.chk_post_po)
        Me.TabPage4.Controls.Add(Me.chk_customer_limit)
        Me.TabPage4.Controls.Add(Me.chk_post_pr)
        Me.TabPage4.Controls.Add(Me.chk_post_grn)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage4.Size = New System.Drawing.Size(1008, 303)
        Me.TabPage4.TabIndex = 4
        Me.TabPage4.Text = "Purchase"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'chk_506
        '
        Me.chk_506.AutoSize = True
        Me.chk_506.Location = New System.Drawing.Point(348, 60)
        Me.chk_506.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_506.Name = "chk_506"
        Me.chk_506.Size = New System.Drawing.Size(218, 20)
        Me.chk_506.TabIndex = 44
        Me.chk_506.Tag = "506"
        Me.chk_506.Text = "Edit Purchase Invoice After Post"
        Me.chk_506.UseVisualStyleBackColor = True
        '
        'chk_505
        '
        Me.chk_505.AutoSize = True
        Me.chk_505.Location = New System.Drawing.Point(348, 30)
        Me.chk_505.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_505.Name = "chk_505"
        Me.chk_505.Size = New System.Drawing.Size(218, 20)
        Me.chk_505.TabIndex = 43
        Me.chk_505.Tag = "505"
        Me.chk_505.Text = "Edit Purchase Invoice After Post"
        Me.chk_505.UseVisualStyleBackColor = True
        '
        'chk_delete_posted_purchase_invoice
        '
        Me.chk_delete_posted_purchase_invoice.AutoSize = True
        Me.chk_delete_posted_purchase_invoice.Location = New System.Drawing.Point(711, 30)
        Me.chk_delete_posted_purchase_invoice.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_posted_purchase_invoice.Name = "chk_delete_posted_purchase_invoice"
        Me.chk_delete_posted_purchase_invoice.Size = New System.Drawing.Size(221, 20)
        Me.chk_delete_posted_purchase_invoice.TabIndex = 30
        Me.chk_delete_posted_purchase_invoice.Text = "Delete Posted Purchase invoice"
        Me.chk_delete_posted_purchase_invoice.UseVisualStyleBackColor = True
        '
        'chk_delete_posted_po
        '
        Me.chk_delete_posted_po.AutoSize = True
        Me.chk_delete_posted_po.Location = New System.Drawing.Point(711, 60)
        Me.chk_delete_posted_po.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_posted_po.Name = "chk_delete_posted_po"
        Me.chk_delete_posted_po.Size = New System.Drawing.Size(220, 20)
        Me.chk_delete_posted_po.TabIndex = 31
        Me.chk_delete_posted_po.Text = "Delete Posted Purcahase Order"
        Me.chk_delete_posted_po.UseVisualStyleBackColor = True
        '
        'chk_delete_posted_pr
        '
        Me.chk_delete_posted_pr.AutoSize = True
        Me.chk_delete_posted_pr.Location = New System.Drawing.Point(711, 91)
        Me.chk_delete_posted_pr.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_posted_pr.Name = "chk_delete_posted_pr"
        Me.chk_delete_posted_pr.Size = New System.Drawing.Size(217, 20)
        Me.chk_delete_posted_pr.TabIndex = 33
        Me.chk_delete_posted_pr.Text = "Delete Posted Purchase Return"
        Me.chk_delete_posted_pr.UseVisualStyleBackColor = True
        '
        'chk_delete_posted_grn
        '
        Me.chk_delete_posted_grn.AutoSize = True
        Me.chk_delete_posted_grn.Location = New System.Drawing.Point(711, 122)
        Me.chk_delete_posted_grn.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_posted_grn.Name = "chk_delete_posted_grn"
        Me.chk_delete_posted_grn.Size = New System.Drawing.Size(241, 20)
        Me.chk_delete_posted_grn.TabIndex = 32
        Me.chk_delete_posted_grn.Text = "Delete Posted Goods Receipt Note"
        Me.chk_delete_posted_grn.UseVisualStyleBackColor = True
        '
        'chk_post_pinv
        '
        Me.chk_post_pinv.AutoSize = True
        Me.chk_post_pinv.Location = New System.Drawing.Point(40, 30)
        Me.chk_post_pinv.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_pinv.Name = "chk_post_pinv"
        Me.chk_post_pinv.Size = New System.Drawing.Size(162, 20)
        Me.chk_post_pinv.TabIndex = 0
        Me.chk_post_pinv.Text = "Post Purchase invoice"
        Me.chk_post_pinv.UseVisualStyleBackColor = True
        '
        'chk_post_po
        '
        Me.chk_post_po.AutoSize = True
        Me.chk_post_po.Location = New System.Drawing.Point(40, 60)
        Me.chk_post_po.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_po.Name = "chk_post_po"
        Me.chk_post_po.Size = New System.Drawing.Size(161, 20)
        Me.chk_post_po.TabIndex = 1
        Me.chk_post_po.Text = "Post Purcahase Order"
        Me.chk_post_po.UseVisualStyleBackColor = True
        '
        'chk_customer_limit
        '
        Me.chk_customer_limit.AutoSize = True
        Me.chk_customer_limit.Location = New System.Drawing.Point(40, 153)
        Me.chk_customer_limit.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_customer_limit.Name = "chk_customer_limit"
        Me.chk_customer_limit.Size = New System.Drawing.Size(239, 20)
        Me.chk_customer_limit.TabIndex = 29
        Me.chk_customer_limit.Text = "Allow Change Credit Customer Limit"
        Me.chk_customer_limit.UseVisualStyleBackColor = True
        '
        'chk_post_pr
        '
        Me.chk_post_pr.AutoSize = True
        Me.chk_post_pr.Location = New System.Drawing.Point(40, 91)
        Me.chk_post_pr.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_pr.Name = "chk_post_pr"
        Me.chk_post_pr.Size = New System.Drawing.Size(158, 20)
        Me.chk_post_pr.TabIndex = 3
        Me.chk_post_pr.Text = "Post Purchase Return"
        Me.chk_post_pr.UseVisualStyleBackColor = True
        '
        'chk_post_grn
        '
        Me.chk_post_grn.AutoSize = True
        Me.chk_post_grn.Location = New System.Drawing.Point(40, 122)
        Me.chk_post_grn.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_grn.Name = "chk_post_grn"
        Me.chk_post_grn.Size = New System.Drawing.Size(182, 20)
        Me.chk_post_grn.TabIndex = 2
        Me.chk_post_grn.Text = "Post Goods Receipt Note"
        Me.chk_post_grn.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.chk_508)
        Me.TabPage5.Controls.Add(Me.chk_507)
        Me.TabPage5.Controls.Add(Me.chk_504)
        Me.TabPage5.Controls.Add(Me.chk_post_sq)
        Me.TabPage5.Controls.Add(Me.chk_change_unit_price)
        Me.TabPage5.Controls.Add(Me.chk_delete_posted_so)
        Me.TabPage5.Controls.Add(Me.chk_post_so)
        Me.TabPage5.Controls.Add(Me.chk_delete_posted_qu)
        Me.TabPage5.Controls.Add(Me.chk_post_qutation)
        Me.TabPage5.Controls.Add(Me.chk_delete_posted_in)
        Me.TabPage5.Controls.Add(Me.chk_delete_posted_cm)
        Me.TabPage5.Controls.Add(Me.chk_delete_posted_sr)
        Me.TabPage5.Controls.Add(Me.chk_delete_posted_Dt)
        Me.TabPage5.Controls.Add(Me.chk_delete_posted_cr)
        Me.TabPage5.Controls.Add(Me.chk_post_salesinv)
        Me.TabPage5.Controls.Add(Me.chk_post_cashmemo)
        Me.TabPage5.Controls.Add(Me.chk_post_salesreturn)
        Me.TabPage5.Controls.Add(Me.chk_post_salesdelivery)
        Me.TabPage5.Controls.Add(Me.chk_post_cashmemoreturn)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage5.Size = New System.Drawing.Size(1008, 303)
        Me.TabPage5.TabIndex = 5
        Me.TabPage5.Text = "Sales"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'chk_508
        '
        Me.chk_508.AutoSize = True
        Me.chk_508.Location = New System.Drawing.Point(316, 142)
        Me.chk_508.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_508.Name = "chk_508"
        Me.chk_508.Size = New System.Drawing.Size(179, 20)
        Me.chk_508.TabIndex = 44
        Me.chk_508.Tag = "508"
        Me.chk_508.Text = "Allow User See Item Cost"
        Me.chk_508.UseVisualStyleBackColor = True
        '
        'chk_507
        '
        Me.chk_507.AutoSize = True
        Me.chk_507.Location = New System.Drawing.Point(316, 89)
        Me.chk_507.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_507.Name = "chk_507"
        Me.chk_507.Size = New System.Drawing.Size(238, 20)
        Me.chk_507.TabIndex = 43
        Me.chk_507.Tag = "507"
        Me.chk_507.Text = "Edit Sales Return Invoice After Post"
        Me.chk_507.UseVisualStyleBackColor = True
        '
        'chk_504
        '
        Me.chk_504.AutoSize = True
        Me.chk_504.Location = New System.Drawing.Point(316, 60)
        Me.chk_504.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_504.Name = "chk_504"
        Me.chk_504.Size = New System.Drawing.Size(196, 20)
        Me.chk_504.TabIndex = 42
        Me.chk_504.Tag = "504"
        Me.chk_504.Text = "Edit Sales Invoice After Post"
        Me.chk_504.UseVisualStyleBackColor = True
        '
        'chk_post_sq
        '
        Me.chk_post_sq.AutoSize = True
        Me.chk_post_sq.Location = New System.Drawing.Point(40, 238)
        Me.chk_post_sq.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_sq.Name = "chk_post_sq"
        Me.chk_post_sq.Size = New System.Drawing.Size(148, 20)
        Me.chk_post_sq.TabIndex = 19
        Me.chk_post_sq.Text = "Post Sales Request"
        Me.chk_post_sq.UseVisualStyleBackColor = True
        '
        'chk_change_unit_price
        '
        Me.chk_change_unit_price.AutoSize = True
        Me.chk_change_unit_price.Location = New System.Drawing.Point(316, 30)
        Me.chk_change_unit_price.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_change_unit_price.Name = "chk_change_unit_price"
        Me.chk_change_unit_price.Size = New System.Drawing.Size(180, 20)
        Me.chk_change_unit_price.TabIndex = 18
        Me.chk_change_unit_price.Text = "Change Unit Selling Price"
        Me.chk_change_unit_price.UseVisualStyleBackColor = True
        '
        'chk_delete_posted_so
        '
        Me.chk_delete_posted_so.AutoSize = True
        Me.chk_delete_posted_so.Location = New System.Drawing.Point(681, 209)
        Me.chk_delete_posted_so.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_posted_so.Name = "chk_delete_posted_so"
        Me.chk_delete_posted_so.Size = New System.Drawing.Size(190, 20)
        Me.chk_delete_posted_so.TabIndex = 17
        Me.chk_delete_posted_so.Text = "Delete Posted Sales Order"
        Me.chk_delete_posted_so.UseVisualStyleBackColor = True
        '
        'chk_post_so
        '
        Me.chk_post_so.AutoSize = True
        Me.chk_post_so.Location = New System.Drawing.Point(40, 209)
        Me.chk_post_so.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_so.Name = "chk_post_so"
        Me.chk_post_so.Size = New System.Drawing.Size(131, 20)
        Me.chk_post_so.TabIndex = 16
        Me.chk_post_so.Text = "Post Sales Order"
        Me.chk_post_so.UseVisualStyleBackColor = True
        '
        'chk_delete_posted_qu
        '
        Me.chk_delete_posted_qu.AutoSize = True
        Me.chk_delete_posted_qu.Location = New System.Drawing.Point(681, 181)
        Me.chk_delete_posted_qu.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_posted_qu.Name = "chk_delete_posted_qu"
        Me.chk_delete_posted_qu.Size = New System.Drawing.Size(205, 20)
        Me.chk_delete_posted_qu.TabIndex = 15
        Me.chk_delete_posted_qu.Text = "Delete Posted Sales Qutation"
        Me.chk_delete_posted_qu.UseVisualStyleBackColor = True
        '
        'chk_post_qutation
        '
        Me.chk_post_qutation.AutoSize = True
        Me.chk_post_qutation.Location = New System.Drawing.Point(40, 181)
        Me.chk_post_qutation.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_qutation.Name = "chk_post_qutation"
        Me.chk_post_qutation.Size = New System.Drawing.Size(146, 20)
        Me.chk_post_qutation.TabIndex = 14
        Me.chk_post_qutation.Text = "Post Sales Qutation"
        Me.chk_post_qutation.UseVisualStyleBackColor = True
        '
        'chk_delete_posted_in
        '
        Me.chk_delete_posted_in.AutoSize = True
        Me.chk_delete_posted_in.Location = New System.Drawing.Point(681, 30)
        Me.chk_delete_posted_in.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_posted_in.Name = "chk_delete_posted_in"
        Me.chk_delete_posted_in.Size = New System.Drawing.Size(199, 20)
        Me.chk_delete_posted_in.TabIndex = 9
        Me.chk_delete_posted_in.Text = "Delete Posted Sales Invoice"
        Me.chk_delete_posted_in.UseVisualStyleBackColor = True
        '
        'chk_delete_posted_cm
        '
        Me.chk_delete_posted_cm.AutoSize = True
        Me.chk_delete_posted_cm.Location = New System.Drawing.Point(681, 91)
        Me.chk_delete_posted_cm.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_posted_cm.Name = "chk_delete_posted_cm"
        Me.chk_delete_posted_cm.Size = New System.Drawing.Size(190, 20)
        Me.chk_delete_posted_cm.TabIndex = 10
        Me.chk_delete_posted_cm.Text = "Delete Posted Cash Memo"
        Me.chk_delete_posted_cm.UseVisualStyleBackColor = True
        '
        'chk_delete_posted_sr
        '
        Me.chk_delete_posted_sr.AutoSize = True
        Me.chk_delete_posted_sr.Location = New System.Drawing.Point(681, 60)
        Me.chk_delete_posted_sr.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_posted_sr.Name = "chk_delete_posted_sr"
        Me.chk_delete_posted_sr.Size = New System.Drawing.Size(195, 20)
        Me.chk_delete_posted_sr.TabIndex = 12
        Me.chk_delete_posted_sr.Text = "Delete Posted Sales Return"
        Me.chk_delete_posted_sr.UseVisualStyleBackColor = True
        '
        'chk_delete_posted_Dt
        '
        Me.chk_delete_posted_Dt.AutoSize = True
        Me.chk_delete_posted_Dt.Location = New System.Drawing.Point(681, 153)
        Me.chk_delete_posted_Dt.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_posted_Dt.Name = "chk_delete_posted_Dt"
        Me.chk_delete_posted_Dt.Size = New System.Drawing.Size(238, 20)
        Me.chk_delete_posted_Dt.TabIndex = 13
        Me.chk_delete_posted_Dt.Text = "Delete Posted Sales Delivery Note"
        Me.chk_delete_posted_Dt.UseVisualStyleBackColor = True
        '
        'chk_delete_posted_cr
        '
        Me.chk_delete_posted_cr.AutoSize = True
        Me.chk_delete_posted_cr.Location = New System.Drawing.Point(681, 122)
        Me.chk_delete_posted_cr.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_posted_cr.Name = "chk_delete_posted_cr"
        Me.chk_delete_posted_cr.Size = New System.Drawing.Size(232, 20)
        Me.chk_delete_posted_cr.TabIndex = 11
        Me.chk_delete_posted_cr.Text = "Delete Posted Cash Memo Return"
        Me.chk_delete_posted_cr.UseVisualStyleBackColor = True
        '
        'chk_post_salesinv
        '
        Me.chk_post_salesinv.AutoSize = True
        Me.chk_post_salesinv.Location = New System.Drawing.Point(40, 30)
        Me.chk_post_salesinv.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_salesinv.Name = "chk_post_salesinv"
        Me.chk_post_salesinv.Size = New System.Drawing.Size(140, 20)
        Me.chk_post_salesinv.TabIndex = 4
        Me.chk_post_salesinv.Text = "Post Sales Invoice"
        Me.chk_post_salesinv.UseVisualStyleBackColor = True
        '
        'chk_post_cashmemo
        '
        Me.chk_post_cashmemo.AutoSize = True
        Me.chk_post_cashmemo.Location = New System.Drawing.Point(40, 91)
        Me.chk_post_cashmemo.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_cashmemo.Name = "chk_post_cashmemo"
        Me.chk_post_cashmemo.Size = New System.Drawing.Size(131, 20)
        Me.chk_post_cashmemo.TabIndex = 5
        Me.chk_post_cashmemo.Text = "Post Cash Memo"
        Me.chk_post_cashmemo.UseVisualStyleBackColor = True
        '
        'chk_post_salesreturn
        '
        Me.chk_post_salesreturn.AutoSize = True
        Me.chk_post_salesreturn.Location = New System.Drawing.Point(40, 60)
        Me.chk_post_salesreturn.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_salesreturn.Name = "chk_post_salesreturn"
        Me.chk_post_salesreturn.Size = New System.Drawing.Size(136, 20)
        Me.chk_post_salesreturn.TabIndex = 7
        Me.chk_post_salesreturn.Text = "Post Sales Return"
        Me.chk_post_salesreturn.UseVisualStyleBackColor = True
        '
        'chk_post_salesdelivery
        '
        Me.chk_post_salesdelivery.AutoSize = True
        Me.chk_post_salesdelivery.Location = New System.Drawing.Point(40, 153)
        Me.chk_post_salesdelivery.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_salesdelivery.Name = "chk_post_salesdelivery"
        Me.chk_post_salesdelivery.Size = New System.Drawing.Size(179, 20)
        Me.chk_post_salesdelivery.TabIndex = 8
        Me.chk_post_salesdelivery.Text = "Post Sales Delivery Note"
        Me.chk_post_salesdelivery.UseVisualStyleBackColor = True
        '
        'chk_post_cashmemoreturn
        '
        Me.chk_post_cashmemoreturn.AutoSize = True
        Me.chk_post_cashmemoreturn.Location = New System.Drawing.Point(40, 122)
        Me.chk_post_cashmemoreturn.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_cashmemoreturn.Name = "chk_post_cashmemoreturn"
        Me.chk_post_cashmemoreturn.Size = New System.Drawing.Size(173, 20)
        Me.chk_post_cashmemoreturn.TabIndex = 6
        Me.chk_post_cashmemoreturn.Text = "Post Cash Memo Return"
        Me.chk_post_cashmemoreturn.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.chk_post_salary_slip)
        Me.TabPage6.Controls.Add(Me.chk_hr_alert_document)
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage6.Size = New System.Drawing.Size(1008, 303)
        Me.TabPage6.TabIndex = 6
        Me.TabPage6.Text = "Human Resource"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'chk_post_salary_slip
        '
        Me.chk_post_salary_slip.AutoSize = True
        Me.chk_post_salary_slip.Location = New System.Drawing.Point(40, 82)
        Me.chk_post_salary_slip.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_post_salary_slip.Name = "chk_post_salary_slip"
        Me.chk_post_salary_slip.Size = New System.Drawing.Size(124, 20)
        Me.chk_post_salary_slip.TabIndex = 28
        Me.chk_post_salary_slip.Text = "Post Salary Slip"
        Me.chk_post_salary_slip.UseVisualStyleBackColor = True
        '
        'chk_hr_alert_document
        '
        Me.chk_hr_alert_document.AutoSize = True
        Me.chk_hr_alert_document.Location = New System.Drawing.Point(40, 26)
        Me.chk_hr_alert_document.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_hr_alert_document.Name = "chk_hr_alert_document"
        Me.chk_hr_alert_document.Size = New System.Drawing.Size(143, 20)
        Me.chk_hr_alert_document.TabIndex = 24
        Me.chk_hr_alert_document.Text = "HR Document Alert"
        Me.chk_hr_alert_document.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chk_desktop)
        Me.TabPage1.Controls.Add(Me.dg_desktop)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(1008, 303)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "Desktop Rights"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'chk_desktop
        '
        Me.chk_desktop.AutoSize = True
        Me.chk_desktop.Location = New System.Drawing.Point(35, 15)
        Me.chk_desktop.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_desktop.Name = "chk_desktop"
        Me.chk_desktop.Size = New System.Drawing.Size(67, 20)
        Me.chk_desktop.TabIndex = 1
        Me.chk_desktop.Text = "Select"
        Me.chk_desktop.UseVisualStyleBackColor = True
        '
        'dg_desktop
        '
        Me.dg_desktop.AllowUserToAddRows = False
        Me.dg_desktop.AllowUserToDeleteRows = False
        Me.dg_desktop.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dg_desktop.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_desktop.BackgroundColor = System.Drawing.Color.White
        Me.dg_desktop.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_desktop.Location = New System.Drawing.Point(8, 43)
        Me.dg_desktop.Margin = New System.Windows.Forms.Padding(4)
        Me.dg_desktop.Name = "dg_desktop"
        Me.dg_desktop.RowHeadersWidth = 51
        Me.dg_desktop.Size = New System.Drawing.Size(727, 202)
        Me.dg_desktop.TabIndex = 0
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.chk_delete_laborator_operation)
        Me.TabPage7.Controls.Add(Me.chk_delete_laborator_order)
        Me.TabPage7.Controls.Add(Me.chk_delete_manpower_order)
        Me.TabPage7.Controls.Add(Me.chk_see_other_emp_job)
        Me.TabPage7.Location = New System.Drawing.Point(4, 25)
        Me.TabPage7.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage7.Size = New System.Drawing.Size(1008, 303)
        Me.TabPage7.TabIndex = 7
        Me.TabPage7.Text = "Other"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'chk_delete_laborator_operation
        '
        Me.chk_delete_laborator_operation.AutoSize = True
        Me.chk_delete_laborator_operation.Location = New System.Drawing.Point(25, 112)
        Me.chk_delete_laborator_operation.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_laborator_operation.Name = "chk_delete_laborator_operation"
        Me.chk_delete_laborator_operation.Size = New System.Drawing.Size(192, 20)
        Me.chk_delete_laborator_operation.TabIndex = 38
        Me.chk_delete_laborator_operation.Text = "Delete Laborator Operation"
        Me.chk_delete_laborator_operation.UseVisualStyleBackColor = True
        '
        'chk_delete_laborator_order
        '
        Me.chk_delete_laborator_order.AutoSize = True
        Me.chk_delete_laborator_order.Location = New System.Drawing.Point(25, 84)
        Me.chk_delete_laborator_order.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_laborator_order.Name = "chk_delete_laborator_order"
        Me.chk_delete_laborator_order.Size = New System.Drawing.Size(167, 20)
        Me.chk_delete_laborator_order.TabIndex = 38
        Me.chk_delete_laborator_order.Text = "Delete Laborator Order"
        Me.chk_delete_laborator_order.UseVisualStyleBackColor = True
        '
        'chk_delete_manpower_order
        '
        Me.chk_delete_manpower_order.AutoSize = True
        Me.chk_delete_manpower_order.Location = New System.Drawing.Point(25, 55)
        Me.chk_delete_manpower_order.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_manpower_order.Name = "chk_delete_manpower_order"
        Me.chk_delete_manpower_order.Size = New System.Drawing.Size(172, 20)
        Me.chk_delete_manpower_order.TabIndex = 37
        Me.chk_delete_manpower_order.Text = "Delete Manpower Order"
        Me.chk_delete_manpower_order.UseVisualStyleBackColor = True
        '
        'chk_see_other_emp_job
        '
        Me.chk_see_other_emp_job.AutoSize = True
        Me.chk_see_other_emp_job.Location = New System.Drawing.Point(25, 27)
        Me.chk_see_other_emp_job.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_see_other_emp_job.Name = "chk_see_other_emp_job"
        Me.chk_see_other_emp_job.Size = New System.Drawing.Size(274, 20)
        Me.chk_see_other_emp_job.TabIndex = 37
        Me.chk_see_other_emp_job.Text = "Allow User To See Other Employee Jobs"
        Me.chk_see_other_emp_job.UseVisualStyleBackColor = True
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.chk_allow_edit_all_double_entery)
        Me.TabPage8.Controls.Add(Me.chk_delete_double_entery_manual)
        Me.TabPage8.Controls.Add(Me.chk_alllow_change_user_accounts)
        Me.TabPage8.Location = New System.Drawing.Point(4, 25)
        Me.TabPage8.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage8.Size = New System.Drawing.Size(1008, 303)
        Me.TabPage8.TabIndex = 8
        Me.TabPage8.Text = "Accounts"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'chk_allow_edit_all_double_entery
        '
        Me.chk_allow_edit_all_double_entery.AutoSize = True
        Me.chk_allow_edit_all_double_entery.Location = New System.Drawing.Point(24, 86)
        Me.chk_allow_edit_all_double_entery.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_allow_edit_all_double_entery.Name = "chk_allow_edit_all_double_entery"
        Me.chk_allow_edit_all_double_entery.Size = New System.Drawing.Size(279, 20)
        Me.chk_allow_edit_all_double_entery.TabIndex = 29
        Me.chk_allow_edit_all_double_entery.Text = "Allow Edit All Double Entery (Manual-Auto)"
        Me.chk_allow_edit_all_double_entery.UseVisualStyleBackColor = True
        '
        'chk_delete_double_entery_manual
        '
        Me.chk_delete_double_entery_manual.AutoSize = True
        Me.chk_delete_double_entery_manual.Location = New System.Drawing.Point(24, 57)
        Me.chk_delete_double_entery_manual.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_delete_double_entery_manual.Name = "chk_delete_double_entery_manual"
        Me.chk_delete_double_entery_manual.Size = New System.Drawing.Size(239, 20)
        Me.chk_delete_double_entery_manual.TabIndex = 28
        Me.chk_delete_double_entery_manual.Text = "Allow Delete Manual Double Entery"
        Me.chk_delete_double_entery_manual.UseVisualStyleBackColor = True
        '
        'chk_alllow_change_user_accounts
        '
        Me.chk_alllow_change_user_accounts.AutoSize = True
        Me.chk_alllow_change_user_accounts.Location = New System.Drawing.Point(24, 28)
        Me.chk_alllow_change_user_accounts.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_alllow_change_user_accounts.Name = "chk_alllow_change_user_accounts"
        Me.chk_alllow_change_user_accounts.Size = New System.Drawing.Size(269, 20)
        Me.chk_alllow_change_user_accounts.TabIndex = 27
        Me.chk_alllow_change_user_accounts.Text = "Allow Change User Enter Face Accounts"
        Me.chk_alllow_change_user_accounts.UseVisualStyleBackColor = True
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.chk_502)
        Me.TabPage9.Controls.Add(Me.chk_501)
        Me.TabPage9.Controls.Add(Me.chk_allow_change_dc)
        Me.TabPage9.Location = New System.Drawing.Point(4, 25)
        Me.TabPage9.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage9.Size = New System.Drawing.Size(1008, 303)
        Me.TabPage9.TabIndex = 9
        Me.TabPage9.Text = "Document Clearance"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'chk_502
        '
        Me.chk_502.AutoSize = True
        Me.chk_502.Location = New System.Drawing.Point(25, 78)
        Me.chk_502.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_502.Name = "chk_502"
        Me.chk_502.Size = New System.Drawing.Size(295, 20)
        Me.chk_502.TabIndex = 41
        Me.chk_502.Tag = "502"
        Me.chk_502.Text = "Allow To Remove Assign From Transactions"
        Me.chk_502.UseVisualStyleBackColor = True
        '
        'chk_501
        '
        Me.chk_501.AutoSize = True
        Me.chk_501.Location = New System.Drawing.Point(25, 49)
        Me.chk_501.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_501.Name = "chk_501"
        Me.chk_501.Size = New System.Drawing.Size(289, 20)
        Me.chk_501.TabIndex = 40
        Me.chk_501.Tag = "501"
        Me.chk_501.Text = "Allow To Assign Transactions Specific User"
        Me.chk_501.UseVisualStyleBackColor = True
        '
        'chk_allow_change_dc
        '
        Me.chk_allow_change_dc.AutoSize = True
        Me.chk_allow_change_dc.Location = New System.Drawing.Point(25, 21)
        Me.chk_allow_change_dc.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_allow_change_dc.Name = "chk_allow_change_dc"
        Me.chk_allow_change_dc.Size = New System.Drawing.Size(353, 20)
        Me.chk_allow_change_dc.TabIndex = 39
        Me.chk_allow_change_dc.Tag = "500"
        Me.chk_allow_change_dc.Text = "Allow Change Document Clearance Transactions Card"
        Me.chk_allow_change_dc.UseVisualStyleBackColor = True
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.chk_503)
        Me.TabPage10.Location = New System.Drawing.Point(4, 25)
        Me.TabPage10.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage10.Size = New System.Drawing.Size(1008, 303)
        Me.TabPage10.TabIndex = 10
        Me.TabPage10.Text = "Dental"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'chk_503
        '
        Me.chk_503.AutoSize = True
        Me.chk_503.Location = New System.Drawing.Point(20, 21)
        Me.chk_503.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_503.Name = "chk_503"
        Me.chk_503.Size = New System.Drawing.Size(184, 20)
        Me.chk_503.TabIndex = 40
        Me.chk_503.Tag = "503"
        Me.chk_503.Text = "Allow Cancel Appointment"
        Me.chk_503.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Info
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle13
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(16, 475)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidth = 51
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(1016, 261)
        Me.DataGridView1.TabIndex = 59
        Me.DataGridView1.TabStop = False
        '
        'txt_name
        '
        Me.txt_name.Location = New System.Drawing.Point(448, 89)
        Me.txt_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_name.Name = "txt_name"
        Me.txt_name.Size = New System.Drawing.Size(336, 22)
        Me.txt_name.TabIndex = 84
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(337, 94)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 16)
        Me.Label2.TabIndex = 85
        Me.Label2.Text = "Name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 94)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 83
        Me.Label1.Text = "Code"
        '
        'txt_code
        '
        Me.txt_code.Location = New System.Drawing.Point(100, 89)
        Me.txt_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_code.Name = "txt_code"
        Me.txt_code.Size = New System.Drawing.Size(143, 22)
        Me.txt_code.TabIndex = 82
        Me.txt_code.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chk_510
        '
        Me.chk_510.AutoSize = True
        Me.chk_510.Location = New System.Drawing.Point(424, 216)
        Me.chk_510.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_510.Name = "chk_510"
        Me.chk_510.Size = New System.Drawing.Size(185, 20)
        Me.chk_510.TabIndex = 37
        Me.chk_510.Tag = "510"
        Me.chk_510.Text = "Allow User Add Item Code"
        Me.chk_510.UseVisualStyleBackColor = True
        '
        'PosRights
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1048, 751)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_user_pages)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.txt_name)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_code)
        Me.Controls.Add(Me.Label1)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "PosRights"
        Me.Text = "Users Rights"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.dg_desktop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage9.PerformLayout()
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage10.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
