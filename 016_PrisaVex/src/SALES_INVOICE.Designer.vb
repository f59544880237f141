Imports MaxBootstrapWinFormsControls

Partial Class SALES_INVOICE
    Inherits MyFrmStyle

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        ToolStrip1 = New ToolStrip()
        Button16 = New ToolStripButton()
        btnSave = New ToolStripButton()
        Button1 = New ToolStripButton()
        btnFindDocument = New ToolStripButton()
        btnAdjustments = New ToolStripButton()
        btnPrint = New ToolStripButton()
        closebutton = New ToolStripButton()
        btn_print_thermall = New ToolStripButton()
        TabControl1 = New TabControl()
        TabPage1 = New TabPage()
        salesPageLayout = New TableLayoutPanel()
        tableHeader = New TableLayoutPanel()
        GroupBox1 = New usrBsCard()
        tlpDocumentHeader = New TableLayoutPanel()
        Label1 = New Label()
        txt_doc_ref = New TextBox()
        Label2 = New Label()
        txt_doc_date = New MaskedBoX()
        Label6 = New Label()
        txtOtherRef = New TextBox()
        btn_find_invoice = New Button()
        Label7 = New Label()
        txt_lpo_date = New MaskedBoX()
        lbl_currency = New Label()
        cmb_currency = New ComboBox()
        lbl_rate = New Label()
        txt_rate = New TextBox()
        Label3 = New Label()
        txt_due_date = New MaskedBoX()
        pic_other_ref = New PictureBox()
        Label24 = New Label()
        txt_rmarks = New TextBox()
        gp_customer = New usrBsCard()
        tlpCustomerDetails = New TableLayoutPanel()
        lbl_payment_method = New Label()
        cmb_payment = New ComboBox()
        flpCustomerActions = New FlowLayoutPanel()
        lbl_receipt_voucher = New LinkLabel()
        lbl_customer_report = New LinkLabel()
        lbl_edit_customer = New LinkLabel()
        lbl_add_new = New LinkLabel()
        Label8 = New Label()
        txt_cust_code = New TextBox()
        txt_cust_name = New TextBox()
        btnFindEntity = New Button()
        lbl_address = New Label()
        cmb_address = New ComboBox()
        Label4 = New Label()
        txt_mobile = New TextBox()
        Label30 = New Label()
        txt_sales_man = New TextBox()
        txt_sales_name = New TextBox()
        invoiceLinesCard = New usrBsGridCard()
        UsrDocumentTransactions2 = New UsrDocumentTransactions()
        ToolStrip1.SuspendLayout()
        TabControl1.SuspendLayout()
        TabPage1.SuspendLayout()
        salesPageLayout.SuspendLayout()
        tableHeader.SuspendLayout()
        GroupBox1.BodyPanel.SuspendLayout()
        tlpDocumentHeader.SuspendLayout()
        CType(pic_other_ref, System.ComponentModel.ISupportInitialize).BeginInit()
        gp_customer.BodyPanel.SuspendLayout()
        tlpCustomerDetails.SuspendLayout()
        flpCustomerActions.SuspendLayout()
        invoiceLinesCard.BodyPanel.SuspendLayout()
        SuspendLayout()
        ' 
        ' ToolStrip1
        ' 
        ToolStrip1.AccessibleName = "Sales invoice actions"
        ToolStrip1.AutoSize = False
        ToolStrip1.BackColor = Color.White
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
        ToolStrip1.ImageScalingSize = New Size(20, 20)
        ToolStrip1.Items.AddRange(New ToolStripItem() {Button16, btnSave, Button1, btnFindDocument, btnAdjustments, btnPrint, closebutton, btn_print_thermall})
        ToolStrip1.Location = New Point(0, 0)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Padding = New Padding(7, 0, 1, 0)
        ToolStrip1.Size = New Size(1191, 48)
        ToolStrip1.TabIndex = 87
        ToolStrip1.Text = "ToolStrip1"
        ' 
        ' Button16
        ' 
        Button16.AccessibleName = "New sales invoice"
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
        Button16.Size = New Size(75, 42)
        Button16.Text = "New"
        Button16.TextAlign = ContentAlignment.MiddleLeft
        Button16.ToolTipText = "Start a new sales invoice"
        ' 
        ' btnSave
        ' 
        btnSave.AccessibleName = "Save sales invoice"
        btnSave.AutoSize = False
        btnSave.BackColor = Color.Transparent
        btnSave.BackgroundImageLayout = ImageLayout.Stretch
        btnSave.Font = New Font("Tahoma", 9F)
        btnSave.ForeColor = Color.Black
        btnSave.Image = My.Resources.Resources.Save
        btnSave.ImageAlign = ContentAlignment.MiddleLeft
        btnSave.ImageScaling = ToolStripItemImageScaling.None
        btnSave.ImageTransparentColor = Color.Magenta
        btnSave.Name = "btnSave"
        btnSave.Size = New Size(70, 42)
        btnSave.Text = "Save"
        btnSave.TextAlign = ContentAlignment.MiddleLeft
        btnSave.ToolTipText = "Save or post the current sales invoice"
        ' 
        ' Button1
        ' 
        Button1.AccessibleName = "Delete sales invoice"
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
        Button1.Size = New Size(70, 42)
        Button1.Text = "Delete"
        Button1.TextAlign = ContentAlignment.MiddleLeft
        Button1.ToolTipText = "Delete the current sales invoice when allowed"
        ' 
        ' btnFindDocument
        ' 
        btnFindDocument.AccessibleName = "Find sales invoice"
        btnFindDocument.AutoSize = False
        btnFindDocument.BackColor = Color.Transparent
        btnFindDocument.BackgroundImageLayout = ImageLayout.Stretch
        btnFindDocument.Font = New Font("Tahoma", 9F)
        btnFindDocument.ForeColor = Color.Black
        btnFindDocument.Image = My.Resources.Resources.filefind
        btnFindDocument.ImageAlign = ContentAlignment.MiddleLeft
        btnFindDocument.ImageScaling = ToolStripItemImageScaling.None
        btnFindDocument.ImageTransparentColor = Color.Magenta
        btnFindDocument.Name = "btnFindDocument"
        btnFindDocument.Size = New Size(75, 42)
        btnFindDocument.Text = "Find"
        btnFindDocument.TextAlign = ContentAlignment.MiddleRight
        btnFindDocument.ToolTipText = "Find an existing sales invoice"
        ' 
        ' btnAdjustments
        ' 
        btnAdjustments.AccessibleName = "Sales invoice adjustments"
        btnAdjustments.AutoSize = False
        btnAdjustments.BackColor = Color.Transparent
        btnAdjustments.Font = New Font("Tahoma", 9F)
        btnAdjustments.ForeColor = Color.Black
        btnAdjustments.ImageTransparentColor = Color.Magenta
        btnAdjustments.Name = "btnAdjustments"
        btnAdjustments.Size = New Size(95, 42)
        btnAdjustments.Text = "Adjustments"
        btnAdjustments.ToolTipText = "Document adjustments"
        ' 
        ' btnPrint
        ' 
        btnPrint.AccessibleName = "Print sales invoice"
        btnPrint.BackColor = Color.Transparent
        btnPrint.BackgroundImageLayout = ImageLayout.Stretch
        btnPrint.Font = New Font("Tahoma", 9F)
        btnPrint.ForeColor = Color.Black
        btnPrint.Image = My.Resources.Resources.Printer
        btnPrint.ImageAlign = ContentAlignment.MiddleRight
        btnPrint.ImageScaling = ToolStripItemImageScaling.None
        btnPrint.ImageTransparentColor = Color.Magenta
        btnPrint.Name = "btnPrint"
        btnPrint.Size = New Size(60, 45)
        btnPrint.Text = "Print"
        btnPrint.TextAlign = ContentAlignment.MiddleLeft
        btnPrint.ToolTipText = "Print the current sales invoice"
        ' 
        ' closebutton
        ' 
        closebutton.AccessibleName = "Close sales invoice"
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
        closebutton.Size = New Size(63, 45)
        closebutton.Text = "Close"
        closebutton.TextAlign = ContentAlignment.MiddleLeft
        closebutton.ToolTipText = "Close this sales invoice form"
        ' 
        ' btn_print_thermall
        ' 
        btn_print_thermall.AccessibleName = "Print thermal sales invoice"
        btn_print_thermall.BackColor = Color.Transparent
        btn_print_thermall.BackgroundImageLayout = ImageLayout.Stretch
        btn_print_thermall.Font = New Font("Tahoma", 9F)
        btn_print_thermall.ForeColor = Color.Black
        btn_print_thermall.Image = My.Resources.Resources.thermall_printerx24
        btn_print_thermall.ImageAlign = ContentAlignment.MiddleRight
        btn_print_thermall.ImageScaling = ToolStripItemImageScaling.None
        btn_print_thermall.ImageTransparentColor = Color.Magenta
        btn_print_thermall.Name = "btn_print_thermall"
        btn_print_thermall.Size = New Size(110, 45)
        btn_print_thermall.Text = "Print Thermall"
        btn_print_thermall.TextAlign = ContentAlignment.MiddleLeft
        btn_print_thermall.ToolTipText = "Print the current sales invoice on the thermal printer"
        ' 
        ' TabControl1
        ' 
        TabControl1.Controls.Add(TabPage1)
        TabControl1.Dock = DockStyle.Fill
        TabControl1.Location = New Point(0, 48)
        TabControl1.Margin = New Padding(4)
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New Size(1191, 681)
        TabControl1.TabIndex = 92
        ' 
        ' TabPage1
        ' 
        TabPage1.Controls.Add(salesPageLayout)
        TabPage1.Location = New Point(4, 22)
        TabPage1.Margin = New Padding(4)
        TabPage1.Name = "TabPage1"
        TabPage1.Padding = New Padding(4)
        TabPage1.Size = New Size(1183, 655)
        TabPage1.TabIndex = 0
        TabPage1.Text = "Invoice"
        TabPage1.UseVisualStyleBackColor = True
        ' 
        ' salesPageLayout
        ' 
        salesPageLayout.AutoSize = True
        salesPageLayout.AutoSizeMode = AutoSizeMode.GrowAndShrink
        salesPageLayout.ColumnCount = 1
        salesPageLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        salesPageLayout.Controls.Add(tableHeader, 0, 0)
        salesPageLayout.Controls.Add(invoiceLinesCard, 0, 1)
        salesPageLayout.Dock = DockStyle.Fill
        salesPageLayout.Location = New Point(4, 4)
        salesPageLayout.Margin = New Padding(0)
        salesPageLayout.Name = "salesPageLayout"
        salesPageLayout.RowCount = 2
        salesPageLayout.RowStyles.Add(New RowStyle())
        salesPageLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        salesPageLayout.Size = New Size(1175, 647)
        salesPageLayout.TabIndex = 0
        ' 
        ' tableHeader
        ' 
        tableHeader.AutoSize = True
        tableHeader.AutoSizeMode = AutoSizeMode.GrowAndShrink
        tableHeader.ColumnCount = 12
        tableHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333F))
        tableHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333F))
        tableHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333F))
        tableHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333F))
        tableHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333F))
        tableHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333F))
        tableHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333F))
        tableHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333F))
        tableHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333F))
        tableHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333F))
        tableHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333F))
        tableHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333337F))
        tableHeader.Controls.Add(GroupBox1, 0, 0)
        tableHeader.Controls.Add(gp_customer, 6, 0)
        tableHeader.Dock = DockStyle.Fill
        tableHeader.Location = New Point(0, 0)
        tableHeader.Margin = New Padding(0, 0, 0, 10)
        tableHeader.Name = "tableHeader"
        tableHeader.RowCount = 1
        tableHeader.RowStyles.Add(New RowStyle())
        tableHeader.Size = New Size(1175, 190)
        tableHeader.TabIndex = 90
        ' 
        ' GroupBox1
        ' 
        GroupBox1.AccessibleName = "Sales invoice document header"
        GroupBox1.BackColor = Color.White
        GroupBox1.BodyBackColor = Color.White
        ' 
        ' GroupBox1.BodyPanel
        ' 
        GroupBox1.BodyPanel.BackColor = Color.White
        GroupBox1.BodyPanel.Controls.Add(tlpDocumentHeader)
        GroupBox1.BodyPanel.Dock = DockStyle.Fill
        GroupBox1.BodyPanel.Location = New Point(6, 4)
        GroupBox1.BodyPanel.Margin = New Padding(0)
        GroupBox1.BodyPanel.Name = "contentPanel"
        GroupBox1.BodyPanel.Size = New Size(560, 170)
        GroupBox1.BodyPanel.TabIndex = 1
        GroupBox1.BorderStyle = BorderStyle.FixedSingle
        GroupBox1.CardBackColor = Color.White
        tableHeader.SetColumnSpan(GroupBox1, 6)
        GroupBox1.CompactMode = True
        GroupBox1.Dock = DockStyle.Fill
        GroupBox1.Font = New Font("Tahoma", 9F)
        GroupBox1.HeaderVisible = False
        GroupBox1.Location = New Point(4, 4)
        GroupBox1.Margin = New Padding(4)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(574, 182)
        GroupBox1.TabIndex = 86
        GroupBox1.Title = "Document Header"
        GroupBox1.TitleForeColor = Color.FromArgb(CByte(15), CByte(23), CByte(42))
        ' 
        ' tlpDocumentHeader
        ' 
        tlpDocumentHeader.AutoSize = True
        tlpDocumentHeader.AutoSizeMode = AutoSizeMode.GrowAndShrink
        tlpDocumentHeader.ColumnCount = 5
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 96F))
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 38F))
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 86F))
        tlpDocumentHeader.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        tlpDocumentHeader.Controls.Add(Label1, 0, 0)
        tlpDocumentHeader.Controls.Add(txt_doc_ref, 1, 0)
        tlpDocumentHeader.Controls.Add(Label2, 3, 0)
        tlpDocumentHeader.Controls.Add(txt_doc_date, 4, 0)
        tlpDocumentHeader.Controls.Add(Label6, 0, 1)
        tlpDocumentHeader.Controls.Add(txtOtherRef, 1, 1)
        tlpDocumentHeader.Controls.Add(btn_find_invoice, 2, 1)
        tlpDocumentHeader.Controls.Add(Label7, 3, 1)
        tlpDocumentHeader.Controls.Add(txt_lpo_date, 4, 1)
        tlpDocumentHeader.Controls.Add(lbl_currency, 0, 2)
        tlpDocumentHeader.Controls.Add(cmb_currency, 1, 2)
        tlpDocumentHeader.Controls.Add(lbl_rate, 3, 2)
        tlpDocumentHeader.Controls.Add(txt_rate, 4, 2)
        tlpDocumentHeader.Controls.Add(Label3, 0, 3)
        tlpDocumentHeader.Controls.Add(txt_due_date, 1, 3)
        tlpDocumentHeader.Controls.Add(pic_other_ref, 4, 3)
        tlpDocumentHeader.Controls.Add(Label24, 0, 4)
        tlpDocumentHeader.Controls.Add(txt_rmarks, 1, 4)
        tlpDocumentHeader.Dock = DockStyle.Fill
        tlpDocumentHeader.Location = New Point(0, 0)
        tlpDocumentHeader.Margin = New Padding(0)
        tlpDocumentHeader.Name = "tlpDocumentHeader"
        tlpDocumentHeader.Padding = New Padding(4)
        tlpDocumentHeader.RowCount = 5
        tlpDocumentHeader.RowStyles.Add(New RowStyle())
        tlpDocumentHeader.RowStyles.Add(New RowStyle())
        tlpDocumentHeader.RowStyles.Add(New RowStyle())
        tlpDocumentHeader.RowStyles.Add(New RowStyle())
        tlpDocumentHeader.RowStyles.Add(New RowStyle())
        tlpDocumentHeader.Size = New Size(560, 170)
        tlpDocumentHeader.TabIndex = 90
        ' 
        ' Label1
        ' 
        Label1.Anchor = AnchorStyles.Left
        Label1.AutoSize = True
        Label1.Location = New Point(8, 16)
        Label1.Margin = New Padding(4, 0, 4, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(50, 14)
        Label1.TabIndex = 36
        Label1.Text = "Doc Ref"
        ' 
        ' txt_doc_ref
        ' 
        txt_doc_ref.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        txt_doc_ref.BorderStyle = BorderStyle.FixedSingle
        txt_doc_ref.Location = New Point(104, 12)
        txt_doc_ref.Margin = New Padding(4)
        txt_doc_ref.Name = "txt_doc_ref"
        txt_doc_ref.ReadOnly = True
        txt_doc_ref.Size = New Size(158, 22)
        txt_doc_ref.TabIndex = 0
        txt_doc_ref.TextAlign = HorizontalAlignment.Center
        ' 
        ' Label2
        ' 
        Label2.Anchor = AnchorStyles.Left
        Label2.AutoSize = True
        Label2.Location = New Point(308, 16)
        Label2.Margin = New Padding(4, 0, 4, 0)
        Label2.Name = "Label2"
        Label2.Size = New Size(58, 14)
        Label2.TabIndex = 36
        Label2.Text = "Doc Date"
        ' 
        ' txt_doc_date
        ' 
        txt_doc_date.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        txt_doc_date.Location = New Point(395, 9)
        txt_doc_date.Margin = New Padding(5)
        txt_doc_date.Name = "txt_doc_date"
        txt_doc_date.Size = New Size(156, 28)
        txt_doc_date.TabIndex = 4
        ' 
        ' Label6
        ' 
        Label6.Anchor = AnchorStyles.Left
        Label6.AutoSize = True
        Label6.Location = New Point(8, 54)
        Label6.Margin = New Padding(4, 0, 4, 0)
        Label6.Name = "Label6"
        Label6.Size = New Size(65, 14)
        Label6.TabIndex = 43
        Label6.Text = "Other Ref."
        ' 
        ' txtOtherRef
        ' 
        txtOtherRef.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        txtOtherRef.Location = New Point(104, 50)
        txtOtherRef.Margin = New Padding(4)
        txtOtherRef.Name = "txtOtherRef"
        txtOtherRef.Size = New Size(158, 22)
        txtOtherRef.TabIndex = 1
        ' 
        ' btn_find_invoice
        ' 
        btn_find_invoice.Anchor = AnchorStyles.None
        btn_find_invoice.Image = My.Resources.Resources.icons8_search_16
        btn_find_invoice.Location = New Point(269, 46)
        btn_find_invoice.Margin = New Padding(2)
        btn_find_invoice.Name = "btn_find_invoice"
        btn_find_invoice.Size = New Size(32, 30)
        btn_find_invoice.TabIndex = 118
        btn_find_invoice.UseVisualStyleBackColor = True
        btn_find_invoice.Visible = False
        ' 
        ' Label7
        ' 
        Label7.Anchor = AnchorStyles.Left
        Label7.AutoSize = True
        Label7.Location = New Point(308, 54)
        Label7.Margin = New Padding(4, 0, 4, 0)
        Label7.Name = "Label7"
        Label7.Size = New Size(59, 14)
        Label7.TabIndex = 55
        Label7.Text = "LPO Date"
        ' 
        ' txt_lpo_date
        ' 
        txt_lpo_date.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        txt_lpo_date.Location = New Point(395, 47)
        txt_lpo_date.Margin = New Padding(5)
        txt_lpo_date.Name = "txt_lpo_date"
        txt_lpo_date.Size = New Size(156, 28)
        txt_lpo_date.TabIndex = 6
        ' 
        ' lbl_currency
        ' 
        lbl_currency.Anchor = AnchorStyles.Left
        lbl_currency.AutoSize = True
        lbl_currency.Location = New Point(8, 88)
        lbl_currency.Margin = New Padding(4, 0, 4, 0)
        lbl_currency.Name = "lbl_currency"
        lbl_currency.Size = New Size(55, 14)
        lbl_currency.TabIndex = 72
        lbl_currency.Text = "Currency"
        ' 
        ' cmb_currency
        ' 
        cmb_currency.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        cmb_currency.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_currency.FormattingEnabled = True
        cmb_currency.Location = New Point(104, 84)
        cmb_currency.Margin = New Padding(4)
        cmb_currency.Name = "cmb_currency"
        cmb_currency.Size = New Size(158, 22)
        cmb_currency.TabIndex = 71
        ' 
        ' lbl_rate
        ' 
        lbl_rate.Anchor = AnchorStyles.Left
        lbl_rate.AutoSize = True
        lbl_rate.Location = New Point(308, 88)
        lbl_rate.Margin = New Padding(4, 0, 4, 0)
        lbl_rate.Name = "lbl_rate"
        lbl_rate.Size = New Size(32, 14)
        lbl_rate.TabIndex = 74
        lbl_rate.Text = "Rate"
        ' 
        ' txt_rate
        ' 
        txt_rate.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        txt_rate.Location = New Point(394, 84)
        txt_rate.Margin = New Padding(4)
        txt_rate.Name = "txt_rate"
        txt_rate.Size = New Size(158, 22)
        txt_rate.TabIndex = 70
        txt_rate.TabStop = False
        ' 
        ' Label3
        ' 
        Label3.Anchor = AnchorStyles.Left
        Label3.AutoSize = True
        Label3.Location = New Point(8, 122)
        Label3.Margin = New Padding(4, 0, 4, 0)
        Label3.Name = "Label3"
        Label3.Size = New Size(59, 14)
        Label3.TabIndex = 51
        Label3.Text = "Due Date"
        ' 
        ' txt_due_date
        ' 
        txt_due_date.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        txt_due_date.Location = New Point(105, 115)
        txt_due_date.Margin = New Padding(5)
        txt_due_date.Name = "txt_due_date"
        txt_due_date.Size = New Size(156, 28)
        txt_due_date.TabIndex = 7
        ' 
        ' pic_other_ref
        ' 
        pic_other_ref.Image = My.Resources.Resources.icons8_faq_32
        pic_other_ref.Location = New Point(394, 114)
        pic_other_ref.Margin = New Padding(4)
        pic_other_ref.Name = "pic_other_ref"
        pic_other_ref.Size = New Size(39, 30)
        pic_other_ref.SizeMode = PictureBoxSizeMode.StretchImage
        pic_other_ref.TabIndex = 73
        pic_other_ref.TabStop = False
        pic_other_ref.Visible = False
        ' 
        ' Label24
        ' 
        Label24.Anchor = AnchorStyles.Left
        Label24.AutoSize = True
        Label24.Location = New Point(8, 156)
        Label24.Margin = New Padding(4, 0, 4, 0)
        Label24.Name = "Label24"
        Label24.Size = New Size(47, 14)
        Label24.TabIndex = 59
        Label24.Text = "Remark"
        ' 
        ' txt_rmarks
        ' 
        txt_rmarks.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        tlpDocumentHeader.SetColumnSpan(txt_rmarks, 4)
        txt_rmarks.Location = New Point(104, 152)
        txt_rmarks.Margin = New Padding(4)
        txt_rmarks.Name = "txt_rmarks"
        txt_rmarks.Size = New Size(448, 22)
        txt_rmarks.TabIndex = 2
        ' 
        ' gp_customer
        ' 
        gp_customer.AccessibleName = "Sales invoice customer details"
        gp_customer.BackColor = Color.White
        gp_customer.BodyBackColor = Color.White
        ' 
        ' gp_customer.BodyPanel
        ' 
        gp_customer.BodyPanel.BackColor = Color.White
        gp_customer.BodyPanel.Controls.Add(tlpCustomerDetails)
        gp_customer.BodyPanel.Dock = DockStyle.Fill
        gp_customer.BodyPanel.Location = New Point(6, 4)
        gp_customer.BodyPanel.Margin = New Padding(0)
        gp_customer.BodyPanel.Name = "contentPanel"
        gp_customer.BodyPanel.Size = New Size(571, 170)
        gp_customer.BodyPanel.TabIndex = 1
        gp_customer.BorderStyle = BorderStyle.FixedSingle
        gp_customer.CardBackColor = Color.White
        tableHeader.SetColumnSpan(gp_customer, 6)
        gp_customer.CompactMode = True
        gp_customer.Dock = DockStyle.Fill
        gp_customer.Font = New Font("Tahoma", 9F)
        gp_customer.HeaderVisible = False
        gp_customer.Location = New Point(586, 4)
        gp_customer.Margin = New Padding(4)
        gp_customer.Name = "gp_customer"
        gp_customer.Size = New Size(585, 182)
        gp_customer.TabIndex = 88
        gp_customer.Title = "Customer Details"
        gp_customer.TitleForeColor = Color.FromArgb(CByte(15), CByte(23), CByte(42))
        ' 
        ' tlpCustomerDetails
        ' 
        tlpCustomerDetails.AutoSize = True
        tlpCustomerDetails.AutoSizeMode = AutoSizeMode.GrowAndShrink
        tlpCustomerDetails.ColumnCount = 5
        tlpCustomerDetails.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 92F))
        tlpCustomerDetails.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 116F))
        tlpCustomerDetails.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        tlpCustomerDetails.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 40F))
        tlpCustomerDetails.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 156F))
        tlpCustomerDetails.Controls.Add(lbl_payment_method, 0, 0)
        tlpCustomerDetails.Controls.Add(cmb_payment, 1, 0)
        tlpCustomerDetails.Controls.Add(flpCustomerActions, 4, 0)
        tlpCustomerDetails.Controls.Add(Label8, 0, 1)
        tlpCustomerDetails.Controls.Add(txt_cust_code, 1, 1)
        tlpCustomerDetails.Controls.Add(txt_cust_name, 2, 1)
        tlpCustomerDetails.Controls.Add(btnFindEntity, 3, 1)
        tlpCustomerDetails.Controls.Add(lbl_address, 0, 2)
        tlpCustomerDetails.Controls.Add(cmb_address, 1, 2)
        tlpCustomerDetails.Controls.Add(Label4, 0, 3)
        tlpCustomerDetails.Controls.Add(txt_mobile, 1, 3)
        tlpCustomerDetails.Controls.Add(Label30, 0, 4)
        tlpCustomerDetails.Controls.Add(txt_sales_man, 1, 4)
        tlpCustomerDetails.Controls.Add(txt_sales_name, 2, 4)
        tlpCustomerDetails.Dock = DockStyle.Fill
        tlpCustomerDetails.Location = New Point(0, 0)
        tlpCustomerDetails.Margin = New Padding(0)
        tlpCustomerDetails.Name = "tlpCustomerDetails"
        tlpCustomerDetails.Padding = New Padding(4)
        tlpCustomerDetails.RowCount = 5
        tlpCustomerDetails.RowStyles.Add(New RowStyle())
        tlpCustomerDetails.RowStyles.Add(New RowStyle())
        tlpCustomerDetails.RowStyles.Add(New RowStyle())
        tlpCustomerDetails.RowStyles.Add(New RowStyle())
        tlpCustomerDetails.RowStyles.Add(New RowStyle())
        tlpCustomerDetails.Size = New Size(571, 170)
        tlpCustomerDetails.TabIndex = 133
        ' 
        ' lbl_payment_method
        ' 
        lbl_payment_method.Anchor = AnchorStyles.Left
        lbl_payment_method.AutoSize = True
        lbl_payment_method.Location = New Point(8, 12)
        lbl_payment_method.Margin = New Padding(4, 0, 4, 0)
        lbl_payment_method.Name = "lbl_payment_method"
        lbl_payment_method.Size = New Size(55, 14)
        lbl_payment_method.TabIndex = 122
        lbl_payment_method.Text = "Payment"
        ' 
        ' cmb_payment
        ' 
        cmb_payment.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        cmb_payment.AutoCompleteMode = AutoCompleteMode.Suggest
        cmb_payment.AutoCompleteSource = AutoCompleteSource.ListItems
        tlpCustomerDetails.SetColumnSpan(cmb_payment, 3)
        cmb_payment.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_payment.FormattingEnabled = True
        cmb_payment.Location = New Point(100, 8)
        cmb_payment.Margin = New Padding(4)
        cmb_payment.Name = "cmb_payment"
        cmb_payment.Size = New Size(307, 22)
        cmb_payment.TabIndex = 121
        ' 
        ' flpCustomerActions
        ' 
        flpCustomerActions.Controls.Add(lbl_receipt_voucher)
        flpCustomerActions.Controls.Add(lbl_customer_report)
        flpCustomerActions.Controls.Add(lbl_edit_customer)
        flpCustomerActions.Controls.Add(lbl_add_new)
        flpCustomerActions.Dock = DockStyle.Fill
        flpCustomerActions.FlowDirection = FlowDirection.TopDown
        flpCustomerActions.Location = New Point(415, 8)
        flpCustomerActions.Margin = New Padding(4)
        flpCustomerActions.Name = "flpCustomerActions"
        flpCustomerActions.Padding = New Padding(4, 0, 0, 0)
        tlpCustomerDetails.SetRowSpan(flpCustomerActions, 5)
        flpCustomerActions.Size = New Size(148, 159)
        flpCustomerActions.TabIndex = 133
        flpCustomerActions.WrapContents = False
        ' 
        ' lbl_receipt_voucher
        ' 
        lbl_receipt_voucher.AutoSize = True
        lbl_receipt_voucher.Location = New Point(8, 2)
        lbl_receipt_voucher.Margin = New Padding(4, 2, 4, 0)
        lbl_receipt_voucher.Name = "lbl_receipt_voucher"
        lbl_receipt_voucher.Size = New Size(98, 14)
        lbl_receipt_voucher.TabIndex = 127
        lbl_receipt_voucher.TabStop = True
        lbl_receipt_voucher.Text = "Receipt Voucher"
        ' 
        ' lbl_customer_report
        ' 
        lbl_customer_report.AutoSize = True
        lbl_customer_report.Location = New Point(8, 24)
        lbl_customer_report.Margin = New Padding(4, 8, 4, 0)
        lbl_customer_report.Name = "lbl_customer_report"
        lbl_customer_report.Size = New Size(100, 14)
        lbl_customer_report.TabIndex = 126
        lbl_customer_report.TabStop = True
        lbl_customer_report.Text = "Customer Report"
        ' 
        ' lbl_edit_customer
        ' 
        lbl_edit_customer.AutoSize = True
        lbl_edit_customer.Location = New Point(8, 46)
        lbl_edit_customer.Margin = New Padding(4, 8, 4, 0)
        lbl_edit_customer.Name = "lbl_edit_customer"
        lbl_edit_customer.Size = New Size(84, 14)
        lbl_edit_customer.TabIndex = 128
        lbl_edit_customer.TabStop = True
        lbl_edit_customer.Text = "Edit Customer"
        ' 
        ' lbl_add_new
        ' 
        lbl_add_new.Image = My.Resources.Resources.add16x16
        lbl_add_new.ImageAlign = ContentAlignment.MiddleLeft
        lbl_add_new.Location = New Point(8, 78)
        lbl_add_new.Margin = New Padding(4, 18, 4, 0)
        lbl_add_new.Name = "lbl_add_new"
        lbl_add_new.Size = New Size(136, 26)
        lbl_add_new.TabIndex = 129
        lbl_add_new.TabStop = True
        lbl_add_new.Text = "Add New Customer"
        lbl_add_new.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label8
        ' 
        Label8.Anchor = AnchorStyles.Left
        Label8.AutoSize = True
        Label8.Location = New Point(8, 46)
        Label8.Margin = New Padding(4, 0, 4, 0)
        Label8.Name = "Label8"
        Label8.Size = New Size(59, 14)
        Label8.TabIndex = 57
        Label8.Text = "Customer"
        ' 
        ' txt_cust_code
        ' 
        txt_cust_code.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        txt_cust_code.BackColor = Color.FromArgb(CByte(216), CByte(228), CByte(248))
        txt_cust_code.ForeColor = Color.Black
        txt_cust_code.Location = New Point(100, 42)
        txt_cust_code.Margin = New Padding(4)
        txt_cust_code.Name = "txt_cust_code"
        txt_cust_code.Size = New Size(108, 22)
        txt_cust_code.TabIndex = 0
        ' 
        ' txt_cust_name
        ' 
        txt_cust_name.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        txt_cust_name.BackColor = Color.LightGray
        txt_cust_name.Location = New Point(216, 42)
        txt_cust_name.Margin = New Padding(4)
        txt_cust_name.Name = "txt_cust_name"
        txt_cust_name.ReadOnly = True
        txt_cust_name.Size = New Size(151, 22)
        txt_cust_name.TabIndex = 82
        txt_cust_name.TabStop = False
        ' 
        ' btnFindEntity
        ' 
        btnFindEntity.Anchor = AnchorStyles.None
        btnFindEntity.Image = My.Resources.Resources.icons8_search_16
        btnFindEntity.Location = New Point(375, 38)
        btnFindEntity.Margin = New Padding(4)
        btnFindEntity.Name = "btnFindEntity"
        btnFindEntity.Size = New Size(32, 30)
        btnFindEntity.TabIndex = 117
        btnFindEntity.UseVisualStyleBackColor = True
        ' 
        ' lbl_address
        ' 
        lbl_address.Anchor = AnchorStyles.Left
        lbl_address.AutoSize = True
        lbl_address.Location = New Point(8, 78)
        lbl_address.Margin = New Padding(4, 0, 4, 0)
        lbl_address.Name = "lbl_address"
        lbl_address.Size = New Size(50, 14)
        lbl_address.TabIndex = 131
        lbl_address.Text = "Address"
        ' 
        ' cmb_address
        ' 
        cmb_address.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        tlpCustomerDetails.SetColumnSpan(cmb_address, 3)
        cmb_address.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_address.FormattingEnabled = True
        cmb_address.Location = New Point(99, 74)
        cmb_address.Margin = New Padding(3, 2, 3, 2)
        cmb_address.Name = "cmb_address"
        cmb_address.Size = New Size(309, 22)
        cmb_address.TabIndex = 132
        ' 
        ' Label4
        ' 
        Label4.Anchor = AnchorStyles.Left
        Label4.AutoSize = True
        Label4.Location = New Point(8, 106)
        Label4.Margin = New Padding(4, 0, 4, 0)
        Label4.Name = "Label4"
        Label4.Size = New Size(41, 14)
        Label4.TabIndex = 84
        Label4.Text = "Mobile"
        ' 
        ' txt_mobile
        ' 
        txt_mobile.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        txt_mobile.Location = New Point(100, 102)
        txt_mobile.Margin = New Padding(4)
        txt_mobile.Name = "txt_mobile"
        txt_mobile.Size = New Size(108, 22)
        txt_mobile.TabIndex = 85
        ' 
        ' Label30
        ' 
        Label30.Anchor = AnchorStyles.Left
        Label30.AutoSize = True
        Label30.Location = New Point(8, 142)
        Label30.Margin = New Padding(4, 0, 4, 0)
        Label30.Name = "Label30"
        Label30.Size = New Size(60, 14)
        Label30.TabIndex = 67
        Label30.Text = "Sales Man"
        Label30.Visible = False
        ' 
        ' txt_sales_man
        ' 
        txt_sales_man.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        txt_sales_man.BackColor = Color.FromArgb(CByte(216), CByte(228), CByte(248))
        txt_sales_man.ForeColor = Color.Black
        txt_sales_man.Location = New Point(100, 138)
        txt_sales_man.Margin = New Padding(4)
        txt_sales_man.Name = "txt_sales_man"
        txt_sales_man.Size = New Size(108, 22)
        txt_sales_man.TabIndex = 1
        txt_sales_man.Visible = False
        ' 
        ' txt_sales_name
        ' 
        txt_sales_name.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        txt_sales_name.BackColor = Color.LightGray
        txt_sales_name.Location = New Point(216, 138)
        txt_sales_name.Margin = New Padding(4)
        txt_sales_name.Name = "txt_sales_name"
        txt_sales_name.ReadOnly = True
        txt_sales_name.Size = New Size(151, 22)
        txt_sales_name.TabIndex = 68
        txt_sales_name.TabStop = False
        txt_sales_name.Visible = False
        ' 
        ' invoiceLinesCard
        ' 
        invoiceLinesCard.AccessibleName = "Sales invoice lines"
        invoiceLinesCard.BackColor = Color.White
        ' 
        ' invoiceLinesCard.BodyPanel
        ' 
        invoiceLinesCard.BodyPanel.BackColor = Color.White
        invoiceLinesCard.BodyPanel.Controls.Add(UsrDocumentTransactions2)
        invoiceLinesCard.BodyPanel.Dock = DockStyle.Fill
        invoiceLinesCard.BodyPanel.Location = New Point(0, 0)
        invoiceLinesCard.BodyPanel.Margin = New Padding(0)
        invoiceLinesCard.BodyPanel.Name = "contentPanel"
        invoiceLinesCard.BodyPanel.Size = New Size(1173, 445)
        invoiceLinesCard.BodyPanel.TabIndex = 1
        invoiceLinesCard.BorderStyle = BorderStyle.FixedSingle
        invoiceLinesCard.CompactMode = True
        invoiceLinesCard.Dock = DockStyle.Fill
        invoiceLinesCard.Font = New Font("Tahoma", 9F)
        invoiceLinesCard.HeaderVisible = False
        invoiceLinesCard.Location = New Point(0, 200)
        invoiceLinesCard.Margin = New Padding(0)
        invoiceLinesCard.Name = "invoiceLinesCard"
        invoiceLinesCard.Size = New Size(1175, 447)
        invoiceLinesCard.SummaryText = "Items, discounts, tax, and totals"
        invoiceLinesCard.TabIndex = 1
        invoiceLinesCard.Title = "Invoice Lines"
        ' 
        ' UsrDocumentTransactions2
        ' 
        UsrDocumentTransactions2.Currency_Format = "F2"
        UsrDocumentTransactions2.Dock = DockStyle.Fill
        UsrDocumentTransactions2.DocumentMaster = Nothing
        UsrDocumentTransactions2.Location = New Point(0, 0)
        UsrDocumentTransactions2.Margin = New Padding(0)
        UsrDocumentTransactions2.Name = "UsrDocumentTransactions2"
        UsrDocumentTransactions2.purchaseexpireiteminfo = False
        UsrDocumentTransactions2.salesexpireiteminfo = False
        UsrDocumentTransactions2.selectedBranchCode = Nothing
        UsrDocumentTransactions2.selectedInventoryCode = Nothing
        UsrDocumentTransactions2.selectedPriceList = Nothing
        UsrDocumentTransactions2.Size = New Size(1173, 445)
        UsrDocumentTransactions2.TabIndex = 0
        UsrDocumentTransactions2.UseAlternatingRowStyle = True
        UsrDocumentTransactions2.UseReadOnlyColumnBackColor = True
        ' 
        ' SALES_INVOICE
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1191, 729)
        Controls.Add(TabControl1)
        Controls.Add(ToolStrip1)
        MinimumSize = New Size(1024, 768)
        Name = "SALES_INVOICE"
        Text = "SALES_INVOICE"
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        TabControl1.ResumeLayout(False)
        TabPage1.ResumeLayout(False)
        TabPage1.PerformLayout()
        salesPageLayout.ResumeLayout(False)
        salesPageLayout.PerformLayout()
        tableHeader.ResumeLayout(False)
        GroupBox1.BodyPanel.ResumeLayout(False)
        GroupBox1.BodyPanel.PerformLayout()
        tlpDocumentHeader.ResumeLayout(False)
        tlpDocumentHeader.PerformLayout()
        CType(pic_other_ref, System.ComponentModel.ISupportInitialize).EndInit()
        gp_customer.BodyPanel.ResumeLayout(False)
        gp_customer.BodyPanel.PerformLayout()
        tlpCustomerDetails.ResumeLayout(False)
        tlpCustomerDetails.PerformLayout()
        flpCustomerActions.ResumeLayout(False)
        flpCustomerActions.PerformLayout()
        invoiceLinesCard.BodyPanel.ResumeLayout(False)
        ResumeLayout(False)
    End Sub
End Class
