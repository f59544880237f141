<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_credit_note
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
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.btnFindDocument = New System.Windows.Forms.ToolStripButton()
        Me.btnAdjustments = New System.Windows.Forms.ToolStripButton()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.btn_print_thermall = New System.Windows.Forms.ToolStripButton()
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
        Me.txtOtherRef = New System.Windows.Forms.TextBox()
        Me.btn_find_invoice = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_lpo_date = New PrisaVex.MaskedBoX()
        Me.lbl_currency = New System.Windows.Forms.Label()
        Me.cmb_currency = New System.Windows.Forms.ComboBox()
        Me.lbl_rate = New System.Windows.Forms.Label()
        Me.txt_rate = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_due_date = New PrisaVex.MaskedBoX()
        Me.pic_other_ref = New System.Windows.Forms.PictureBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txt_rmarks = New System.Windows.Forms.TextBox()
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
        Me.btnFindEntity = New System.Windows.Forms.Button()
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
        Me.ToolStrip1.AccessibleName = "Credit note actions"
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.btnSave, Me.Button1, Me.btnFindDocument, Me.btnAdjustments, Me.btnPrint, Me.closebutton, Me.btn_print_thermall})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 0, 1, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1342, 48)
        Me.ToolStrip1.TabIndex = 87
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Button16
        '
        Me.Button16.AccessibleName = "New sales invoice"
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
        Me.Button16.ToolTipText = "Start a new sales invoice"
        '
        'btnSave
        '
        Me.btnSave.AccessibleName = "Save sales invoice"
        Me.btnSave.AutoSize = False
        Me.btnSave.BackColor = System.Drawing.Color.Transparent
        Me.btnSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnSave.ForeColor = System.Drawing.Color.Black
        Me.btnSave.Image = My.Resources.Resources.Save
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(70, 42)
        Me.btnSave.Text = "Save"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.ToolTipText = "Save or post the current sales invoice"
        '
        'Button1
        '
        Me.Button1.AccessibleName = "Delete sales invoice"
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
        Me.Button1.ToolTipText = "Delete the current sales invoice when allowed"
        '
        'btnFindDocument
        '
        Me.btnFindDocument.AccessibleName = "Find sales invoice"
        Me.btnFindDocument.AutoSize = False
        Me.btnFindDocument.BackColor = System.Drawing.Color.Transparent
        Me.btnFindDocument.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnFindDocument.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnFindDocument.ForeColor = System.Drawing.Color.Black
        Me.btnFindDocument.Image = My.Resources.Resources.filefind
        Me.btnFindDocument.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFindDocument.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnFindDocument.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFindDocument.Name = "btnFindDocument"
        Me.btnFindDocument.Size = New System.Drawing.Size(75, 42)
        Me.btnFindDocument.Text = "Find"
        Me.btnFindDocument.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFindDocument.ToolTipText = "Find an existing sales invoice"
        '
        'btnAdjustments
        '
        Me.btnAdjustments.AccessibleName = "Credit note adjustments"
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
        'btnPrint
        '
        Me.btnPrint.AccessibleName = "Print sales invoice"
        Me.btnPrint.BackColor = System.Drawing.Color.Transparent
        Me.btnPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPrint.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnPrint.ForeColor = System.Drawing.Color.Black
        Me.btnPrint.Image = My.Resources.Resources.Printer
        Me.btnPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(60, 45)
        Me.btnPrint.Text = "Print"
        Me.btnPrint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPrint.ToolTipText = "Print the current sales invoice"
        '
        'closebutton
        '
        Me.closebutton.AccessibleName = "Close sales invoice"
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
        Me.closebutton.ToolTipText = "Close this sales invoice form"
        '
        'btn_print_thermall
        '
        Me.btn_print_thermall.AccessibleName = "Print thermal sales invoice"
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
        Me.btn_print_thermall.ToolTipText = "Print the current sales invoice on the thermal printer"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 48)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1342, 681)
        Me.TabControl1.TabIndex = 92
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.salesPageLayout)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(1334, 655)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Invoice"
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
        Me.salesPageLayout.Size = New System.Drawing.Size(1326, 647)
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
        Me.tableHeader.Size = New System.Drawing.Size(1326, 190)
        Me.tableHeader.TabIndex = 90
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleName = "Credit note document header"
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
        Me.GroupBox1.BodyPanel.Size = New System.Drawing.Size(638, 170)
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
        Me.GroupBox1.Size = New System.Drawing.Size(652, 182)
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
        Me.tlpDocumentHeader.Controls.Add(Me.txtOtherRef, 1, 1)
        Me.tlpDocumentHeader.Controls.Add(Me.btn_find_invoice, 2, 1)
        Me.tlpDocumentHeader.Controls.Add(Me.Label7, 3, 1)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_lpo_date, 4, 1)
        Me.tlpDocumentHeader.Controls.Add(Me.lbl_currency, 0, 2)
        Me.tlpDocumentHeader.Controls.Add(Me.cmb_currency, 1, 2)
        Me.tlpDocumentHeader.Controls.Add(Me.lbl_rate, 3, 2)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_rate, 4, 2)
        Me.tlpDocumentHeader.Controls.Add(Me.Label3, 0, 3)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_due_date, 1, 3)
        Me.tlpDocumentHeader.Controls.Add(Me.pic_other_ref, 4, 3)
        Me.tlpDocumentHeader.Controls.Add(Me.Label24, 0, 4)
        Me.tlpDocumentHeader.Controls.Add(Me.txt_rmarks, 1, 4)
        Me.tlpDocumentHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpDocumentHeader.Location = New System.Drawing.Point(0, 0)
        Me.tlpDocumentHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpDocumentHeader.Name = "tlpDocumentHeader"
        Me.tlpDocumentHeader.Padding = New System.Windows.Forms.Padding(4)
        Me.tlpDocumentHeader.RowCount = 5
        Me.tlpDocumentHeader.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpDocumentHeader.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpDocumentHeader.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpDocumentHeader.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpDocumentHeader.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpDocumentHeader.Size = New System.Drawing.Size(638, 170)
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
        Me.txt_doc_ref.Size = New System.Drawing.Size(197, 22)
        Me.txt_doc_ref.TabIndex = 0
        Me.txt_doc_ref.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(347, 16)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 14)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Doc Date"
        '
        'txt_doc_date
        '
        Me.txt_doc_date.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_doc_date.Location = New System.Drawing.Point(434, 9)
        Me.txt_doc_date.Margin = New System.Windows.Forms.Padding(5)
        Me.txt_doc_date.Name = "txt_doc_date"
        Me.txt_doc_date.Size = New System.Drawing.Size(195, 28)
        Me.txt_doc_date.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 54)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 14)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "Other Ref."
        '
        'txtOtherRef
        '
        Me.txtOtherRef.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOtherRef.Location = New System.Drawing.Point(104, 50)
        Me.txtOtherRef.Margin = New System.Windows.Forms.Padding(4)
        Me.txtOtherRef.Name = "txtOtherRef"
        Me.txtOtherRef.Size = New System.Drawing.Size(197, 22)
        Me.txtOtherRef.TabIndex = 1
        '
        'btn_find_invoice
        '
        Me.btn_find_invoice.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_find_invoice.Image = My.Resources.Resources.icons8_search_16
        Me.btn_find_invoice.Location = New System.Drawing.Point(308, 46)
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
        Me.Label7.Location = New System.Drawing.Point(347, 54)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(59, 14)
        Me.Label7.TabIndex = 55
        Me.Label7.Text = "LPO Date"
        '
        'txt_lpo_date
        '
        Me.txt_lpo_date.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_lpo_date.Location = New System.Drawing.Point(434, 47)
        Me.txt_lpo_date.Margin = New System.Windows.Forms.Padding(5)
        Me.txt_lpo_date.Name = "txt_lpo_date"
        Me.txt_lpo_date.Size = New System.Drawing.Size(195, 28)
        Me.txt_lpo_date.TabIndex = 6
        '
        'lbl_currency
        '
        Me.lbl_currency.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_currency.AutoSize = True
        Me.lbl_currency.Location = New System.Drawing.Point(8, 88)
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
        Me.cmb_currency.Location = New System.Drawing.Point(104, 84)
        Me.cmb_currency.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_currency.Name = "cmb_currency"
        Me.cmb_currency.Size = New System.Drawing.Size(197, 22)
        Me.cmb_currency.TabIndex = 71
        '
        'lbl_rate
        '
        Me.lbl_rate.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_rate.AutoSize = True
        Me.lbl_rate.Location = New System.Drawing.Point(347, 88)
        Me.lbl_rate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_rate.Name = "lbl_rate"
        Me.lbl_rate.Size = New System.Drawing.Size(32, 14)
        Me.lbl_rate.TabIndex = 74
        Me.lbl_rate.Text = "Rate"
        '
        'txt_rate
        '
        Me.txt_rate.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_rate.Location = New System.Drawing.Point(433, 84)
        Me.txt_rate.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_rate.Name = "txt_rate"
        Me.txt_rate.Size = New System.Drawing.Size(197, 22)
        Me.txt_rate.TabIndex = 70
        Me.txt_rate.TabStop = False
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 122)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 14)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "Due Date"
        '
        'txt_due_date
        '
        Me.txt_due_date.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_due_date.Location = New System.Drawing.Point(105, 115)
        Me.txt_due_date.Margin = New System.Windows.Forms.Padding(5)
        Me.txt_due_date.Name = "txt_due_date"
        Me.txt_due_date.Size = New System.Drawing.Size(195, 28)
        Me.txt_due_date.TabIndex = 7
        '
        'pic_other_ref
        '
        Me.pic_other_ref.Image = My.Resources.Resources.icons8_faq_32
        Me.pic_other_ref.Location = New System.Drawing.Point(433, 114)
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
        Me.Label24.Location = New System.Drawing.Point(8, 156)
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
        Me.txt_rmarks.Location = New System.Drawing.Point(104, 152)
        Me.txt_rmarks.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_rmarks.Name = "txt_rmarks"
        Me.txt_rmarks.Size = New System.Drawing.Size(526, 22)
        Me.txt_rmarks.TabIndex = 2
        '
        'gp_customer
        '
        Me.gp_customer.AccessibleName = "Credit note customer details"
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
        Me.gp_customer.BodyPanel.Size = New System.Drawing.Size(644, 170)
        Me.gp_customer.BodyPanel.TabIndex = 1
        Me.gp_customer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.gp_customer.CardBackColor = System.Drawing.Color.White
        Me.tableHeader.SetColumnSpan(Me.gp_customer, 6)
        Me.gp_customer.CompactMode = True
        Me.gp_customer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gp_customer.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.gp_customer.HeaderVisible = False
        Me.gp_customer.Location = New System.Drawing.Point(664, 4)
        Me.gp_customer.Margin = New System.Windows.Forms.Padding(4)
        Me.gp_customer.Name = "gp_customer"
        Me.gp_customer.Size = New System.Drawing.Size(658, 182)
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
        Me.tlpCustomerDetails.Controls.Add(Me.btnFindEntity, 3, 1)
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
        Me.tlpCustomerDetails.Size = New System.Drawing.Size(644, 170)
        Me.tlpCustomerDetails.TabIndex = 133
        '
        'lbl_payment_method
        '
        Me.lbl_payment_method.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_payment_method.AutoSize = True
        Me.lbl_payment_method.Location = New System.Drawing.Point(8, 12)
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
        Me.cmb_payment.Size = New System.Drawing.Size(380, 22)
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
        Me.flpCustomerActions.Location = New System.Drawing.Point(488, 8)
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
        Me.lbl_add_new.Size = New System.Drawing.Size(136, 18)
        Me.lbl_add_new.TabIndex = 129
        Me.lbl_add_new.TabStop = True
        Me.lbl_add_new.Text = "Add New Customer"
        Me.lbl_add_new.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 46)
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
        Me.txt_cust_code.Location = New System.Drawing.Point(100, 42)
        Me.txt_cust_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.Size = New System.Drawing.Size(108, 22)
        Me.txt_cust_code.TabIndex = 0
        '
        'txt_cust_name
        '
        Me.txt_cust_name.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_cust_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_cust_name.Location = New System.Drawing.Point(216, 42)
        Me.txt_cust_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.ReadOnly = True
        Me.txt_cust_name.Size = New System.Drawing.Size(224, 22)
        Me.txt_cust_name.TabIndex = 82
        Me.txt_cust_name.TabStop = False
        '
        'btnFindEntity
        '
        Me.btnFindEntity.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFindEntity.Image = My.Resources.Resources.icons8_search_16
        Me.btnFindEntity.Location = New System.Drawing.Point(448, 38)
        Me.btnFindEntity.Margin = New System.Windows.Forms.Padding(4)
        Me.btnFindEntity.Name = "btnFindEntity"
        Me.btnFindEntity.Size = New System.Drawing.Size(32, 30)
        Me.btnFindEntity.TabIndex = 117
        Me.btnFindEntity.UseVisualStyleBackColor = True
        '
        'lbl_address
        '
        Me.lbl_address.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_address.AutoSize = True
        Me.lbl_address.Location = New System.Drawing.Point(8, 77)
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
        Me.cmb_address.Location = New System.Drawing.Point(99, 74)
        Me.cmb_address.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmb_address.Name = "cmb_address"
        Me.cmb_address.Size = New System.Drawing.Size(382, 22)
        Me.cmb_address.TabIndex = 132
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 105)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 14)
        Me.Label4.TabIndex = 84
        Me.Label4.Text = "Mobile"
        '
        'txt_mobile
        '
        Me.txt_mobile.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_mobile.Location = New System.Drawing.Point(100, 101)
        Me.txt_mobile.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_mobile.Name = "txt_mobile"
        Me.txt_mobile.Size = New System.Drawing.Size(108, 22)
        Me.txt_mobile.TabIndex = 85
        '
        'Label30
        '
        Me.Label30.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(8, 142)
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
        Me.txt_sales_man.Location = New System.Drawing.Point(100, 138)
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
        Me.txt_sales_name.Location = New System.Drawing.Point(216, 138)
        Me.txt_sales_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_sales_name.Name = "txt_sales_name"
        Me.txt_sales_name.ReadOnly = True
        Me.txt_sales_name.Size = New System.Drawing.Size(224, 22)
        Me.txt_sales_name.TabIndex = 68
        Me.txt_sales_name.TabStop = False
        Me.txt_sales_name.Visible = False
        '
        'invoiceLinesCard
        '
        Me.invoiceLinesCard.AccessibleName = "Credit note lines"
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
        Me.invoiceLinesCard.BodyPanel.Size = New System.Drawing.Size(1324, 445)
        Me.invoiceLinesCard.BodyPanel.TabIndex = 1
        Me.invoiceLinesCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.invoiceLinesCard.CompactMode = True
        Me.invoiceLinesCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.invoiceLinesCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.invoiceLinesCard.HeaderVisible = False
        Me.invoiceLinesCard.Location = New System.Drawing.Point(0, 200)
        Me.invoiceLinesCard.Margin = New System.Windows.Forms.Padding(0)
        Me.invoiceLinesCard.Name = "invoiceLinesCard"
        Me.invoiceLinesCard.Size = New System.Drawing.Size(1326, 447)
        Me.invoiceLinesCard.SummaryText = "Items, discounts, tax, and totals"
        Me.invoiceLinesCard.TabIndex = 1
        Me.invoiceLinesCard.Title = "Invoice Lines"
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
        Me.UsrDocumentTransactions2.Size = New System.Drawing.Size(1324, 445)
        Me.UsrDocumentTransactions2.TabIndex = 0
        Me.UsrDocumentTransactions2.UseAlternatingRowStyle = True
        Me.UsrDocumentTransactions2.UseReadOnlyColumnBackColor = True
        '
        'frm_credit_note
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1342, 729)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MinimumSize = New System.Drawing.Size(1024, 768)
        Me.Name = "frm_credit_note"
        Me.Text = "Credit Note"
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
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Button16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFindDocument As ToolStripButton
    Friend WithEvents btnAdjustments As ToolStripButton
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_print_thermall As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents salesPageLayout As TableLayoutPanel
    Friend WithEvents UsrDocumentTransactions2 As UsrDocumentTransactions
    Friend WithEvents tableHeader As TableLayoutPanel
    Friend WithEvents GroupBox1 As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents tlpDocumentHeader As TableLayoutPanel
    Friend WithEvents pic_other_ref As PictureBox
    Friend WithEvents lbl_currency As Label
    Friend WithEvents cmb_currency As ComboBox
    Friend WithEvents txt_rate As TextBox
    Friend WithEvents lbl_rate As Label
    Friend WithEvents txt_lpo_date As MaskedBoX
    Friend WithEvents txt_due_date As MaskedBoX
    Friend WithEvents txt_rmarks As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents txt_doc_date As MaskedBoX
    Friend WithEvents txtOtherRef As TextBox
    Friend WithEvents btn_find_invoice As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_doc_ref As TextBox
    Friend WithEvents gp_customer As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents tlpCustomerDetails As TableLayoutPanel
    Friend WithEvents flpCustomerActions As FlowLayoutPanel
    Friend WithEvents lbl_payment_method As Label
    Friend WithEvents cmb_payment As ComboBox
    Friend WithEvents btnFindEntity As Button
    Friend WithEvents txt_mobile As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txt_cust_code As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txt_cust_name As TextBox
    Friend WithEvents Label30 As Label
    Friend WithEvents txt_sales_man As TextBox
    Friend WithEvents txt_sales_name As TextBox
    Friend WithEvents lbl_edit_customer As LinkLabel
    Friend WithEvents lbl_add_new As LinkLabel
    Friend WithEvents lbl_receipt_voucher As LinkLabel
    Friend WithEvents lbl_customer_report As LinkLabel
    Friend WithEvents cmb_address As ComboBox
    Friend WithEvents lbl_address As Label
    Friend WithEvents invoiceLinesCard As MaxBootstrapWinFormsControls.usrBsGridCard
End Class
