Partial Class SALES_INVOICE_old

    'Creates, names and places the controls the class declares: tool strip items in their strip,
    'tab pages in the tab control, grid columns in the grid, and every other control in one
    'scrolling flow panel in declaration order.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Button15 = New ToolStripButton()
        Me.Button9 = New ToolStripButton()
        Me.gp_customer = New GroupBox()
        Me.txt_cust_code = New TextBox()
        Me.Label8 = New Label()
        Me.txt_cust_name = New TextBox()
        Me.Label30 = New Label()
        Me.Button1 = New ToolStripButton()
        Me.GroupBox1 = New GroupBox()
        Me.txt_due_date = New MaskedBoX()
        Me.txt_rmarks = New TextBox()
        Me.Label24 = New Label()
        Me.Label3 = New Label()
        Me.txt_doc_date = New MaskedBoX()
        Me.txt_other_ref = New TextBox()
        Me.Label6 = New Label()
        Me.Label2 = New Label()
        Me.Label1 = New Label()
        Me.txt_doc_ref = New TextBox()
        Me.Button10 = New ToolStripButton()
        Me.closebutton = New ToolStripButton()
        Me.Button16 = New ToolStripButton()
        Me.usr_sales1 = New usr_sales()
        Me.ToolStrip1 = New ToolStrip()
        Me.cmb_users = New ComboBox()
        Me.btn_add_sales_man = New Button()
        Me.txt_customer_balance = New TextBox()
        Me.Label11 = New Label()
        Me.lbl_cust_adress = New Label()
        Me.txt_address = New TextBox()
        Me.pic_other_ref = New PictureBox()
        Me.lbl_currency = New Label()
        Me.cmb_currency = New ComboBox()
        Me.txt_rate = New TextBox()
        Me.Button3 = New Button()
        Me.btn_terms = New Button()
        Me.lbl_condition = New Label()
        Me.txt_lpo = New TextBox()
        Me.lbl_other_ref = New Label()
        Me.btn_send_mail = New ToolStripButton()
        Me.lbl_payment_method = New Label()
        Me.cmb_payment = New ComboBox()
        Me.txt_mobile = New TextBox()
        Me.lbl_mobile = New Label()
        Me.lbl_customer_report = New LinkLabel()
        Me.GroupBox2 = New GroupBox()
        Me.lbl_receipt_voucher = New LinkLabel()
        Me.lbl_add_new = New LinkLabel()
        Me.lbl_edit_customer = New LinkLabel()
        Me.txt_vat_no = New TextBox()
        Me.lbl_vat_no = New Label()
        Me.btn_change_payment_method = New ToolStripButton()
        Me.btn_print_thermall = New ToolStripButton()
        Me.cmb_address = New ComboBox()
        Me.lbl_address = New Label()
        Dim layoutPanel As New System.Windows.Forms.FlowLayoutPanel()
        Me.SuspendLayout()
        layoutPanel.AutoScroll = True
        layoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        layoutPanel.Name = "layoutPanel"
        Me.Controls.Add(layoutPanel)
        Me.Button15.Name = "Button15"
        Me.Button15.Text = "Button15"
        Me.ToolStrip1.Items.Add(Me.Button15)
        Me.Button9.Name = "Button9"
        Me.Button9.Text = "Button9"
        Me.ToolStrip1.Items.Add(Me.Button9)
        Me.gp_customer.Name = "gp_customer"
        Me.gp_customer.Text = "gp_customer"
        Me.gp_customer.Size = New System.Drawing.Size(600, 240)
        layoutPanel.Controls.Add(Me.gp_customer)
        Me.txt_cust_code.Name = "txt_cust_code"
        layoutPanel.Controls.Add(Me.txt_cust_code)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Label8"
        Me.Label8.AutoSize = True
        layoutPanel.Controls.Add(Me.Label8)
        Me.txt_cust_name.Name = "txt_cust_name"
        layoutPanel.Controls.Add(Me.txt_cust_name)
        Me.Label30.Name = "Label30"
        Me.Label30.Text = "Label30"
        Me.Label30.AutoSize = True
        layoutPanel.Controls.Add(Me.Label30)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "Button1"
        Me.ToolStrip1.Items.Add(Me.Button1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Text = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(600, 240)
        layoutPanel.Controls.Add(Me.GroupBox1)
        Me.txt_due_date.Name = "txt_due_date"
        layoutPanel.Controls.Add(Me.txt_due_date)
        Me.txt_rmarks.Name = "txt_rmarks"
        layoutPanel.Controls.Add(Me.txt_rmarks)
        Me.Label24.Name = "Label24"
        Me.Label24.Text = "Label24"
        Me.Label24.AutoSize = True
        layoutPanel.Controls.Add(Me.Label24)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Label3"
        Me.Label3.AutoSize = True
        layoutPanel.Controls.Add(Me.Label3)
        Me.txt_doc_date.Name = "txt_doc_date"
        layoutPanel.Controls.Add(Me.txt_doc_date)
        Me.txt_other_ref.Name = "txt_other_ref"
        layoutPanel.Controls.Add(Me.txt_other_ref)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Label6"
        Me.Label6.AutoSize = True
        layoutPanel.Controls.Add(Me.Label6)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Label2"
        Me.Label2.AutoSize = True
        layoutPanel.Controls.Add(Me.Label2)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Label1"
        Me.Label1.AutoSize = True
        layoutPanel.Controls.Add(Me.Label1)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        layoutPanel.Controls.Add(Me.txt_doc_ref)
        Me.Button10.Name = "Button10"
        Me.Button10.Text = "Button10"
        Me.ToolStrip1.Items.Add(Me.Button10)
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Text = "closebutton"
        Me.ToolStrip1.Items.Add(Me.closebutton)
        Me.Button16.Name = "Button16"
        Me.Button16.Text = "Button16"
        Me.ToolStrip1.Items.Add(Me.Button16)
        Me.usr_sales1.Name = "usr_sales1"
        Me.usr_sales1.Size = New System.Drawing.Size(600, 240)
        layoutPanel.Controls.Add(Me.usr_sales1)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.ToolStrip1)
        Me.cmb_users.Name = "cmb_users"
        layoutPanel.Controls.Add(Me.cmb_users)
        Me.btn_add_sales_man.Name = "btn_add_sales_man"
        Me.btn_add_sales_man.Text = "btn_add_sales_man"
        layoutPanel.Controls.Add(Me.btn_add_sales_man)
        Me.txt_customer_balance.Name = "txt_customer_balance"
        layoutPanel.Controls.Add(Me.txt_customer_balance)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Label11"
        Me.Label11.AutoSize = True
        layoutPanel.Controls.Add(Me.Label11)
        Me.lbl_cust_adress.Name = "lbl_cust_adress"
        Me.lbl_cust_adress.Text = "lbl_cust_adress"
        Me.lbl_cust_adress.AutoSize = True
        layoutPanel.Controls.Add(Me.lbl_cust_adress)
        Me.txt_address.Name = "txt_address"
        layoutPanel.Controls.Add(Me.txt_address)
        Me.pic_other_ref.Name = "pic_other_ref"
        layoutPanel.Controls.Add(Me.pic_other_ref)
        Me.lbl_currency.Name = "lbl_currency"
        Me.lbl_currency.Text = "lbl_currency"
        Me.lbl_currency.AutoSize = True
        layoutPanel.Controls.Add(Me.lbl_currency)
        Me.cmb_currency.Name = "cmb_currency"
        layoutPanel.Controls.Add(Me.cmb_currency)
        Me.txt_rate.Name = "txt_rate"
        layoutPanel.Controls.Add(Me.txt_rate)
        Me.Button3.Name = "Button3"
        Me.Button3.Text = "Button3"
        layoutPanel.Controls.Add(Me.Button3)
        Me.btn_terms.Name = "btn_terms"
        Me.btn_terms.Text = "btn_terms"
        layoutPanel.Controls.Add(Me.btn_terms)
        Me.lbl_condition.Name = "lbl_condition"
        Me.lbl_condition.Text = "lbl_condition"
        Me.lbl_condition.AutoSize = True
        layoutPanel.Controls.Add(Me.lbl_condition)
        Me.txt_lpo.Name = "txt_lpo"
        layoutPanel.Controls.Add(Me.txt_lpo)
        Me.lbl_other_ref.Name = "lbl_other_ref"
        Me.lbl_other_ref.Text = "lbl_other_ref"
        Me.lbl_other_ref.AutoSize = True
        layoutPanel.Controls.Add(Me.lbl_other_ref)
        Me.btn_send_mail.Name = "btn_send_mail"
        Me.btn_send_mail.Text = "btn_send_mail"
        Me.ToolStrip1.Items.Add(Me.btn_send_mail)
        Me.lbl_payment_method.Name = "lbl_payment_method"
        Me.lbl_payment_method.Text = "lbl_payment_method"
        Me.lbl_payment_method.AutoSize = True
        layoutPanel.Controls.Add(Me.lbl_payment_method)
        Me.cmb_payment.Name = "cmb_payment"
        layoutPanel.Controls.Add(Me.cmb_payment)
        Me.txt_mobile.Name = "txt_mobile"
        layoutPanel.Controls.Add(Me.txt_mobile)
        Me.lbl_mobile.Name = "lbl_mobile"
        Me.lbl_mobile.Text = "lbl_mobile"
        Me.lbl_mobile.AutoSize = True
        layoutPanel.Controls.Add(Me.lbl_mobile)
        Me.lbl_customer_report.Name = "lbl_customer_report"
        Me.lbl_customer_report.Text = "lbl_customer_report"
        Me.lbl_customer_report.AutoSize = True
        layoutPanel.Controls.Add(Me.lbl_customer_report)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Text = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(600, 240)
        layoutPanel.Controls.Add(Me.GroupBox2)
        Me.lbl_receipt_voucher.Name = "lbl_receipt_voucher"
        Me.lbl_receipt_voucher.Text = "lbl_receipt_voucher"
        Me.lbl_receipt_voucher.AutoSize = True
        layoutPanel.Controls.Add(Me.lbl_receipt_voucher)
        Me.lbl_add_new.Name = "lbl_add_new"
        Me.lbl_add_new.Text = "lbl_add_new"
        Me.lbl_add_new.AutoSize = True
        layoutPanel.Controls.Add(Me.lbl_add_new)
        Me.lbl_edit_customer.Name = "lbl_edit_customer"
        Me.lbl_edit_customer.Text = "lbl_edit_customer"
        Me.lbl_edit_customer.AutoSize = True
        layoutPanel.Controls.Add(Me.lbl_edit_customer)
        Me.txt_vat_no.Name = "txt_vat_no"
        layoutPanel.Controls.Add(Me.txt_vat_no)
        Me.lbl_vat_no.Name = "lbl_vat_no"
        Me.lbl_vat_no.Text = "lbl_vat_no"
        Me.lbl_vat_no.AutoSize = True
        layoutPanel.Controls.Add(Me.lbl_vat_no)
        Me.btn_change_payment_method.Name = "btn_change_payment_method"
        Me.btn_change_payment_method.Text = "btn_change_payment_method"
        Me.ToolStrip1.Items.Add(Me.btn_change_payment_method)
        Me.btn_print_thermall.Name = "btn_print_thermall"
        Me.btn_print_thermall.Text = "btn_print_thermall"
        Me.ToolStrip1.Items.Add(Me.btn_print_thermall)
        Me.cmb_address.Name = "cmb_address"
        layoutPanel.Controls.Add(Me.cmb_address)
        Me.lbl_address.Name = "lbl_address"
        Me.lbl_address.Text = "lbl_address"
        Me.lbl_address.AutoSize = True
        layoutPanel.Controls.Add(Me.lbl_address)
        Me.ClientSize = New System.Drawing.Size(1000, 650)
        Me.Name = "SALES_INVOICE_old"
        Me.Text = "Sales Invoice"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
