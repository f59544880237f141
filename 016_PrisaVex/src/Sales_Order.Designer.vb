<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sales_Order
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.Button9 = New System.Windows.Forms.ToolStripButton()
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.btn_send_mail = New System.Windows.Forms.ToolStripButton()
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
        Me.txt_doc_date = New MaskedBoX()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_other_ref = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_due_date = New MaskedBoX()
        Me.lbl_currency = New System.Windows.Forms.Label()
        Me.cmb_currency = New System.Windows.Forms.ComboBox()
        Me.lbl_rate = New System.Windows.Forms.Label()
        Me.txt_rate = New System.Windows.Forms.TextBox()
        Me.lbl_inventory = New System.Windows.Forms.Label()
        Me.cmb_inventory = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txt_rmarks = New System.Windows.Forms.TextBox()
        Me.gp_customer = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.tlpCustomerDetails = New System.Windows.Forms.TableLayoutPanel()
        Me.flpCustomerActions = New System.Windows.Forms.FlowLayoutPanel()
        Me.lbl_receipt_voucher = New System.Windows.Forms.LinkLabel()
        Me.lbl_customer_report = New System.Windows.Forms.LinkLabel()
        Me.lbl_edit_customer = New System.Windows.Forms.LinkLabel()
        Me.lbl_add_new = New System.Windows.Forms.LinkLabel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_mobile = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_phone = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_email = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_country = New System.Windows.Forms.TextBox()
        Me.lbl_address = New System.Windows.Forms.Label()
        Me.txt_address = New System.Windows.Forms.TextBox()
        Me.cmb_address = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cmb_users = New System.Windows.Forms.ComboBox()
        Me.txt_sales_man = New System.Windows.Forms.TextBox()
        Me.txt_sales_name = New System.Windows.Forms.TextBox()
        Me.btn_add_sales_man = New System.Windows.Forms.Button()
        Me.salesLinesCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me.UsrDocumentTransactions2 = New UsrDocumentTransactions()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.salesPageLayout.SuspendLayout()
        Me.tableHeader.SuspendLayout()
        Me.GroupBox1.BodyPanel.SuspendLayout()
        Me.tlpDocumentHeader.SuspendLayout()
        Me.gp_customer.BodyPanel.SuspendLayout()
        Me.tlpCustomerDetails.SuspendLayout()
        Me.flpCustomerActions.SuspendLayout()
        Me.salesLinesCard.BodyPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleName = "Sales order actions"
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.Button10, Me.Button1, Me.Button9, Me.Button15, Me.btn_send_mail, Me.closebutton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 0, 1, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1209, 48)
        Me.ToolStrip1.TabIndex = 0
        '
        'Button16
        '
        Me.Button16.AccessibleName = "New sales order"
        Me.Button16.AutoSize = False
        Me.Button16.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button16.Image = My.Resources.Resources._New
        Me.Button16.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(75, 42)
        Me.Button16.Text = "New"
        Me.Button16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button16.ToolTipText = "Start a new sales order"
        '
        'Button10
        '
        Me.Button10.AccessibleName = "Save sales order"
        Me.Button10.AutoSize = False
        Me.Button10.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button10.Image = My.Resources.Resources.Save
        Me.Button10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(75, 42)
        Me.Button10.Text = "Save"
        Me.Button10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button10.ToolTipText = "Save or post the current sales order"
        '
        'Button1
        '
        Me.Button1.AccessibleName = "Delete sales order"
        Me.Button1.AutoSize = False
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button1.Image = My.Resources.Resources.Delete
        Me.Button1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 42)
        Me.Button1.Text = "Delete"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.ToolTipText = "Delete the current sales order when allowed"
        '
        'Button9
        '
        Me.Button9.AccessibleName = "Find sales order"
        Me.Button9.AutoSize = False
        Me.Button9.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button9.Image = My.Resources.Resources.filefind
        Me.Button9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(75, 42)
        Me.Button9.Text = "Find"
        Me.Button9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button9.ToolTipText = "Find an existing sales order"
        '
        'Button15
        '
        Me.Button15.AccessibleName = "Print sales order"
        Me.Button15.AutoSize = False
        Me.Button15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button15.Image = My.Resources.Resources.Printer
        Me.Button15.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(75, 42)
        Me.Button15.Text = "Print"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button15.ToolTipText = "Print the current sales order"
        '
        'btn_send_mail
        '
        Me.btn_send_mail.AccessibleName = "Email sales order"
        Me.btn_send_mail.AutoSize = False
        Me.btn_send_mail.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_send_mail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_send_mail.Name = "btn_send_mail"
        Me.btn_send_mail.Size = New System.Drawing.Size(75, 42)
        Me.btn_send_mail.Text = "Email"
        Me.btn_send_mail.ToolTipText = "Email the current sales order"
        '
        'closebutton
        '
        Me.closebutton.AccessibleName = "Close sales order"
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.AutoSize = False
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.closebutton.Image = My.Resources.Resources.Closeing24
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(80, 42)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.closebutton.ToolTipText = "Close sales order"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 48)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1209, 673)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.salesPageLayout)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(6)
        Me.TabPage1.Size = New System.Drawing.Size(1201, 646)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Sales Order"
        '
        'salesPageLayout
        '
        Me.salesPageLayout.ColumnCount = 1
        Me.salesPageLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.salesPageLayout.Controls.Add(Me.tableHeader, 0, 0)
        Me.salesPageLayout.Controls.Add(Me.salesLinesCard, 0, 1)
        Me.salesPageLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.salesPageLayout.Location = New System.Drawing.Point(6, 6)
        Me.salesPageLayout.Name = "salesPageLayout"
        Me.salesPageLayout.RowCount = 2
        Me.salesPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 228.0!))
        Me.salesPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.salesPageLayout.Size = New System.Drawing.Size(1189, 634)
        Me.salesPageLayout.TabIndex = 0
        '
        'tableHeader
        '
        Me.tableHeader.ColumnCount = 2
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.0!))
        Me.tableHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.0!))
        Me.tableHeader.Controls.Add(Me.GroupBox1, 0, 0)
        Me.tableHeader.Controls.Add(Me.gp_customer, 1, 0)
        Me.tableHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableHeader.Location = New System.Drawing.Point(0, 0)
        Me.tableHeader.Margin = New System.Windows.Forms.Padding(0, 0, 0, 6)
        Me.tableHeader.Name = "tableHeader"
        Me.tableHeader.RowCount = 1
        Me.tableHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableHeader.Size = New System.Drawing.Size(1189, 222)
        Me.tableHeader.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.BodyBackColor = System.Drawing.Color.White
        '
        'GroupBox1.BodyPanel
        '
        Me.GroupBox1.BodyPanel.BackColor = System.Drawing.Color.White
        Me.GroupBox1.BodyPanel.Controls.Add(Me.tlpDocumentHeader)
        Me.GroupBox1.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.BodyPanel.Location = New System.Drawing.Point(6, 26)
        Me.GroupBox1.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.BodyPanel.Name = "contentPanel"
        Me.GroupBox1.BodyPanel.Size = New System.Drawing.Size(538, 178)
        Me.GroupBox1.BodyPanel.TabIndex = 1
        Me.GroupBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GroupBox1.CardBackColor = System.Drawing.Color.White
        Me.GroupBox1.CompactMode = True
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(6, 4, 6, 6)
        Me.GroupBox1.Size = New System.Drawing.Size(564, 222)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.Title = "Document"
        Me.GroupBox1.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'tlpDocumentHeader
        '
        Me.tlpDocumentHeader.ColumnCount = 4
        Me.tlpDocumentHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 92.0!))
        Me.tlpDocumentHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpDocumentHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.tlpDocumentHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpDocumentHeader.Controls.Add(Me.Label1, 0, 0)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_doc_ref, 1, 0)
        Me.tlpDocumentHeader.Controls.Add(Me.Label2, 2, 0)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_doc_date, 3, 0)
        Me.tlpDocumentHeader.Controls.Add(Me.Label6, 0, 1)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_other_ref, 1, 1)
        Me.tlpDocumentHeader.Controls.Add(Me.Label3, 2, 1)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_due_date, 3, 1)
        Me.tlpDocumentHeader.Controls.Add(Me.lbl_currency, 0, 2)
        Me.tlpDocumentHeader.Controls.Add(Me.cmb_currency, 1, 2)
        Me.tlpDocumentHeader.Controls.Add(Me.lbl_rate, 2, 2)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_rate, 3, 2)
        Me.tlpDocumentHeader.Controls.Add(Me.lbl_inventory, 0, 3)
        Me.tlpDocumentHeader.Controls.Add(Me.cmb_inventory, 1, 3)
        Me.tlpDocumentHeader.Controls.Add(Me.Label24, 0, 4)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_rmarks, 1, 4)
        Me.tlpDocumentHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpDocumentHeader.Location = New System.Drawing.Point(0, 0)
        Me.tlpDocumentHeader.Name = "tlpDocumentHeader"
        Me.tlpDocumentHeader.RowCount = 5
        Me.tlpDocumentHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpDocumentHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpDocumentHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpDocumentHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpDocumentHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDocumentHeader.Size = New System.Drawing.Size(538, 178)
        Me.tlpDocumentHeader.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 34)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Order No."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_doc_ref.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txt_doc_ref.Location = New System.Drawing.Point(95, 6)
        Me.txt_doc_ref.Margin = New System.Windows.Forms.Padding(3, 6, 6, 3)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.Size = New System.Drawing.Size(173, 22)
        Me.txt_doc_ref.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(277, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 34)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Order Date"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_doc_date
        '
        Me.txt_doc_date.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_doc_date.Location = New System.Drawing.Point(359, 6)
        Me.txt_doc_date.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.txt_doc_date.Name = "txt_doc_date"
        Me.txt_doc_date.Size = New System.Drawing.Size(179, 25)
        Me.txt_doc_date.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(3, 34)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(86, 34)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Reference"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_other_ref
        '
        Me.txt_other_ref.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_other_ref.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_other_ref.Location = New System.Drawing.Point(95, 40)
        Me.txt_other_ref.Margin = New System.Windows.Forms.Padding(3, 6, 6, 3)
        Me.txt_other_ref.Name = "txt_other_ref"
        Me.txt_other_ref.Size = New System.Drawing.Size(173, 22)
        Me.txt_other_ref.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(277, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 34)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Due Date"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_due_date
        '
        Me.txt_due_date.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_due_date.Location = New System.Drawing.Point(359, 40)
        Me.txt_due_date.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.txt_due_date.Name = "txt_due_date"
        Me.txt_due_date.Size = New System.Drawing.Size(179, 25)
        Me.txt_due_date.TabIndex = 3
        '
        'lbl_currency
        '
        Me.lbl_currency.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_currency.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_currency.Location = New System.Drawing.Point(3, 68)
        Me.lbl_currency.Name = "lbl_currency"
        Me.lbl_currency.Size = New System.Drawing.Size(86, 34)
        Me.lbl_currency.TabIndex = 4
        Me.lbl_currency.Text = "Currency"
        Me.lbl_currency.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_currency
        '
        Me.cmb_currency.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_currency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_currency.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmb_currency.FormattingEnabled = True
        Me.cmb_currency.Location = New System.Drawing.Point(95, 74)
        Me.cmb_currency.Margin = New System.Windows.Forms.Padding(3, 6, 6, 3)
        Me.cmb_currency.Name = "cmb_currency"
        Me.cmb_currency.Size = New System.Drawing.Size(173, 22)
        Me.cmb_currency.TabIndex = 4
        '
        'lbl_rate
        '
        Me.lbl_rate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_rate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_rate.Location = New System.Drawing.Point(277, 68)
        Me.lbl_rate.Name = "lbl_rate"
        Me.lbl_rate.Size = New System.Drawing.Size(76, 34)
        Me.lbl_rate.TabIndex = 5
        Me.lbl_rate.Text = "Rate"
        Me.lbl_rate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_rate
        '
        Me.txt_rate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_rate.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_rate.Location = New System.Drawing.Point(359, 74)
        Me.txt_rate.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.txt_rate.Name = "txt_rate"
        Me.txt_rate.Size = New System.Drawing.Size(179, 22)
        Me.txt_rate.TabIndex = 5
        Me.txt_rate.Text = "1"
        Me.txt_rate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl_inventory
        '
        Me.lbl_inventory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_inventory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_inventory.Location = New System.Drawing.Point(3, 102)
        Me.lbl_inventory.Name = "lbl_inventory"
        Me.lbl_inventory.Size = New System.Drawing.Size(86, 34)
        Me.lbl_inventory.TabIndex = 6
        Me.lbl_inventory.Text = "Store"
        Me.lbl_inventory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_inventory
        '
        Me.tlpDocumentHeader.SetColumnSpan(Me.cmb_inventory, 3)
        Me.cmb_inventory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_inventory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_inventory.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmb_inventory.FormattingEnabled = True
        Me.cmb_inventory.Location = New System.Drawing.Point(95, 108)
        Me.cmb_inventory.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.cmb_inventory.Name = "cmb_inventory"
        Me.cmb_inventory.Size = New System.Drawing.Size(443, 22)
        Me.cmb_inventory.TabIndex = 6
        '
        'Label24
        '
        Me.Label24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label24.Location = New System.Drawing.Point(3, 136)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(86, 42)
        Me.Label24.TabIndex = 7
        Me.Label24.Text = "Remarks"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_rmarks
        '
        Me.tlpDocumentHeader.SetColumnSpan(Me.txt_rmarks, 3)
        Me.txt_rmarks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_rmarks.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_rmarks.Location = New System.Drawing.Point(95, 139)
        Me.txt_rmarks.Margin = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.txt_rmarks.Multiline = True
        Me.txt_rmarks.Name = "txt_rmarks"
        Me.txt_rmarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_rmarks.Size = New System.Drawing.Size(443, 39)
        Me.txt_rmarks.TabIndex = 7
        '
        'gp_customer
        '
        Me.gp_customer.BackColor = System.Drawing.Color.White
        Me.gp_customer.BodyBackColor = System.Drawing.Color.White
        '
        'gp_customer.BodyPanel
        '
        Me.gp_customer.BodyPanel.BackColor = System.Drawing.Color.White
        Me.gp_customer.BodyPanel.Controls.Add(Me.Label10)
        Me.gp_customer.BodyPanel.Controls.Add(Me.Label9)
        Me.gp_customer.BodyPanel.Controls.Add(Me.Label5)
        Me.gp_customer.BodyPanel.Controls.Add(Me.btn_add_sales_man)
        Me.gp_customer.BodyPanel.Controls.Add(Me.cmb_users)
        Me.gp_customer.BodyPanel.Controls.Add(Me.txt_address)
        Me.gp_customer.BodyPanel.Controls.Add(Me.txt_country)
        Me.gp_customer.BodyPanel.Controls.Add(Me.txt_email)
        Me.gp_customer.BodyPanel.Controls.Add(Me.txt_phone)
        Me.gp_customer.BodyPanel.Controls.Add(Me.tlpCustomerDetails)
        Me.gp_customer.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gp_customer.BodyPanel.Location = New System.Drawing.Point(6, 26)
        Me.gp_customer.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.gp_customer.BodyPanel.Name = "contentPanel"
        Me.gp_customer.BodyPanel.Size = New System.Drawing.Size(593, 178)
        Me.gp_customer.BodyPanel.TabIndex = 1
        Me.gp_customer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.gp_customer.CardBackColor = System.Drawing.Color.White
        Me.gp_customer.CompactMode = True
        Me.gp_customer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gp_customer.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.gp_customer.Location = New System.Drawing.Point(570, 0)
        Me.gp_customer.Margin = New System.Windows.Forms.Padding(0)
        Me.gp_customer.Name = "gp_customer"
        Me.gp_customer.Padding = New System.Windows.Forms.Padding(6, 4, 6, 6)
        Me.gp_customer.Size = New System.Drawing.Size(619, 222)
        Me.gp_customer.TabIndex = 1
        Me.gp_customer.Title = "Customer"
        Me.gp_customer.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'tlpCustomerDetails
        '
        Me.tlpCustomerDetails.AutoSize = False
        Me.tlpCustomerDetails.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpCustomerDetails.ColumnCount = 5
        Me.tlpCustomerDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 92.0!))
        Me.tlpCustomerDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 116.0!))
        Me.tlpCustomerDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCustomerDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpCustomerDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 156.0!))
        Me.tlpCustomerDetails.Controls.Add(Me.flpCustomerActions, 4, 0)
        Me.tlpCustomerDetails.Controls.Add(Me.Label8, 0, 0)
        Me.tlpCustomerDetails.Controls.Add(Me.txt_cust_code, 1, 0)
        Me.tlpCustomerDetails.Controls.Add(Me.txt_cust_name, 2, 0)
        Me.tlpCustomerDetails.Controls.Add(Me.Button3, 3, 0)
        Me.tlpCustomerDetails.Controls.Add(Me.lbl_address, 0, 1)
        Me.tlpCustomerDetails.Controls.Add(Me.cmb_address, 1, 1)
        Me.tlpCustomerDetails.Controls.Add(Me.Label4, 0, 2)
        Me.tlpCustomerDetails.Controls.Add(Me.txt_mobile, 1, 2)
        Me.tlpCustomerDetails.Controls.Add(Me.Label30, 0, 3)
        Me.tlpCustomerDetails.Controls.Add(Me.txt_sales_man, 1, 3)
        Me.tlpCustomerDetails.Controls.Add(Me.txt_sales_name, 2, 3)
        Me.tlpCustomerDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCustomerDetails.Location = New System.Drawing.Point(0, 0)
        Me.tlpCustomerDetails.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpCustomerDetails.Name = "tlpCustomerDetails"
        Me.tlpCustomerDetails.Padding = New System.Windows.Forms.Padding(4)
        Me.tlpCustomerDetails.RowCount = 4
        Me.tlpCustomerDetails.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpCustomerDetails.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpCustomerDetails.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpCustomerDetails.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpCustomerDetails.Size = New System.Drawing.Size(593, 178)
        Me.tlpCustomerDetails.TabIndex = 0
        '
        'flpCustomerActions
        '
        Me.flpCustomerActions.Controls.Add(Me.lbl_receipt_voucher)
        Me.flpCustomerActions.Controls.Add(Me.lbl_customer_report)
        Me.flpCustomerActions.Controls.Add(Me.lbl_edit_customer)
        Me.flpCustomerActions.Controls.Add(Me.lbl_add_new)
        Me.flpCustomerActions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpCustomerActions.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpCustomerActions.Location = New System.Drawing.Point(437, 8)
        Me.flpCustomerActions.Margin = New System.Windows.Forms.Padding(4)
        Me.flpCustomerActions.Name = "flpCustomerActions"
        Me.flpCustomerActions.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.tlpCustomerDetails.SetRowSpan(Me.flpCustomerActions, 4)
        Me.flpCustomerActions.Size = New System.Drawing.Size(148, 128)
        Me.flpCustomerActions.TabIndex = 17
        Me.flpCustomerActions.WrapContents = False
        '
        'lbl_receipt_voucher
        '
        Me.lbl_receipt_voucher.AutoSize = True
        Me.lbl_receipt_voucher.Location = New System.Drawing.Point(8, 2)
        Me.lbl_receipt_voucher.Margin = New System.Windows.Forms.Padding(4, 2, 4, 0)
        Me.lbl_receipt_voucher.Name = "lbl_receipt_voucher"
        Me.lbl_receipt_voucher.Size = New System.Drawing.Size(98, 14)
        Me.lbl_receipt_voucher.TabIndex = 0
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
        Me.lbl_customer_report.TabIndex = 1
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
        Me.lbl_edit_customer.TabIndex = 2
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
        Me.lbl_add_new.Size = New System.Drawing.Size(136, 26)
        Me.lbl_add_new.TabIndex = 3
        Me.lbl_add_new.TabStop = True
        Me.lbl_add_new.Text = "Add New Customer"
        Me.lbl_add_new.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 14)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 14)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Customer"
        '
        'txt_cust_code
        '
        Me.txt_cust_code.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_cust_code.ForeColor = System.Drawing.Color.Black
        Me.txt_cust_code.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txt_cust_code.Location = New System.Drawing.Point(100, 10)
        Me.txt_cust_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.Size = New System.Drawing.Size(108, 22)
        Me.txt_cust_code.TabIndex = 9
        '
        'Button3
        '
        Me.Button3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(397, 4)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(32, 26)
        Me.Button3.TabIndex = 11
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txt_cust_name
        '
        Me.txt_cust_name.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_cust_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_cust_name.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_cust_name.Location = New System.Drawing.Point(216, 10)
        Me.txt_cust_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.ReadOnly = True
        Me.txt_cust_name.Size = New System.Drawing.Size(173, 22)
        Me.txt_cust_name.TabIndex = 10
        Me.txt_cust_name.TabStop = False
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 82)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 14)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Mobile"
        '
        'txt_mobile
        '
        Me.txt_mobile.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_mobile.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_mobile.Location = New System.Drawing.Point(100, 78)
        Me.txt_mobile.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_mobile.Name = "txt_mobile"
        Me.txt_mobile.Size = New System.Drawing.Size(108, 22)
        Me.txt_mobile.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 14)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Phone"
        Me.Label5.Visible = False
        '
        'txt_phone
        '
        Me.txt_phone.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_phone.Location = New System.Drawing.Point(0, 0)
        Me.txt_phone.Name = "txt_phone"
        Me.txt_phone.Size = New System.Drawing.Size(100, 22)
        Me.txt_phone.TabIndex = 19
        Me.txt_phone.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(0, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(34, 14)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Email"
        Me.Label9.Visible = False
        '
        'txt_email
        '
        Me.txt_email.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_email.Location = New System.Drawing.Point(0, 0)
        Me.txt_email.Name = "txt_email"
        Me.txt_email.Size = New System.Drawing.Size(100, 22)
        Me.txt_email.TabIndex = 21
        Me.txt_email.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 14)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Country"
        Me.Label10.Visible = False
        '
        'txt_country
        '
        Me.txt_country.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_country.Location = New System.Drawing.Point(0, 0)
        Me.txt_country.Name = "txt_country"
        Me.txt_country.Size = New System.Drawing.Size(100, 22)
        Me.txt_country.TabIndex = 23
        Me.txt_country.Visible = False
        '
        'lbl_address
        '
        Me.lbl_address.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_address.AutoSize = True
        Me.lbl_address.Location = New System.Drawing.Point(8, 48)
        Me.lbl_address.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_address.Name = "lbl_address"
        Me.lbl_address.Size = New System.Drawing.Size(50, 14)
        Me.lbl_address.TabIndex = 12
        Me.lbl_address.Text = "Address"
        '
        'txt_address
        '
        Me.txt_address.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_address.Location = New System.Drawing.Point(0, 0)
        Me.txt_address.Multiline = True
        Me.txt_address.Name = "txt_address"
        Me.txt_address.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_address.Size = New System.Drawing.Size(100, 40)
        Me.txt_address.TabIndex = 24
        Me.txt_address.Visible = False
        '
        'cmb_address
        '
        Me.cmb_address.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpCustomerDetails.SetColumnSpan(Me.cmb_address, 3)
        Me.cmb_address.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_address.FormattingEnabled = True
        Me.cmb_address.Location = New System.Drawing.Point(99, 40)
        Me.cmb_address.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmb_address.Name = "cmb_address"
        Me.cmb_address.Size = New System.Drawing.Size(331, 22)
        Me.cmb_address.TabIndex = 12
        '
        'Label30
        '
        Me.Label30.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(8, 116)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(60, 14)
        Me.Label30.TabIndex = 16
        Me.Label30.Text = "Sales Man"
        '
        'cmb_users
        '
        Me.cmb_users.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_users.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmb_users.FormattingEnabled = True
        Me.cmb_users.Location = New System.Drawing.Point(0, 0)
        Me.cmb_users.Name = "cmb_users"
        Me.cmb_users.Size = New System.Drawing.Size(100, 22)
        Me.cmb_users.TabIndex = 25
        Me.cmb_users.Visible = False
        '
        'txt_sales_man
        '
        Me.txt_sales_man.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_sales_man.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_sales_man.ForeColor = System.Drawing.Color.Black
        Me.txt_sales_man.Location = New System.Drawing.Point(100, 112)
        Me.txt_sales_man.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_sales_man.Name = "txt_sales_man"
        Me.txt_sales_man.ReadOnly = True
        Me.txt_sales_man.Size = New System.Drawing.Size(108, 22)
        Me.txt_sales_man.TabIndex = 14
        Me.txt_sales_man.TabStop = False
        '
        'txt_sales_name
        '
        Me.txt_sales_name.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_sales_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_sales_name.Location = New System.Drawing.Point(216, 112)
        Me.txt_sales_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_sales_name.Name = "txt_sales_name"
        Me.txt_sales_name.ReadOnly = True
        Me.txt_sales_name.Size = New System.Drawing.Size(173, 22)
        Me.txt_sales_name.TabIndex = 15
        Me.txt_sales_name.TabStop = False
        '
        'btn_add_sales_man
        '
        Me.btn_add_sales_man.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_add_sales_man.Location = New System.Drawing.Point(0, 0)
        Me.btn_add_sales_man.Name = "btn_add_sales_man"
        Me.btn_add_sales_man.Size = New System.Drawing.Size(34, 25)
        Me.btn_add_sales_man.TabIndex = 26
        Me.btn_add_sales_man.Text = "+"
        Me.btn_add_sales_man.UseVisualStyleBackColor = True
        Me.btn_add_sales_man.Visible = False
        '
        'salesLinesCard
        '
        Me.salesLinesCard.BackColor = System.Drawing.Color.White
        '
        'salesLinesCard.BodyPanel
        '
        Me.salesLinesCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.salesLinesCard.BodyPanel.Controls.Add(Me.UsrDocumentTransactions2)
        Me.salesLinesCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.salesLinesCard.BodyPanel.Location = New System.Drawing.Point(0, 30)
        Me.salesLinesCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.salesLinesCard.BodyPanel.Name = "contentPanel"
        Me.salesLinesCard.BodyPanel.Size = New System.Drawing.Size(1175, 364)
        Me.salesLinesCard.BodyPanel.TabIndex = 1
        Me.salesLinesCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.salesLinesCard.CompactMode = True
        Me.salesLinesCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.salesLinesCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.salesLinesCard.Location = New System.Drawing.Point(0, 228)
        Me.salesLinesCard.Margin = New System.Windows.Forms.Padding(0)
        Me.salesLinesCard.Name = "salesLinesCard"
        Me.salesLinesCard.Padding = New System.Windows.Forms.Padding(6, 4, 6, 6)
        Me.salesLinesCard.Size = New System.Drawing.Size(1189, 406)
        Me.salesLinesCard.SummaryText = "Items, discounts, tax, and totals"
        Me.salesLinesCard.TabIndex = 1
        Me.salesLinesCard.Title = "Items"
        '
        'UsrDocumentTransactions2
        '
        Me.UsrDocumentTransactions2.BackColor = System.Drawing.Color.White
        Me.UsrDocumentTransactions2.Currency_Format = "F2"
        Me.UsrDocumentTransactions2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrDocumentTransactions2.DocumentMaster = Nothing
        Me.UsrDocumentTransactions2.Location = New System.Drawing.Point(0, 0)
        Me.UsrDocumentTransactions2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UsrDocumentTransactions2.Name = "UsrDocumentTransactions2"
        Me.UsrDocumentTransactions2.purchaseexpireiteminfo = False
        Me.UsrDocumentTransactions2.salesexpireiteminfo = False
        Me.UsrDocumentTransactions2.selectedBranchCode = Nothing
        Me.UsrDocumentTransactions2.selectedInventoryCode = Nothing
        Me.UsrDocumentTransactions2.selectedPriceList = Nothing
        Me.UsrDocumentTransactions2.Size = New System.Drawing.Size(1175, 364)
        Me.UsrDocumentTransactions2.TabIndex = 18
        Me.UsrDocumentTransactions2.UseAlternatingRowStyle = True
        Me.UsrDocumentTransactions2.UseReadOnlyColumnBackColor = True
        '
        'Sales_Order
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1209, 721)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.MinimumSize = New System.Drawing.Size(1024, 680)
        Me.Name = "Sales_Order"
        Me.Text = "Sales Order"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.salesPageLayout.ResumeLayout(False)
        Me.tableHeader.ResumeLayout(False)
        Me.GroupBox1.BodyPanel.ResumeLayout(False)
        Me.tlpDocumentHeader.ResumeLayout(False)
        Me.tlpDocumentHeader.PerformLayout()
        Me.gp_customer.BodyPanel.ResumeLayout(False)
        Me.tlpCustomerDetails.ResumeLayout(False)
        Me.tlpCustomerDetails.PerformLayout()
        Me.flpCustomerActions.ResumeLayout(False)
        Me.flpCustomerActions.PerformLayout()
        Me.salesLinesCard.BodyPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Button16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_send_mail As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents salesPageLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tableHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox1 As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents tlpDocumentHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_date As MaskedBoX
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_other_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_due_date As MaskedBoX
    Friend WithEvents lbl_currency As System.Windows.Forms.Label
    Friend WithEvents cmb_currency As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_rate As System.Windows.Forms.Label
    Friend WithEvents txt_rate As System.Windows.Forms.TextBox
    Friend WithEvents lbl_inventory As System.Windows.Forms.Label
    Friend WithEvents cmb_inventory As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txt_rmarks As System.Windows.Forms.TextBox
    Friend WithEvents gp_customer As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents tlpCustomerDetails As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents flpCustomerActions As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lbl_receipt_voucher As System.Windows.Forms.LinkLabel
    Friend WithEvents lbl_customer_report As System.Windows.Forms.LinkLabel
    Friend WithEvents lbl_edit_customer As System.Windows.Forms.LinkLabel
    Friend WithEvents lbl_add_new As System.Windows.Forms.LinkLabel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_cust_code As System.Windows.Forms.TextBox
    Friend WithEvents txt_cust_name As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_mobile As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_phone As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_email As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_country As System.Windows.Forms.TextBox
    Friend WithEvents lbl_address As System.Windows.Forms.Label
    Friend WithEvents txt_address As System.Windows.Forms.TextBox
    Friend WithEvents cmb_address As System.Windows.Forms.ComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents cmb_users As System.Windows.Forms.ComboBox
    Friend WithEvents txt_sales_man As System.Windows.Forms.TextBox
    Friend WithEvents txt_sales_name As System.Windows.Forms.TextBox
    Friend WithEvents btn_add_sales_man As System.Windows.Forms.Button
    Friend WithEvents salesLinesCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents UsrDocumentTransactions2 As UsrDocumentTransactions
End Class
