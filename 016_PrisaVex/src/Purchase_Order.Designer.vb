<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Purchase_Order
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button9 = New System.Windows.Forms.ToolStripButton()
        Me.gp_customer = New System.Windows.Forms.GroupBox()
        Me.lbl_delivery_method = New System.Windows.Forms.Label()
        Me.cmb_shipment = New System.Windows.Forms.ComboBox()
        Me.txt_freight = New System.Windows.Forms.TextBox()
        Me.btn_add = New System.Windows.Forms.Button()
        Me.lbl_freight = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.cmb_freight = New System.Windows.Forms.ComboBox()
        Me.txt_mobile = New System.Windows.Forms.TextBox()
        Me.txt_supp_code = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_supp_name = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbl_inventory = New System.Windows.Forms.Label()
        Me.cmb_inventory = New System.Windows.Forms.ComboBox()
        Me.lbl_rate = New System.Windows.Forms.Label()
        Me.btn_terms = New System.Windows.Forms.Button()
        Me.lbl_terms = New System.Windows.Forms.Label()
        Me.lbl_customer = New System.Windows.Forms.Label()
        Me.txt_customer = New System.Windows.Forms.TextBox()
        Me.lbl_currency = New System.Windows.Forms.Label()
        Me.cmb_currency = New System.Windows.Forms.ComboBox()
        Me.txt_rate = New System.Windows.Forms.TextBox()
        Me.txt_lpo_date = New MaskedBoX()
        Me.txt_rmarks = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txt_doc_date = New MaskedBoX()
        Me.txt_other_ref = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.UsrDocumentTransactions2 = New UsrDocumentTransactions()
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
        Me.gp_customer.Controls.Add(Me.lbl_delivery_method)
        Me.gp_customer.Controls.Add(Me.cmb_shipment)
        Me.gp_customer.Controls.Add(Me.txt_freight)
        Me.gp_customer.Controls.Add(Me.btn_add)
        Me.gp_customer.Controls.Add(Me.lbl_freight)
        Me.gp_customer.Controls.Add(Me.Button3)
        Me.gp_customer.Controls.Add(Me.cmb_freight)
        Me.gp_customer.Controls.Add(Me.txt_mobile)
        Me.gp_customer.Controls.Add(Me.Label4)
        Me.gp_customer.Controls.Add(Me.txt_supp_code)
        Me.gp_customer.Controls.Add(Me.Label8)
        Me.gp_customer.Controls.Add(Me.txt_supp_name)
        Me.gp_customer.Location = New System.Drawing.Point(547, 59)
        Me.gp_customer.Name = "gp_customer"
        Me.gp_customer.Size = New System.Drawing.Size(539, 205)
        Me.gp_customer.TabIndex = 88
        Me.gp_customer.TabStop = False
        Me.gp_customer.Text = "Supplier Details"
        '
        'lbl_delivery_method
        '
        Me.lbl_delivery_method.AutoSize = True
        Me.lbl_delivery_method.Location = New System.Drawing.Point(286, 55)
        Me.lbl_delivery_method.Name = "lbl_delivery_method"
        Me.lbl_delivery_method.Size = New System.Drawing.Size(79, 13)
        Me.lbl_delivery_method.TabIndex = 121
        Me.lbl_delivery_method.Text = "Deliver Method"
        '
        'cmb_shipment
        '
        Me.cmb_shipment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_shipment.FormattingEnabled = True
        Me.cmb_shipment.Items.AddRange(New Object() {"Non", "Air Freight", "Sea Freight", "Currier", "Land"})
        Me.cmb_shipment.Location = New System.Drawing.Point(386, 51)
        Me.cmb_shipment.Name = "cmb_shipment"
        Me.cmb_shipment.Size = New System.Drawing.Size(110, 21)
        Me.cmb_shipment.TabIndex = 120
        '
        'txt_freight
        '
        Me.txt_freight.Location = New System.Drawing.Point(125, 104)
        Me.txt_freight.Multiline = True
        Me.txt_freight.Name = "txt_freight"
        Me.txt_freight.ReadOnly = True
        Me.txt_freight.Size = New System.Drawing.Size(371, 73)
        Me.txt_freight.TabIndex = 119
        '
        'btn_add
        '
        Me.btn_add.Image = My.Resources.Resources.add16x16
        Me.btn_add.Location = New System.Drawing.Point(500, 75)
        Me.btn_add.Name = "btn_add"
        Me.btn_add.Size = New System.Drawing.Size(36, 24)
        Me.btn_add.TabIndex = 118
        Me.btn_add.UseVisualStyleBackColor = True
        '
        'lbl_freight
        '
        Me.lbl_freight.AutoSize = True
        Me.lbl_freight.Location = New System.Drawing.Point(16, 81)
        Me.lbl_freight.Name = "lbl_freight"
        Me.lbl_freight.Size = New System.Drawing.Size(80, 13)
        Me.lbl_freight.TabIndex = 102
        Me.lbl_freight.Text = "Freight Forward"
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(500, 23)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(36, 24)
        Me.Button3.TabIndex = 117
        Me.Button3.UseVisualStyleBackColor = True
        '
        'cmb_freight
        '
        Me.cmb_freight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_freight.FormattingEnabled = True
        Me.cmb_freight.Location = New System.Drawing.Point(125, 77)
        Me.cmb_freight.Name = "cmb_freight"
        Me.cmb_freight.Size = New System.Drawing.Size(371, 21)
        Me.cmb_freight.TabIndex = 101
        '
        'txt_mobile
        '
        Me.txt_mobile.Location = New System.Drawing.Point(125, 51)
        Me.txt_mobile.Name = "txt_mobile"
        Me.txt_mobile.Size = New System.Drawing.Size(114, 20)
        Me.txt_mobile.TabIndex = 85
        '
        'txt_supp_code
        '
        Me.txt_supp_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_supp_code.ForeColor = System.Drawing.Color.Black
        Me.txt_supp_code.Location = New System.Drawing.Point(125, 25)
        Me.txt_supp_code.Name = "txt_supp_code"
        Me.txt_supp_code.Size = New System.Drawing.Size(114, 20)
        Me.txt_supp_code.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 29)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(45, 13)
        Me.Label8.TabIndex = 57
        Me.Label8.Text = "Supplier"
        '
        'txt_supp_name
        '
        Me.txt_supp_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_supp_name.Location = New System.Drawing.Point(241, 25)
        Me.txt_supp_name.Name = "txt_supp_name"
        Me.txt_supp_name.ReadOnly = True
        Me.txt_supp_name.Size = New System.Drawing.Size(255, 20)
        Me.txt_supp_name.TabIndex = 82
        Me.txt_supp_name.TabStop = False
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
        Me.GroupBox1.Controls.Add(Me.lbl_inventory)
        Me.GroupBox1.Controls.Add(Me.cmb_inventory)
        Me.GroupBox1.Controls.Add(Me.lbl_rate)
        Me.GroupBox1.Controls.Add(Me.btn_terms)
        Me.GroupBox1.Controls.Add(Me.lbl_terms)
        Me.GroupBox1.Controls.Add(Me.lbl_customer)
        Me.GroupBox1.Controls.Add(Me.txt_customer)
        Me.GroupBox1.Controls.Add(Me.lbl_currency)
        Me.GroupBox1.Controls.Add(Me.cmb_currency)
        Me.GroupBox1.Controls.Add(Me.txt_rate)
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
        Me.GroupBox1.Size = New System.Drawing.Size(530, 205)
        Me.GroupBox1.TabIndex = 86
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Document"
        '
        'lbl_inventory
        '
        Me.lbl_inventory.AutoSize = True
        Me.lbl_inventory.Location = New System.Drawing.Point(11, 105)
        Me.lbl_inventory.Name = "lbl_inventory"
        Me.lbl_inventory.Size = New System.Drawing.Size(32, 13)
        Me.lbl_inventory.TabIndex = 121
        Me.lbl_inventory.Text = "Store"
        '
        'cmb_inventory
        '
        Me.cmb_inventory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_inventory.FormattingEnabled = True
        Me.cmb_inventory.Location = New System.Drawing.Point(81, 101)
        Me.cmb_inventory.Name = "cmb_inventory"
        Me.cmb_inventory.Size = New System.Drawing.Size(385, 21)
        Me.cmb_inventory.TabIndex = 120
        '
        'lbl_rate
        '
        Me.lbl_rate.AutoSize = True
        Me.lbl_rate.Location = New System.Drawing.Point(331, 80)
        Me.lbl_rate.Name = "lbl_rate"
        Me.lbl_rate.Size = New System.Drawing.Size(30, 13)
        Me.lbl_rate.TabIndex = 119
        Me.lbl_rate.Text = "Rate"
        '
        'btn_terms
        '
        Me.btn_terms.Location = New System.Drawing.Point(81, 178)
        Me.btn_terms.Name = "btn_terms"
        Me.btn_terms.Size = New System.Drawing.Size(385, 23)
        Me.btn_terms.TabIndex = 104
        Me.btn_terms.Text = "..."
        Me.btn_terms.UseVisualStyleBackColor = True
        '
        'lbl_terms
        '
        Me.lbl_terms.AutoSize = True
        Me.lbl_terms.Location = New System.Drawing.Point(11, 183)
        Me.lbl_terms.Name = "lbl_terms"
        Me.lbl_terms.Size = New System.Drawing.Size(67, 13)
        Me.lbl_terms.TabIndex = 103
        Me.lbl_terms.Text = "Terms-Cond."
        '
        'lbl_customer
        '
        Me.lbl_customer.AutoSize = True
        Me.lbl_customer.Location = New System.Drawing.Point(11, 131)
        Me.lbl_customer.Name = "lbl_customer"
        Me.lbl_customer.Size = New System.Drawing.Size(51, 13)
        Me.lbl_customer.TabIndex = 102
        Me.lbl_customer.Text = "Customer"
        '
        'txt_customer
        '
        Me.txt_customer.BackColor = System.Drawing.Color.LightGray
        Me.txt_customer.Location = New System.Drawing.Point(81, 127)
        Me.txt_customer.Name = "txt_customer"
        Me.txt_customer.ReadOnly = True
        Me.txt_customer.Size = New System.Drawing.Size(385, 20)
        Me.txt_customer.TabIndex = 101
        Me.txt_customer.TabStop = False
        '
        'lbl_currency
        '
        Me.lbl_currency.AutoSize = True
        Me.lbl_currency.Location = New System.Drawing.Point(11, 80)
        Me.lbl_currency.Name = "lbl_currency"
        Me.lbl_currency.Size = New System.Drawing.Size(49, 13)
        Me.lbl_currency.TabIndex = 100
        Me.lbl_currency.Text = "Currency"
        '
        'cmb_currency
        '
        Me.cmb_currency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_currency.FormattingEnabled = True
        Me.cmb_currency.Location = New System.Drawing.Point(81, 76)
        Me.cmb_currency.Name = "cmb_currency"
        Me.cmb_currency.Size = New System.Drawing.Size(144, 21)
        Me.cmb_currency.TabIndex = 99
        '
        'txt_rate
        '
        Me.txt_rate.BackColor = System.Drawing.Color.LightGray
        Me.txt_rate.Location = New System.Drawing.Point(367, 77)
        Me.txt_rate.Name = "txt_rate"
        Me.txt_rate.ReadOnly = True
        Me.txt_rate.Size = New System.Drawing.Size(99, 20)
        Me.txt_rate.TabIndex = 98
        Me.txt_rate.TabStop = False
        '
        'txt_lpo_date
        '
        Me.txt_lpo_date.Location = New System.Drawing.Point(311, 46)
        Me.txt_lpo_date.Name = "txt_lpo_date"
        Me.txt_lpo_date.Size = New System.Drawing.Size(155, 26)
        Me.txt_lpo_date.TabIndex = 6
        '
        'txt_rmarks
        '
        Me.txt_rmarks.Location = New System.Drawing.Point(81, 153)
        Me.txt_rmarks.Name = "txt_rmarks"
        Me.txt_rmarks.Size = New System.Drawing.Size(385, 20)
        Me.txt_rmarks.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(226, 53)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(54, 13)
        Me.Label7.TabIndex = 55
        Me.Label7.Text = "LPO Date"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(11, 157)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(44, 13)
        Me.Label24.TabIndex = 59
        Me.Label24.Text = "Remark"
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
        Me.Label6.Location = New System.Drawing.Point(11, 52)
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
        Me.Label1.Location = New System.Drawing.Point(11, 25)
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
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.Button10, Me.Button1, Me.Button9, Me.Button15, Me.closebutton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1098, 53)
        Me.ToolStrip1.TabIndex = 85
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'UsrDocumentTransactions2
        '
        Me.UsrDocumentTransactions2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.UsrDocumentTransactions2.BackColor = System.Drawing.Color.White
        Me.UsrDocumentTransactions2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UsrDocumentTransactions2.Currency_Format = "F2"
        Me.UsrDocumentTransactions2.DocumentMaster = Nothing
        Me.UsrDocumentTransactions2.HideBatchDateColumns = False
        Me.UsrDocumentTransactions2.Location = New System.Drawing.Point(11, 270)
        Me.UsrDocumentTransactions2.Name = "UsrDocumentTransactions2"
        Me.UsrDocumentTransactions2.purchaseexpireiteminfo = False
        Me.UsrDocumentTransactions2.salesexpireiteminfo = False
        Me.UsrDocumentTransactions2.selectedBranchCode = Nothing
        Me.UsrDocumentTransactions2.selectedInventoryCode = Nothing
        Me.UsrDocumentTransactions2.selectedPriceList = Nothing
        Me.UsrDocumentTransactions2.Size = New System.Drawing.Size(1075, 288)
        Me.UsrDocumentTransactions2.TabIndex = 89
        Me.UsrDocumentTransactions2.UseAlternatingRowStyle = True
        Me.UsrDocumentTransactions2.UseReadOnlyColumnBackColor = True
        '
        'Purchase_Order
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1098, 570)
        Me.Controls.Add(Me.UsrDocumentTransactions2)
        Me.Controls.Add(Me.gp_customer)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Name = "Purchase_Order"
        Me.Text = "Purchase Order"
        Me.gp_customer.ResumeLayout(False)
        Me.gp_customer.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button15 As ToolStripButton
    Friend WithEvents Label4 As Label
    Friend WithEvents Button9 As ToolStripButton
    Friend WithEvents gp_customer As GroupBox
    Friend WithEvents txt_mobile As TextBox
    Friend WithEvents txt_supp_code As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txt_supp_name As TextBox
    Friend WithEvents Button1 As ToolStripButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txt_lpo_date As MaskedBoX
    Friend WithEvents txt_rmarks As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents txt_doc_date As MaskedBoX
    Friend WithEvents txt_other_ref As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_doc_ref As TextBox
    Friend WithEvents Button10 As ToolStripButton
    Friend WithEvents closebutton As ToolStripButton
    Friend WithEvents Button16 As ToolStripButton
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents UsrDocumentTransactions2 As UsrDocumentTransactions
    Friend WithEvents Button3 As Button
    Friend WithEvents lbl_currency As Label
    Friend WithEvents cmb_currency As ComboBox
    Friend WithEvents txt_rate As TextBox
    Friend WithEvents lbl_rate As Label
    Friend WithEvents lbl_inventory As Label
    Friend WithEvents cmb_inventory As ComboBox
    Friend WithEvents lbl_freight As Label
    Friend WithEvents cmb_freight As ComboBox
    Friend WithEvents btn_add As Button
    Friend WithEvents txt_freight As TextBox
    Friend WithEvents lbl_delivery_method As Label
    Friend WithEvents cmb_shipment As ComboBox
    Friend WithEvents lbl_customer As Label
    Friend WithEvents txt_customer As TextBox
    Friend WithEvents btn_terms As Button
    Friend WithEvents lbl_terms As Label
End Class
