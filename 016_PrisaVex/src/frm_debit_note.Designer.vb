Partial Class frm_debit_note
    Inherits MyFrmStyle

    'NOTE: the Designer requires the following procedure
    'It can be modified using the Designer.  Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.Button9 = New System.Windows.Forms.ToolStripButton()
        Me.btnAdjustments = New System.Windows.Forms.ToolStripButton()
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.btn_send_mail = New System.Windows.Forms.ToolStripButton()
        Me.btn_change_payment_method = New System.Windows.Forms.ToolStripButton()
        Me.btn_print_thermall = New System.Windows.Forms.ToolStripButton()
        Me.btn_note = New System.Windows.Forms.ToolStripButton()
        Me.btnzatca = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.salesPageLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.tableHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox1 = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.tlpDocumentHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_doc_date = New PrisaVex.MaskedBoX()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_other_ref = New System.Windows.Forms.TextBox()
        Me.btn_find_invoice = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_lpo = New System.Windows.Forms.TextBox()
        Me.lbl_currency = New System.Windows.Forms.Label()
        Me.cmb_currency = New System.Windows.Forms.ComboBox()
        Me.lbl_rate = New System.Windows.Forms.Label()
        Me.txt_rate = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_due_date = New PrisaVex.MaskedBoX()
        Me.pic_other_ref = New System.Windows.Forms.PictureBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txt_rmarks = New System.Windows.Forms.TextBox()
        Me.lbl_condition = New System.Windows.Forms.Label()
        Me.btn_terms = New System.Windows.Forms.Button()
        Me.gp_customer = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.tlpCustomerDetails = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl_payment_method = New System.Windows.Forms.Label()
        Me.cmb_payment = New System.Windows.Forms.ComboBox()
        Me.flpCustomerActions = New System.Windows.Forms.FlowLayoutPanel()
        Me.lbl_receipt_voucher = New System.Windows.Forms.LinkLabel()
        Me.lbl_customer_report = New System.Windows.Forms.LinkLabel()
        Me.lbl_edit_customer = New System.Windows.Forms.LinkLabel()
        Me.lbl_add_new = New System.Windows.Forms.LinkLabel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.lbl_address = New System.Windows.Forms.Label()
        Me.cmb_address = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_mobile = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txt_sales_man = New System.Windows.Forms.TextBox()
        Me.txt_sales_name = New System.Windows.Forms.TextBox()
        Me.invoiceLinesCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me.UsrDocumentTransactions2 = New PrisaVex.UsrDocumentTransactions()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.salesPageLayout.SuspendLayout()
        Me.tableHeader.SuspendLayout()
        Me.GroupBox1.BodyPanel.SuspendLayout()
        Me.tlpDocumentHeader.SuspendLayout()
        CType(Me.pic_other_ref, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gp_customer.BodyPanel.SuspendLayout()
        Me.tlpCustomerDetails.SuspendLayout()
        Me.flpCustomerActions.SuspendLayout()
        Me.invoiceLinesCard.BodyPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleName = "Debit note actions"
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.Button10, Me.Button1, Me.Button9, Me.btnAdjustments, Me.Button15, Me.btn_send_mail, Me.btn_change_payment_method, Me.btn_print_thermall, Me.btn_note, Me.btnzatca, Me.closebutton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 0, 1, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1318, 48)
        Me.ToolStrip1.TabIndex = 87
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Button16
        '
        Me.Button16.AccessibleName = "New debit note"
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
        Me.Button16.Size = New System.Drawing.Size(75, 42)
        Me.Button16.Text = "New"
        Me.Button16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button16.ToolTipText = "Start a new debit note"
        '
        'Button10
        '
        Me.Button10.AccessibleName = "Save debit note"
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
        Me.Button10.Size = New System.Drawing.Size(70, 42)
        Me.Button10.Text = "Save"
        Me.Button10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button10.ToolTipText = "Save or post the current debit note"
        '
        'Button1
        '
        Me.Button1.AccessibleName = "Delete debit note"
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
        Me.Button1.Size = New System.Drawing.Size(70, 42)
        Me.Button1.Text = "Delete"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.ToolTipText = "Delete the current debit note when allowed"
        '
        'Button9
        '
        Me.Button9.AccessibleName = "Find debit note"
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
        Me.Button9.Size = New System.Drawing.Size(75, 42)
        Me.Button9.Text = "Find"
        Me.Button9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button9.ToolTipText = "Find an existing debit note"
        '
        'btnAdjustments
        '
        Me.btnAdjustments.AccessibleName = "Debit note adjustments"
        Me.btnAdjustments.AutoSize = False
        Me.btnAdjustments.BackColor = System.Drawing.Color.Transparent
        Me.btnAdjustments.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnAdjustments.ForeColor = System.Drawing.Color.Black
        Me.btnAdjustments.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAdjustments.Name = "btnAdjustments"
        Me.btnAdjustments.Size = New System.Drawing.Size(95, 42)
        Me.btnAdjustments.Text = "Adjustments"
        Me.btnAdjustments.ToolTipText = "Document adjustments"
        '
        'Button15
        '
        Me.Button15.AccessibleName = "Print debit note"
        Me.Button15.BackColor = System.Drawing.Color.Transparent
        Me.Button15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button15.ForeColor = System.Drawing.Color.Black
        Me.Button15.Image = My.Resources.Resources.Printer
        Me.Button15.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button15.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(60, 45)
        Me.Button15.Text = "Print"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button15.ToolTipText = "Print the current debit note"
        '
        'btn_send_mail
        '
        Me.btn_send_mail.AccessibleName = "Email debit note"
        Me.btn_send_mail.BackColor = System.Drawing.Color.Transparent
        Me.btn_send_mail.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_send_mail.ForeColor = System.Drawing.Color.Black
        Me.btn_send_mail.Image = My.Resources.Resources.icons8_send_email_24
        Me.btn_send_mail.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_send_mail.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_send_mail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_send_mail.Name = "btn_send_mail"
        Me.btn_send_mail.Size = New System.Drawing.Size(65, 45)
        Me.btn_send_mail.Text = "E-Mail"
        Me.btn_send_mail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_send_mail.ToolTipText = "Email the current debit note"
        '
        'btn_change_payment_method
        '
        Me.btn_change_payment_method.AccessibleName = "Change debit note payment method"
        Me.btn_change_payment_method.BackColor = System.Drawing.Color.Transparent
        Me.btn_change_payment_method.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_change_payment_method.ForeColor = System.Drawing.Color.Black
        Me.btn_change_payment_method.Image = My.Resources.Resources.cancelbill24
        Me.btn_change_payment_method.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_change_payment_method.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_change_payment_method.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_change_payment_method.Name = "btn_change_payment_method"
        Me.btn_change_payment_method.Size = New System.Drawing.Size(128, 45)
        Me.btn_change_payment_method.Text = "Change Payment"
        Me.btn_change_payment_method.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_change_payment_method.ToolTipText = "Change the saved debit note payment method when allowed"
        '
        'btn_print_thermall
        '
        Me.btn_print_thermall.AccessibleName = "Print thermal debit note"
        Me.btn_print_thermall.BackColor = System.Drawing.Color.Transparent
        Me.btn_print_thermall.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_print_thermall.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_print_thermall.ForeColor = System.Drawing.Color.Black
        Me.btn_print_thermall.Image = My.Resources.Resources.thermall_printerx24
        Me.btn_print_thermall.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_print_thermall.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_print_thermall.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_print_thermall.Name = "btn_print_thermall"
        Me.btn_print_thermall.Size = New System.Drawing.Size(110, 45)
        Me.btn_print_thermall.Text = "Print Thermall"
        Me.btn_print_thermall.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_print_thermall.ToolTipText = "Print the current debit note on the thermal printer"
        '
        'btn_note
        '
        Me.btn_note.AccessibleName = "Debit note information"
        Me.btn_note.BackColor = System.Drawing.Color.Transparent
        Me.btn_note.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_note.ForeColor = System.Drawing.Color.Black
        Me.btn_note.Image = My.Resources.Resources.icons8_info_32
        Me.btn_note.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_note.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_note.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_note.Name = "btn_note"
        Me.btn_note.Size = New System.Drawing.Size(106, 45)
        Me.btn_note.Text = "Information"
        Me.btn_note.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_note.ToolTipText = "Show debit note information"
        '
        'btnzatca
        '
        Me.btnzatca.AccessibleName = "ZATCA invoice status"
        Me.btnzatca.BackColor = System.Drawing.Color.White
        Me.btnzatca.Image = My.Resources.Resources.ZATCALogo1
        Me.btnzatca.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnzatca.Margin = New System.Windows.Forms.Padding(10)
        Me.btnzatca.Name = "btnzatca"
        Me.btnzatca.Padding = New System.Windows.Forms.Padding(10)
        Me.btnzatca.Size = New System.Drawing.Size(63, 28)
        Me.btnzatca.Text = "00"
        '
        'closebutton
        '
        Me.closebutton.AccessibleName = "Close debit note"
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
        Me.closebutton.Size = New System.Drawing.Size(63, 45)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.closebutton.ToolTipText = "Close this debit note form"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 48)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1318, 681)
        Me.TabControl1.TabIndex = 92
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.salesPageLayout)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(1310, 655)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Debit Note"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'salesPageLayout
        '
        Me.salesPageLayout.AutoSize = True
        Me.salesPageLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.salesPageLayout.ColumnCount = 1
        Me.salesPageLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.salesPageLayout.Controls.Add(Me.tableHeader, 0, 0)
        Me.salesPageLayout.Controls.Add(Me.invoiceLinesCard, 0, 1)
        Me.salesPageLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.salesPageLayout.Location = New System.Drawing.Point(4, 4)
        Me.salesPageLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.salesPageLayout.Name = "salesPageLayout"
        Me.salesPageLayout.RowCount = 2
        Me.salesPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.salesPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.salesPageLayout.Size = New System.Drawing.Size(1302, 647)
        Me.salesPageLayout.TabIndex = 0
        '
        'tableHeader
        '
        Me.tableHeader.AutoSize = True
        Me.tableHeader.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tableHeader.ColumnCount = 12
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.tableHeader.Controls.Add(Me.GroupBox1, 0, 0)
        Me.tableHeader.Controls.Add(Me.gp_customer, 6, 0)
        Me.tableHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableHeader.Location = New System.Drawing.Point(0, 0)
        Me.tableHeader.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.tableHeader.Name = "tableHeader"
        Me.tableHeader.RowCount = 1
        Me.tableHeader.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tableHeader.Size = New System.Drawing.Size(1302, 190)
        Me.tableHeader.TabIndex = 90
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleName = "Debit note document header"
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.BodyBackColor = System.Drawing.Color.White
        '
        'GroupBox1.BodyPanel
        '
        Me.GroupBox1.BodyPanel.BackColor = System.Drawing.Color.White
        Me.GroupBox1.BodyPanel.Controls.Add(Me.tlpDocumentHeader)
        Me.GroupBox1.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.BodyPanel.Location = New System.Drawing.Point(6, 4)
        Me.GroupBox1.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.BodyPanel.Name = "contentPanel"
        Me.GroupBox1.BodyPanel.Size = New System.Drawing.Size(626, 170)
        Me.GroupBox1.BodyPanel.TabIndex = 1
        Me.GroupBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GroupBox1.CardBackColor = System.Drawing.Color.White
        Me.tableHeader.SetColumnSpan(Me.GroupBox1, 6)
        Me.GroupBox1.CompactMode = True
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.GroupBox1.HeaderVisible = False
        Me.GroupBox1.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(640, 182)
        Me.GroupBox1.TabIndex = 86
        Me.GroupBox1.Title = "Document Header"
        Me.GroupBox1.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'tlpDocumentHeader
        '
        Me.tlpDocumentHeader.AutoSize = True
        Me.tlpDocumentHeader.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpDocumentHeader.ColumnCount = 5
        Me.tlpDocumentHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 96.0!))
        Me.tlpDocumentHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpDocumentHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.tlpDocumentHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.tlpDocumentHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpDocumentHeader.Controls.Add(Me.Label1, 0, 0)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_doc_ref, 1, 0)
        Me.tlpDocumentHeader.Controls.Add(Me.Label2, 3, 0)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_doc_date, 4, 0)
        Me.tlpDocumentHeader.Controls.Add(Me.Label6, 0, 1)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_other_ref, 1, 1)
        Me.tlpDocumentHeader.Controls.Add(Me.btn_find_invoice, 2, 1)
        Me.tlpDocumentHeader.Controls.Add(Me.Label7, 3, 1)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_lpo, 4, 1)
        Me.tlpDocumentHeader.Controls.Add(Me.lbl_currency, 0, 2)
        Me.tlpDocumentHeader.Controls.Add(Me.cmb_currency, 1, 2)
        Me.tlpDocumentHeader.Controls.Add(Me.lbl_rate, 3, 2)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_rate, 4, 2)
        Me.tlpDocumentHeader.Controls.Add(Me.Label3, 0, 3)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_due_date, 1, 3)
        Me.tlpDocumentHeader.Controls.Add(Me.pic_other_ref, 4, 3)
        Me.tlpDocumentHeader.Controls.Add(Me.Label24, 0, 4)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_rmarks, 1, 4)
        Me.tlpDocumentHeader.Controls.Add(Me.lbl_condition, 0, 5)
        Me.tlpDocumentHeader.Controls.Add(Me.btn_terms, 1, 5)
        Me.tlpDocumentHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpDocumentHeader.Location = New System.Drawing.Point(0, 0)
        Me.tlpDocumentHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpDocumentHeader.Name = "tlpDocumentHeader"
        Me.tlpDocumentHeader.Padding = New System.Windows.Forms.Padding(4)
        Me.tlpDocumentHeader.RowCount = 6
        Me.tlpDocumentHeader.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpDocumentHeader.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpDocumentHeader.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpDocumentHeader.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpDocumentHeader.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpDocumentHeader.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpDocumentHeader.Size = New System.Drawing.Size(626, 170)
        Me.tlpDocumentHeader.TabIndex = 90
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 14)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Doc Ref"
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_doc_ref.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_doc_ref.Location = New System.Drawing.Point(104, 12)
        Me.txt_doc_ref.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.ReadOnly = True
        Me.txt_doc_ref.Size = New System.Drawing.Size(191, 22)
        Me.txt_doc_ref.TabIndex = 0
        Me.txt_doc_ref.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(341, 16)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 14)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Doc Date"
        '
        'txt_doc_date
        '
        Me.txt_doc_date.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_doc_date.Location = New System.Drawing.Point(428, 9)
        Me.txt_doc_date.Margin = New System.Windows.Forms.Padding(5)
        Me.txt_doc_date.Name = "txt_doc_date"
        Me.txt_doc_date.Size = New System.Drawing.Size(189, 28)
        Me.txt_doc_date.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 52)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 14)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "Other Ref."
        '
        'txt_other_ref
        '
        Me.txt_other_ref.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_other_ref.Location = New System.Drawing.Point(104, 48)
        Me.txt_other_ref.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_other_ref.Name = "txt_other_ref"
        Me.txt_other_ref.Size = New System.Drawing.Size(191, 22)
        Me.txt_other_ref.TabIndex = 1
        '
        'btn_find_invoice
        '
        Me.btn_find_invoice.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_find_invoice.Image = My.Resources.Resources.icons8_search_16
        Me.btn_find_invoice.Location = New System.Drawing.Point(302, 44)
        Me.btn_find_invoice.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_find_invoice.Name = "btn_find_invoice"
        Me.btn_find_invoice.Size = New System.Drawing.Size(32, 30)
        Me.btn_find_invoice.TabIndex = 118
        Me.btn_find_invoice.UseVisualStyleBackColor = True
        Me.btn_find_invoice.Visible = False
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(341, 52)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 14)
        Me.Label7.TabIndex = 55
        Me.Label7.Text = "LPO Ref."
        '
        'txt_lpo
        '
        Me.txt_lpo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_lpo.Location = New System.Drawing.Point(428, 48)
        Me.txt_lpo.Margin = New System.Windows.Forms.Padding(5)
        Me.txt_lpo.Name = "txt_lpo"
        Me.txt_lpo.Size = New System.Drawing.Size(189, 22)
        Me.txt_lpo.TabIndex = 6
        '
        'lbl_currency
        '
        Me.lbl_currency.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_currency.AutoSize = True
        Me.lbl_currency.Location = New System.Drawing.Point(8, 84)
        Me.lbl_currency.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_currency.Name = "lbl_currency"
        Me.lbl_currency.Size = New System.Drawing.Size(55, 14)
        Me.lbl_currency.TabIndex = 72
        Me.lbl_currency.Text = "Currency"
        '
        'cmb_currency
        '
        Me.cmb_currency.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_currency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_currency.FormattingEnabled = True
        Me.cmb_currency.Location = New System.Drawing.Point(104, 80)
        Me.cmb_currency.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_currency.Name = "cmb_currency"
        Me.cmb_currency.Size = New System.Drawing.Size(191, 22)
        Me.cmb_currency.TabIndex = 71
        '
        'lbl_rate
        '
        Me.lbl_rate.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_rate.AutoSize = True
        Me.lbl_rate.Location = New System.Drawing.Point(341, 84)
        Me.lbl_rate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_rate.Name = "lbl_rate"
        Me.lbl_rate.Size = New System.Drawing.Size(32, 14)
        Me.lbl_rate.TabIndex = 74
        Me.lbl_rate.Text = "Rate"
        '
        'txt_rate
        '
        Me.txt_rate.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_rate.Location = New System.Drawing.Point(427, 80)
        Me.txt_rate.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_rate.Name = "txt_rate"
        Me.txt_rate.Size = New System.Drawing.Size(191, 22)
        Me.txt_rate.TabIndex = 70
        Me.txt_rate.TabStop = False
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 118)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 14)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "Due Date"
        '
        'txt_due_date
        '
        Me.txt_due_date.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_due_date.Location = New System.Drawing.Point(105, 111)
        Me.txt_due_date.Margin = New System.Windows.Forms.Padding(5)
        Me.txt_due_date.Name = "txt_due_date"
        Me.txt_due_date.Size = New System.Drawing.Size(189, 28)
        Me.txt_due_date.TabIndex = 7
        '
        'pic_other_ref
        '
        Me.pic_other_ref.Image = My.Resources.Resources.icons8_faq_32
        Me.pic_other_ref.Location = New System.Drawing.Point(427, 110)
        Me.pic_other_ref.Margin = New System.Windows.Forms.Padding(4)
        Me.pic_other_ref.Name = "pic_other_ref"
        Me.pic_other_ref.Size = New System.Drawing.Size(39, 30)
        Me.pic_other_ref.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic_other_ref.TabIndex = 73
        Me.pic_other_ref.TabStop = False
        Me.pic_other_ref.Visible = False
        '
        'Label24
        '
        Me.Label24.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(8, 152)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(47, 14)
        Me.Label24.TabIndex = 59
        Me.Label24.Text = "Remark"
        '
        'txt_rmarks
        '
        Me.txt_rmarks.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpDocumentHeader.SetColumnSpan(Me.txt_rmarks, 4)
        Me.txt_rmarks.Location = New System.Drawing.Point(104, 148)
        Me.txt_rmarks.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_rmarks.Name = "txt_rmarks"
        Me.txt_rmarks.Size = New System.Drawing.Size(514, 22)
        Me.txt_rmarks.TabIndex = 2
        '
        'lbl_condition
        '
        Me.lbl_condition.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_condition.AutoSize = True
        Me.lbl_condition.Location = New System.Drawing.Point(8, 185)
        Me.lbl_condition.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_condition.Name = "lbl_condition"
        Me.lbl_condition.Size = New System.Drawing.Size(77, 14)
        Me.lbl_condition.TabIndex = 119
        Me.lbl_condition.Text = "Terms-Cond."
        '
        'btn_terms
        '
        Me.btn_terms.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpDocumentHeader.SetColumnSpan(Me.btn_terms, 4)
        Me.btn_terms.Location = New System.Drawing.Point(104, 178)
        Me.btn_terms.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_terms.Name = "btn_terms"
        Me.btn_terms.Size = New System.Drawing.Size(514, 28)
        Me.btn_terms.TabIndex = 120
        Me.btn_terms.Text = "..."
        Me.btn_terms.UseVisualStyleBackColor = True
        '
        'gp_customer
        '
        Me.gp_customer.AccessibleName = "Debit note customer details"
        Me.gp_customer.BackColor = System.Drawing.Color.White
        Me.gp_customer.BodyBackColor = System.Drawing.Color.White
        '
        'gp_customer.BodyPanel
        '
        Me.gp_customer.BodyPanel.BackColor = System.Drawing.Color.White
        Me.gp_customer.BodyPanel.Controls.Add(Me.tlpCustomerDetails)
        Me.gp_customer.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gp_customer.BodyPanel.Location = New System.Drawing.Point(6, 4)
        Me.gp_customer.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.gp_customer.BodyPanel.Name = "contentPanel"
        Me.gp_customer.BodyPanel.Size = New System.Drawing.Size(632, 170)
        Me.gp_customer.BodyPanel.TabIndex = 1
        Me.gp_customer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.gp_customer.CardBackColor = System.Drawing.Color.White
        Me.tableHeader.SetColumnSpan(Me.gp_customer, 6)
        Me.gp_customer.CompactMode = True
        Me.gp_customer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gp_customer.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.gp_customer.HeaderVisible = False
        Me.gp_customer.Location = New System.Drawing.Point(652, 4)
        Me.gp_customer.Margin = New System.Windows.Forms.Padding(4)
        Me.gp_customer.Name = "gp_customer"
        Me.gp_customer.Size = New System.Drawing.Size(646, 182)
        Me.gp_customer.TabIndex = 88
        Me.gp_customer.Title = "Customer Details"
        Me.gp_customer.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'tlpCustomerDetails
        '
        Me.tlpCustomerDetails.AutoSize = True
        Me.tlpCustomerDetails.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpCustomerDetails.ColumnCount = 5
        Me.tlpCustomerDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 92.0!))
        Me.tlpCustomerDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 116.0!))
        Me.tlpCustomerDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCustomerDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpCustomerDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 156.0!))
        Me.tlpCustomerDetails.Controls.Add(Me.lbl_payment_method, 0, 0)
        Me.tlpCustomerDetails.Controls.Add(Me.cmb_payment, 1, 0)
        Me.tlpCustomerDetails.Controls.Add(Me.flpCustomerActions, 4, 0)
        Me.tlpCustomerDetails.Controls.Add(Me.Label8, 0, 1)
        Me.tlpCustomerDetails.Controls.Add(Me.txt_cust_code, 1, 1)
        Me.tlpCustomerDetails.Controls.Add(Me.txt_cust_name, 2, 1)
        Me.tlpCustomerDetails.Controls.Add(Me.Button3, 3, 1)
        Me.tlpCustomerDetails.Controls.Add(Me.lbl_address, 0, 2)
        Me.tlpCustomerDetails.Controls.Add(Me.cmb_address, 1, 2)
        Me.tlpCustomerDetails.Controls.Add(Me.Label4, 0, 3)
        Me.tlpCustomerDetails.Controls.Add(Me.txt_mobile, 1, 3)
        Me.tlpCustomerDetails.Controls.Add(Me.Label30, 0, 4)
        Me.tlpCustomerDetails.Controls.Add(Me.txt_sales_man, 1, 4)
        Me.tlpCustomerDetails.Controls.Add(Me.txt_sales_name, 2, 4)
        Me.tlpCustomerDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCustomerDetails.Location = New System.Drawing.Point(0, 0)
        Me.tlpCustomerDetails.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpCustomerDetails.Name = "tlpCustomerDetails"
        Me.tlpCustomerDetails.Padding = New System.Windows.Forms.Padding(4)
        Me.tlpCustomerDetails.RowCount = 5
        Me.tlpCustomerDetails.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpCustomerDetails.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpCustomerDetails.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpCustomerDetails.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpCustomerDetails.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpCustomerDetails.Size = New System.Drawing.Size(632, 170)
        Me.tlpCustomerDetails.TabIndex = 133
        '
        'lbl_payment_method
        '
        Me.lbl_payment_method.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_payment_method.AutoSize = True
        Me.lbl_payment_method.Location = New System.Drawing.Point(8, 11)
        Me.lbl_payment_method.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_payment_method.Name = "lbl_payment_method"
        Me.lbl_payment_method.Size = New System.Drawing.Size(55, 14)
        Me.lbl_payment_method.TabIndex = 122
        Me.lbl_payment_method.Text = "Payment"
        '
        'cmb_payment
        '
        Me.cmb_payment.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_payment.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_payment.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tlpCustomerDetails.SetColumnSpan(Me.cmb_payment, 3)
        Me.cmb_payment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_payment.FormattingEnabled = True
        Me.cmb_payment.Location = New System.Drawing.Point(100, 8)
        Me.cmb_payment.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_payment.Name = "cmb_payment"
        Me.cmb_payment.Size = New System.Drawing.Size(368, 22)
        Me.cmb_payment.TabIndex = 121
        '
        'flpCustomerActions
        '
        Me.flpCustomerActions.Controls.Add(Me.lbl_receipt_voucher)
        Me.flpCustomerActions.Controls.Add(Me.lbl_customer_report)
        Me.flpCustomerActions.Controls.Add(Me.lbl_edit_customer)
        Me.flpCustomerActions.Controls.Add(Me.lbl_add_new)
        Me.flpCustomerActions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpCustomerActions.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpCustomerActions.Location = New System.Drawing.Point(476, 8)
        Me.flpCustomerActions.Margin = New System.Windows.Forms.Padding(4)
        Me.flpCustomerActions.Name = "flpCustomerActions"
        Me.flpCustomerActions.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.tlpCustomerDetails.SetRowSpan(Me.flpCustomerActions, 5)
        Me.flpCustomerActions.Size = New System.Drawing.Size(148, 159)
        Me.flpCustomerActions.TabIndex = 133
        Me.flpCustomerActions.WrapContents = False
        '
        'lbl_receipt_voucher
        '
        Me.lbl_receipt_voucher.AutoSize = True
        Me.lbl_receipt_voucher.Location = New System.Drawing.Point(8, 2)
        Me.lbl_receipt_voucher.Margin = New System.Windows.Forms.Padding(4, 2, 4, 0)
        Me.lbl_receipt_voucher.Name = "lbl_receipt_voucher"
        Me.lbl_receipt_voucher.Size = New System.Drawing.Size(98, 14)
        Me.lbl_receipt_voucher.TabIndex = 127
        Me.lbl_receipt_voucher.TabStop = True
        Me.lbl_receipt_voucher.Text = "Receipt Voucher"
        '
        'lbl_customer_report
        '
        Me.lbl_customer_report.AutoSize = True
        Me.lbl_customer_report.Location = New System.Drawing.Point(8, 24)
        Me.lbl_customer_report.Margin = New System.Windows.Forms.Padding(4, 8, 4, 0)
        Me.lbl_customer_report.Name = "lbl_customer_report"
        Me.lbl_customer_report.Size = New System.Drawing.Size(100, 14)
        Me.lbl_customer_report.TabIndex = 126
        Me.lbl_customer_report.TabStop = True
        Me.lbl_customer_report.Text = "Customer Report"
        '
        'lbl_edit_customer
        '
        Me.lbl_edit_customer.AutoSize = True
        Me.lbl_edit_customer.Location = New System.Drawing.Point(8, 46)
        Me.lbl_edit_customer.Margin = New System.Windows.Forms.Padding(4, 8, 4, 0)
        Me.lbl_edit_customer.Name = "lbl_edit_customer"
        Me.lbl_edit_customer.Size = New System.Drawing.Size(84, 14)
        Me.lbl_edit_customer.TabIndex = 128
        Me.lbl_edit_customer.TabStop = True
        Me.lbl_edit_customer.Text = "Edit Customer"
        '
        'lbl_add_new
        '
        Me.lbl_add_new.Image = My.Resources.Resources.add16x16
        Me.lbl_add_new.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl_add_new.Location = New System.Drawing.Point(8, 78)
        Me.lbl_add_new.Margin = New System.Windows.Forms.Padding(4, 18, 4, 0)
        Me.lbl_add_new.Name = "lbl_add_new"
        Me.lbl_add_new.Size = New System.Drawing.Size(136, 13)
        Me.lbl_add_new.TabIndex = 129
        Me.lbl_add_new.TabStop = True
        Me.lbl_add_new.Text = "Add New Customer"
        Me.lbl_add_new.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 45)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 14)
        Me.Label8.TabIndex = 57
        Me.Label8.Text = "Customer"
        '
        'txt_cust_code
        '
        Me.txt_cust_code.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_cust_code.ForeColor = System.Drawing.Color.Black
        Me.txt_cust_code.Location = New System.Drawing.Point(100, 41)
        Me.txt_cust_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.Size = New System.Drawing.Size(108, 22)
        Me.txt_cust_code.TabIndex = 0
        '
        'txt_cust_name
        '
        Me.txt_cust_name.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_cust_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_cust_name.Location = New System.Drawing.Point(216, 41)
        Me.txt_cust_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.ReadOnly = True
        Me.txt_cust_name.Size = New System.Drawing.Size(212, 22)
        Me.txt_cust_name.TabIndex = 82
        Me.txt_cust_name.TabStop = False
        '
        'Button3
        '
        Me.Button3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(436, 37)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(32, 30)
        Me.Button3.TabIndex = 117
        Me.Button3.UseVisualStyleBackColor = True
        '
        'lbl_address
        '
        Me.lbl_address.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_address.AutoSize = True
        Me.lbl_address.Location = New System.Drawing.Point(8, 76)
        Me.lbl_address.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_address.Name = "lbl_address"
        Me.lbl_address.Size = New System.Drawing.Size(50, 14)
        Me.lbl_address.TabIndex = 131
        Me.lbl_address.Text = "Address"
        '
        'cmb_address
        '
        Me.cmb_address.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpCustomerDetails.SetColumnSpan(Me.cmb_address, 3)
        Me.cmb_address.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_address.FormattingEnabled = True
        Me.cmb_address.Location = New System.Drawing.Point(99, 73)
        Me.cmb_address.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmb_address.Name = "cmb_address"
        Me.cmb_address.Size = New System.Drawing.Size(370, 22)
        Me.cmb_address.TabIndex = 132
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 104)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 14)
        Me.Label4.TabIndex = 84
        Me.Label4.Text = "Mobile"
        '
        'txt_mobile
        '
        Me.txt_mobile.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_mobile.Location = New System.Drawing.Point(100, 100)
        Me.txt_mobile.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_mobile.Name = "txt_mobile"
        Me.txt_mobile.Size = New System.Drawing.Size(108, 22)
        Me.txt_mobile.TabIndex = 85
        '
        'Label30
        '
        Me.Label30.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(8, 141)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(60, 14)
        Me.Label30.TabIndex = 67
        Me.Label30.Text = "Sales Man"
        Me.Label30.Visible = False
        '
        'txt_sales_man
        '
        Me.txt_sales_man.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_sales_man.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_sales_man.ForeColor = System.Drawing.Color.Black
        Me.txt_sales_man.Location = New System.Drawing.Point(100, 137)
        Me.txt_sales_man.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_sales_man.Name = "txt_sales_man"
        Me.txt_sales_man.Size = New System.Drawing.Size(108, 22)
        Me.txt_sales_man.TabIndex = 1
        Me.txt_sales_man.Visible = False
        '
        'txt_sales_name
        '
        Me.txt_sales_name.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_sales_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_sales_name.Location = New System.Drawing.Point(216, 137)
        Me.txt_sales_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_sales_name.Name = "txt_sales_name"
        Me.txt_sales_name.ReadOnly = True
        Me.txt_sales_name.Size = New System.Drawing.Size(212, 22)
        Me.txt_sales_name.TabIndex = 68
        Me.txt_sales_name.TabStop = False
        Me.txt_sales_name.Visible = False
        '
        'invoiceLinesCard
        '
        Me.invoiceLinesCard.AccessibleName = "Debit note lines"
        Me.invoiceLinesCard.BackColor = System.Drawing.Color.White
        '
        'invoiceLinesCard.BodyPanel
        '
        Me.invoiceLinesCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.invoiceLinesCard.BodyPanel.Controls.Add(Me.UsrDocumentTransactions2)
        Me.invoiceLinesCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.invoiceLinesCard.BodyPanel.Location = New System.Drawing.Point(0, 0)
        Me.invoiceLinesCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.invoiceLinesCard.BodyPanel.Name = "contentPanel"
        Me.invoiceLinesCard.BodyPanel.Size = New System.Drawing.Size(1300, 445)
        Me.invoiceLinesCard.BodyPanel.TabIndex = 1
        Me.invoiceLinesCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.invoiceLinesCard.CompactMode = True
        Me.invoiceLinesCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.invoiceLinesCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.invoiceLinesCard.HeaderVisible = False
        Me.invoiceLinesCard.Location = New System.Drawing.Point(0, 200)
        Me.invoiceLinesCard.Margin = New System.Windows.Forms.Padding(0)
        Me.invoiceLinesCard.Name = "invoiceLinesCard"
        Me.invoiceLinesCard.Size = New System.Drawing.Size(1302, 447)
        Me.invoiceLinesCard.SummaryText = "Items, discounts, tax, and totals"
        Me.invoiceLinesCard.TabIndex = 1
        Me.invoiceLinesCard.Title = "Debit Note Lines"
        '
        'UsrDocumentTransactions2
        '
        Me.UsrDocumentTransactions2.Currency_Format = "F2"
        Me.UsrDocumentTransactions2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrDocumentTransactions2.DocumentMaster = Nothing
        Me.UsrDocumentTransactions2.Location = New System.Drawing.Point(0, 0)
        Me.UsrDocumentTransactions2.Margin = New System.Windows.Forms.Padding(0)
        Me.UsrDocumentTransactions2.Name = "UsrDocumentTransactions2"
        Me.UsrDocumentTransactions2.purchaseexpireiteminfo = False
        Me.UsrDocumentTransactions2.salesexpireiteminfo = False
        Me.UsrDocumentTransactions2.selectedBranchCode = Nothing
        Me.UsrDocumentTransactions2.selectedInventoryCode = Nothing
        Me.UsrDocumentTransactions2.selectedPriceList = Nothing
        Me.UsrDocumentTransactions2.Size = New System.Drawing.Size(1300, 445)
        Me.UsrDocumentTransactions2.TabIndex = 0
        Me.UsrDocumentTransactions2.UseAlternatingRowStyle = True
        Me.UsrDocumentTransactions2.UseReadOnlyColumnBackColor = True
        '
        'frm_debit_note
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1318, 729)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MinimumSize = New System.Drawing.Size(1024, 768)
        Me.Name = "frm_debit_note"
        Me.Text = "Debit Note"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.salesPageLayout.ResumeLayout(False)
        Me.salesPageLayout.PerformLayout()
        Me.tableHeader.ResumeLayout(False)
        Me.GroupBox1.BodyPanel.ResumeLayout(False)
        Me.GroupBox1.BodyPanel.PerformLayout()
        Me.tlpDocumentHeader.ResumeLayout(False)
        Me.tlpDocumentHeader.PerformLayout()
        CType(Me.pic_other_ref, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gp_customer.BodyPanel.ResumeLayout(False)
        Me.gp_customer.BodyPanel.PerformLayout()
        Me.tlpCustomerDetails.ResumeLayout(False)
        Me.tlpCustomerDetails.PerformLayout()
        Me.flpCustomerActions.ResumeLayout(False)
        Me.flpCustomerActions.PerformLayout()
        Me.invoiceLinesCard.BodyPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
