Partial Class usr_sales
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.btn_apply_to_all = New System.Windows.Forms.Button()
        Me.lbl_discount_perc = New System.Windows.Forms.Label()
        Me.txt_disc_perc = New System.Windows.Forms.TextBox()
        Me.txt_disc_amt = New System.Windows.Forms.TextBox()
        Me.lbl_discount = New System.Windows.Forms.Label()
        Me.txt_vat = New System.Windows.Forms.TextBox()
        Me.lbl_vat = New System.Windows.Forms.Label()
        Me.lbl_doc_net_amt = New System.Windows.Forms.Label()
        Me.txt_net_amt = New System.Windows.Forms.TextBox()
        Me.txt_amt = New System.Windows.Forms.TextBox()
        Me.lbl_total = New System.Windows.Forms.Label()
        Me.grp_item_info = New System.Windows.Forms.GroupBox()
        Me.lbl_tag_price = New System.Windows.Forms.Label()
        Me.lbl_tag_price_label = New System.Windows.Forms.Label()
        Me.btn_edit_item_information = New System.Windows.Forms.Button()
        Me.lbl_on_hand = New System.Windows.Forms.Label()
        Me.desc_on_hand = New System.Windows.Forms.Label()
        Me.lbl_avg_cost = New System.Windows.Forms.Label()
        Me.desc_avgcost = New System.Windows.Forms.Label()
        Me.lbl_sales_price = New System.Windows.Forms.Label()
        Me.desc_salesprice = New System.Windows.Forms.Label()
        Me.lbl_last_buy_price = New System.Windows.Forms.Label()
        Me.desc_lastbuyprice = New System.Windows.Forms.Label()
        Me.lbl_factor = New System.Windows.Forms.Label()
        Me.lbl_unit = New System.Windows.Forms.Label()
        Me.desc_factor = New System.Windows.Forms.Label()
        Me.desc_unit = New System.Windows.Forms.Label()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.cmb_price_list = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cmb_store = New System.Windows.Forms.ToolStripComboBox()
        Me.btn_check_stock = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_copy = New System.Windows.Forms.ToolStripDropDownButton()
        Me.OtherDocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.btn_remove = New System.Windows.Forms.ToolStripButton()
        Me.tl_refresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddBulkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddFromTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn_import_expiry_items = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromJobOrdersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromVehiclesCardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromPOSBillToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportSerialItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.lbl_vat_mode = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btn_add_item = New System.Windows.Forms.ToolStripButton()
        Me.btn_sales_return = New System.Windows.Forms.ToolStripButton()
        Me.btn_purchase = New System.Windows.Forms.ToolStripButton()
        Me.cmb_vat_mode = New System.Windows.Forms.ToolStripComboBox()
        Me.btn_package_details = New System.Windows.Forms.ToolStripButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnColapse = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.grp_item_info.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.Gainsboro
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.GridColor = System.Drawing.Color.DarkGray
        Me.DataGridView1.Location = New System.Drawing.Point(4, 4)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidth = 51
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(872, 360)
        Me.DataGridView1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = My.Resources.Resources.light
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.lbl_doc_net_amt)
        Me.Panel1.Controls.Add(Me.txt_net_amt)
        Me.Panel1.Controls.Add(Me.txt_amt)
        Me.Panel1.Controls.Add(Me.lbl_total)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 411)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1142, 33)
        Me.Panel1.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ProgressBar1)
        Me.Panel2.Controls.Add(Me.btn_apply_to_all)
        Me.Panel2.Controls.Add(Me.lbl_discount_perc)
        Me.Panel2.Controls.Add(Me.txt_disc_perc)
        Me.Panel2.Controls.Add(Me.txt_disc_amt)
        Me.Panel2.Controls.Add(Me.lbl_discount)
        Me.Panel2.Controls.Add(Me.txt_vat)
        Me.Panel2.Controls.Add(Me.lbl_vat)
        Me.Panel2.Location = New System.Drawing.Point(205, 2)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(896, 28)
        Me.Panel2.TabIndex = 11
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.ProgressBar1.Location = New System.Drawing.Point(696, 0)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(200, 28)
        Me.ProgressBar1.TabIndex = 11
        '
        'btn_apply_to_all
        '
        Me.btn_apply_to_all.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_apply_to_all.Location = New System.Drawing.Point(559, 0)
        Me.btn_apply_to_all.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_apply_to_all.Name = "btn_apply_to_all"
        Me.btn_apply_to_all.Size = New System.Drawing.Size(131, 28)
        Me.btn_apply_to_all.TabIndex = 10
        Me.btn_apply_to_all.Text = "Apply To All"
        Me.btn_apply_to_all.UseVisualStyleBackColor = True
        '
        'lbl_discount_perc
        '
        Me.lbl_discount_perc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_discount_perc.AutoSize = True
        Me.lbl_discount_perc.Location = New System.Drawing.Point(436, 6)
        Me.lbl_discount_perc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_discount_perc.Name = "lbl_discount_perc"
        Me.lbl_discount_perc.Size = New System.Drawing.Size(19, 16)
        Me.lbl_discount_perc.TabIndex = 9
        Me.lbl_discount_perc.Text = "%"
        '
        'txt_disc_perc
        '
        Me.txt_disc_perc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_disc_perc.Enabled = False
        Me.txt_disc_perc.Location = New System.Drawing.Point(464, 2)
        Me.txt_disc_perc.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_disc_perc.Name = "txt_disc_perc"
        Me.txt_disc_perc.Size = New System.Drawing.Size(87, 22)
        Me.txt_disc_perc.TabIndex = 8
        '
        'txt_disc_amt
        '
        Me.txt_disc_amt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_disc_amt.Enabled = False
        Me.txt_disc_amt.Location = New System.Drawing.Point(307, 2)
        Me.txt_disc_amt.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_disc_amt.Name = "txt_disc_amt"
        Me.txt_disc_amt.Size = New System.Drawing.Size(87, 22)
        Me.txt_disc_amt.TabIndex = 7
        '
        'lbl_discount
        '
        Me.lbl_discount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_discount.AutoSize = True
        Me.lbl_discount.Location = New System.Drawing.Point(235, 6)
        Me.lbl_discount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_discount.Name = "lbl_discount"
        Me.lbl_discount.Size = New System.Drawing.Size(59, 16)
        Me.lbl_discount.TabIndex = 6
        Me.lbl_discount.Text = "Discount"
        '
        'txt_vat
        '
        Me.txt_vat.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_vat.Location = New System.Drawing.Point(108, 2)
        Me.txt_vat.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_vat.Name = "txt_vat"
        Me.txt_vat.ReadOnly = True
        Me.txt_vat.Size = New System.Drawing.Size(87, 22)
        Me.txt_vat.TabIndex = 3
        '
        'lbl_vat
        '
        Me.lbl_vat.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_vat.AutoSize = True
        Me.lbl_vat.Location = New System.Drawing.Point(21, 6)
        Me.lbl_vat.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_vat.Name = "lbl_vat"
        Me.lbl_vat.Size = New System.Drawing.Size(68, 16)
        Me.lbl_vat.TabIndex = 2
        Me.lbl_vat.Text = "Total VAT"
        '
        'lbl_doc_net_amt
        '
        Me.lbl_doc_net_amt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_doc_net_amt.AutoSize = True
        Me.lbl_doc_net_amt.Location = New System.Drawing.Point(1123, 9)
        Me.lbl_doc_net_amt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_doc_net_amt.Name = "lbl_doc_net_amt"
        Me.lbl_doc_net_amt.Size = New System.Drawing.Size(54, 16)
        Me.lbl_doc_net_amt.TabIndex = 10
        Me.lbl_doc_net_amt.Text = "Net Amt"
        '
        'txt_net_amt
        '
        Me.txt_net_amt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_net_amt.Location = New System.Drawing.Point(1208, 6)
        Me.txt_net_amt.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_net_amt.Name = "txt_net_amt"
        Me.txt_net_amt.ReadOnly = True
        Me.txt_net_amt.Size = New System.Drawing.Size(113, 22)
        Me.txt_net_amt.TabIndex = 5
        '
        'txt_amt
        '
        Me.txt_amt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_amt.Location = New System.Drawing.Point(80, 4)
        Me.txt_amt.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_amt.Name = "txt_amt"
        Me.txt_amt.ReadOnly = True
        Me.txt_amt.Size = New System.Drawing.Size(113, 22)
        Me.txt_amt.TabIndex = 1
        '
        'lbl_total
        '
        Me.lbl_total.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_total.AutoSize = True
        Me.lbl_total.BackColor = System.Drawing.Color.Transparent
        Me.lbl_total.Location = New System.Drawing.Point(12, 9)
        Me.lbl_total.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_total.Name = "lbl_total"
        Me.lbl_total.Size = New System.Drawing.Size(38, 16)
        Me.lbl_total.TabIndex = 0
        Me.lbl_total.Text = "Total"
        '
        'grp_item_info
        '
        Me.grp_item_info.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.grp_item_info.Controls.Add(Me.lbl_tag_price)
        Me.grp_item_info.Controls.Add(Me.lbl_tag_price_label)
        Me.grp_item_info.Controls.Add(Me.btn_edit_item_information)
        Me.grp_item_info.Controls.Add(Me.lbl_on_hand)
        Me.grp_item_info.Controls.Add(Me.desc_on_hand)
        Me.grp_item_info.Controls.Add(Me.lbl_avg_cost)
        Me.grp_item_info.Controls.Add(Me.desc_avgcost)
        Me.grp_item_info.Controls.Add(Me.lbl_sales_price)
        Me.grp_item_info.Controls.Add(Me.desc_salesprice)
        Me.grp_item_info.Controls.Add(Me.lbl_last_buy_price)
        Me.grp_item_info.Controls.Add(Me.desc_lastbuyprice)
        Me.grp_item_info.Controls.Add(Me.lbl_factor)
        Me.grp_item_info.Controls.Add(Me.lbl_unit)
        Me.grp_item_info.Controls.Add(Me.desc_factor)
        Me.grp_item_info.Controls.Add(Me.desc_unit)
        Me.grp_item_info.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grp_item_info.Location = New System.Drawing.Point(916, 4)
        Me.grp_item_info.Margin = New System.Windows.Forms.Padding(4)
        Me.grp_item_info.Name = "grp_item_info"
        Me.grp_item_info.Padding = New System.Windows.Forms.Padding(4)
        Me.grp_item_info.Size = New System.Drawing.Size(222, 360)
        Me.grp_item_info.TabIndex = 4
        Me.grp_item_info.TabStop = False
        Me.grp_item_info.Text = "Item Informations"
        '
        'lbl_tag_price
        '
        Me.lbl_tag_price.AutoSize = True
        Me.lbl_tag_price.BackColor = System.Drawing.Color.Transparent
        Me.lbl_tag_price.Location = New System.Drawing.Point(176, 153)
        Me.lbl_tag_price.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_tag_price.Name = "lbl_tag_price"
        Me.lbl_tag_price.Size = New System.Drawing.Size(14, 16)
        Me.lbl_tag_price.TabIndex = 14
        Me.lbl_tag_price.Text = "0"
        '
        'lbl_tag_price_label
        '
        Me.lbl_tag_price_label.AutoSize = True
        Me.lbl_tag_price_label.BackColor = System.Drawing.Color.Transparent
        Me.lbl_tag_price_label.Location = New System.Drawing.Point(23, 153)
        Me.lbl_tag_price_label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_tag_price_label.Name = "lbl_tag_price_label"
        Me.lbl_tag_price_label.Size = New System.Drawing.Size(66, 16)
        Me.lbl_tag_price_label.TabIndex = 13
        Me.lbl_tag_price_label.Text = "Tag Price"
        '
        'btn_edit_item_information
        '
        Me.btn_edit_item_information.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_edit_item_information.Image = My.Resources.Resources.ppaste_70x50
        Me.btn_edit_item_information.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_edit_item_information.Location = New System.Drawing.Point(12, 211)
        Me.btn_edit_item_information.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_edit_item_information.Name = "btn_edit_item_information"
        Me.btn_edit_item_information.Size = New System.Drawing.Size(198, 42)
        Me.btn_edit_item_information.TabIndex = 12
        Me.btn_edit_item_information.Text = "Edit Item File"
        Me.btn_edit_item_information.UseVisualStyleBackColor = True
        '
        'lbl_on_hand
        '
        Me.lbl_on_hand.AutoSize = True
        Me.lbl_on_hand.BackColor = System.Drawing.Color.Transparent
        Me.lbl_on_hand.Location = New System.Drawing.Point(176, 178)
        Me.lbl_on_hand.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_on_hand.Name = "lbl_on_hand"
        Me.lbl_on_hand.Size = New System.Drawing.Size(14, 16)
        Me.lbl_on_hand.TabIndex = 11
        Me.lbl_on_hand.Text = "0"
        '
        'desc_on_hand
        '
        Me.desc_on_hand.AutoSize = True
        Me.desc_on_hand.BackColor = System.Drawing.Color.Transparent
        Me.desc_on_hand.Location = New System.Drawing.Point(23, 178)
        Me.desc_on_hand.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.desc_on_hand.Name = "desc_on_hand"
        Me.desc_on_hand.Size = New System.Drawing.Size(60, 16)
        Me.desc_on_hand.TabIndex = 10
        Me.desc_on_hand.Text = "On Hand"
        '
        'lbl_avg_cost
        '
        Me.lbl_avg_cost.AutoSize = True
        Me.lbl_avg_cost.BackColor = System.Drawing.Color.Transparent
        Me.lbl_avg_cost.Location = New System.Drawing.Point(176, 102)
        Me.lbl_avg_cost.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_avg_cost.Name = "lbl_avg_cost"
        Me.lbl_avg_cost.Size = New System.Drawing.Size(14, 16)
        Me.lbl_avg_cost.TabIndex = 9
        Me.lbl_avg_cost.Text = "0"
        '
        'desc_avgcost
        '
        Me.desc_avgcost.AutoSize = True
        Me.desc_avgcost.BackColor = System.Drawing.Color.Transparent
        Me.desc_avgcost.Location = New System.Drawing.Point(23, 102)
        Me.desc_avgcost.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.desc_avgcost.Name = "desc_avgcost"
        Me.desc_avgcost.Size = New System.Drawing.Size(61, 16)
        Me.desc_avgcost.TabIndex = 8
        Me.desc_avgcost.Text = "Avg Cost"
        '
        'lbl_sales_price
        '
        Me.lbl_sales_price.AutoSize = True
        Me.lbl_sales_price.BackColor = System.Drawing.Color.Transparent
        Me.lbl_sales_price.Location = New System.Drawing.Point(176, 128)
        Me.lbl_sales_price.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_sales_price.Name = "lbl_sales_price"
        Me.lbl_sales_price.Size = New System.Drawing.Size(14, 16)
        Me.lbl_sales_price.TabIndex = 7
        Me.lbl_sales_price.Text = "0"
        '
        'desc_salesprice
        '
        Me.desc_salesprice.AutoSize = True
        Me.desc_salesprice.BackColor = System.Drawing.Color.Transparent
        Me.desc_salesprice.Location = New System.Drawing.Point(23, 128)
        Me.desc_salesprice.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.desc_salesprice.Name = "desc_salesprice"
        Me.desc_salesprice.Size = New System.Drawing.Size(76, 16)
        Me.desc_salesprice.TabIndex = 6
        Me.desc_salesprice.Text = "Sales Price"
        '
        'lbl_last_buy_price
        '
        Me.lbl_last_buy_price.AutoSize = True
        Me.lbl_last_buy_price.BackColor = System.Drawing.Color.Transparent
        Me.lbl_last_buy_price.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbl_last_buy_price.ForeColor = System.Drawing.Color.Blue
        Me.lbl_last_buy_price.Location = New System.Drawing.Point(176, 76)
        Me.lbl_last_buy_price.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_last_buy_price.Name = "lbl_last_buy_price"
        Me.lbl_last_buy_price.Size = New System.Drawing.Size(14, 16)
        Me.lbl_last_buy_price.TabIndex = 5
        Me.lbl_last_buy_price.Text = "0"
        '
        'desc_lastbuyprice
        '
        Me.desc_lastbuyprice.AutoSize = True
        Me.desc_lastbuyprice.BackColor = System.Drawing.Color.Transparent
        Me.desc_lastbuyprice.Location = New System.Drawing.Point(23, 76)
        Me.desc_lastbuyprice.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.desc_lastbuyprice.Name = "desc_lastbuyprice"
        Me.desc_lastbuyprice.Size = New System.Drawing.Size(92, 16)
        Me.desc_lastbuyprice.TabIndex = 4
        Me.desc_lastbuyprice.Text = "Last Buy Price"
        '
        'lbl_factor
        '
        Me.lbl_factor.AutoSize = True
        Me.lbl_factor.BackColor = System.Drawing.Color.Transparent
        Me.lbl_factor.Location = New System.Drawing.Point(173, 50)
        Me.lbl_factor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_factor.Name = "lbl_factor"
        Me.lbl_factor.Size = New System.Drawing.Size(16, 16)
        Me.lbl_factor.TabIndex = 3
        Me.lbl_factor.Text = "..."
        '
        'lbl_unit
        '
        Me.lbl_unit.AutoSize = True
        Me.lbl_unit.BackColor = System.Drawing.Color.Transparent
        Me.lbl_unit.Location = New System.Drawing.Point(173, 25)
        Me.lbl_unit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_unit.Name = "lbl_unit"
        Me.lbl_unit.Size = New System.Drawing.Size(16, 16)
        Me.lbl_unit.TabIndex = 2
        Me.lbl_unit.Text = "..."
        '
        'desc_factor
        '
        Me.desc_factor.AutoSize = True
        Me.desc_factor.BackColor = System.Drawing.Color.Transparent
        Me.desc_factor.Location = New System.Drawing.Point(23, 50)
        Me.desc_factor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.desc_factor.Name = "desc_factor"
        Me.desc_factor.Size = New System.Drawing.Size(45, 16)
        Me.desc_factor.TabIndex = 1
        Me.desc_factor.Text = "Factor"
        '
        'desc_unit
        '
        Me.desc_unit.AutoSize = True
        Me.desc_unit.BackColor = System.Drawing.Color.Transparent
        Me.desc_unit.Location = New System.Drawing.Point(23, 25)
        Me.desc_unit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.desc_unit.Name = "desc_unit"
        Me.desc_unit.Size = New System.Drawing.Size(30, 16)
        Me.desc_unit.TabIndex = 0
        Me.desc_unit.Text = "Unit"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 43)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(67, 40)
        Me.ToolStripLabel2.Text = "Price List"
        '
        'cmb_price_list
        '
        Me.cmb_price_list.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_price_list.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmb_price_list.Name = "cmb_price_list"
        Me.cmb_price_list.Size = New System.Drawing.Size(199, 43)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Margin = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 43)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(44, 40)
        Me.ToolStripLabel1.Text = "Store"
        '
        'cmb_store
        '
        Me.cmb_store.AutoSize = False
        Me.cmb_store.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_store.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmb_store.Name = "cmb_store"
        Me.cmb_store.Size = New System.Drawing.Size(199, 28)
        '
        'btn_check_stock
        '
        Me.btn_check_stock.Image = My.Resources.Resources.icons8_binoculars_16
        Me.btn_check_stock.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_check_stock.Name = "btn_check_stock"
        Me.btn_check_stock.Size = New System.Drawing.Size(112, 40)
        Me.btn_check_stock.Text = "Check Stock"
        Me.btn_check_stock.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Margin = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 43)
        '
        'btn_copy
        '
        Me.btn_copy.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OtherDocumentToolStripMenuItem})
        Me.btn_copy.Image = My.Resources.Resources.ccopy_70x50
        Me.btn_copy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_copy.Name = "btn_copy"
        Me.btn_copy.Size = New System.Drawing.Size(115, 40)
        Me.btn_copy.Text = "Copy From"
        '
        'OtherDocumentToolStripMenuItem
        '
        Me.OtherDocumentToolStripMenuItem.Name = "OtherDocumentToolStripMenuItem"
        Me.OtherDocumentToolStripMenuItem.Size = New System.Drawing.Size(224, 26)
        Me.OtherDocumentToolStripMenuItem.Text = "Other Document"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = My.Resources.Resources.Delete
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(87, 40)
        Me.ToolStripButton1.Text = "Remove"
        '
        'btn_remove
        '
        Me.btn_remove.Image = My.Resources.Resources.Delete
        Me.btn_remove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_remove.Name = "btn_remove"
        Me.btn_remove.Size = New System.Drawing.Size(109, 24)
        Me.btn_remove.Text = "Remove All"
        '
        'tl_refresh
        '
        Me.tl_refresh.Image = My.Resources.Resources.icons8_refresh_16
        Me.tl_refresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tl_refresh.Name = "tl_refresh"
        Me.tl_refresh.Size = New System.Drawing.Size(82, 24)
        Me.tl_refresh.Text = "Refresh"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportToolStripMenuItem, Me.ExportToolStripMenuItem, Me.AddBulkToolStripMenuItem, Me.AddFromTextToolStripMenuItem, Me.btn_import_expiry_items, Me.ToolStripMenuItem2, Me.ToolStripMenuItem1, Me.FromJobOrdersToolStripMenuItem, Me.FromVehiclesCardToolStripMenuItem, Me.FromPOSBillToolStripMenuItem, Me.ImportSerialItemsToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.download_icon_copy
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(75, 40)
        Me.ToolStripDropDownButton1.Text = "Data"
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.Image = My.Resources.Resources.move_waiting_down_alternative
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(312, 26)
        Me.ImportToolStripMenuItem.Text = "Import"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.Image = My.Resources.Resources._190869_up_720x720
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(312, 26)
        Me.ExportToolStripMenuItem.Text = "Export"
        '
        'AddBulkToolStripMenuItem
        '
        Me.AddBulkToolStripMenuItem.Image = My.Resources.Resources.import_bulk_items
        Me.AddBulkToolStripMenuItem.Name = "AddBulkToolStripMenuItem"
        Me.AddBulkToolStripMenuItem.Size = New System.Drawing.Size(312, 26)
        Me.AddBulkToolStripMenuItem.Text = "Add Bulk"
        '
        'AddFromTextToolStripMenuItem
        '
        Me.AddFromTextToolStripMenuItem.Name = "AddFromTextToolStripMenuItem"
        Me.AddFromTextToolStripMenuItem.Size = New System.Drawing.Size(312, 26)
        Me.AddFromTextToolStripMenuItem.Text = "Add From Text"
        '
        'btn_import_expiry_items
        '
        Me.btn_import_expiry_items.Name = "btn_import_expiry_items"
        Me.btn_import_expiry_items.Size = New System.Drawing.Size(312, 26)
        Me.btn_import_expiry_items.Text = "Add Expiry Item Format"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(312, 26)
        Me.ToolStripMenuItem2.Text = "Update (Code,Qty,Price,Discount)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(312, 26)
        Me.ToolStripMenuItem1.Text = "Add (Code,Qty,Supplier)"
        '
        'FromJobOrdersToolStripMenuItem
        '
        Me.FromJobOrdersToolStripMenuItem.Name = "FromJobOrdersToolStripMenuItem"
        Me.FromJobOrdersToolStripMenuItem.Size = New System.Drawing.Size(312, 26)
        Me.FromJobOrdersToolStripMenuItem.Text = "From Job Orders"
        '
        'FromVehiclesCardToolStripMenuItem
        '
        Me.FromVehiclesCardToolStripMenuItem.Name = "FromVehiclesCardToolStripMenuItem"
        Me.FromVehiclesCardToolStripMenuItem.Size = New System.Drawing.Size(312, 26)
        Me.FromVehiclesCardToolStripMenuItem.Text = "From Vehicles Card"
        '
        'FromPOSBillToolStripMenuItem
        '
        Me.FromPOSBillToolStripMenuItem.Name = "FromPOSBillToolStripMenuItem"
        Me.FromPOSBillToolStripMenuItem.Size = New System.Drawing.Size(312, 26)
        Me.FromPOSBillToolStripMenuItem.Text = "From POS Bill"
        '
        'ImportSerialItemsToolStripMenuItem
        '
        Me.ImportSerialItemsToolStripMenuItem.Name = "ImportSerialItemsToolStripMenuItem"
        Me.ImportSerialItemsToolStripMenuItem.Size = New System.Drawing.Size(312, 26)
        Me.ImportSerialItemsToolStripMenuItem.Text = "Import Serial Items"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 43)
        '
        'lbl_vat_mode
        '
        Me.lbl_vat_mode.Name = "lbl_vat_mode"
        Me.lbl_vat_mode.Size = New System.Drawing.Size(98, 20)
        Me.lbl_vat_mode.Text = "Vat billModel"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 43)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_add_item, Me.btn_sales_return, Me.btn_purchase, Me.ToolStripSeparator3, Me.ToolStripLabel2, Me.cmb_store, Me.cmb_price_list, Me.ToolStripSeparator2, Me.ToolStripLabel1, Me.btn_check_stock, Me.ToolStripSeparator1, Me.btn_copy, Me.ToolStripButton1, Me.cmb_vat_mode, Me.ToolStripDropDownButton1, Me.btn_remove, Me.btn_package_details, Me.tl_refresh, Me.ToolStripSeparator4, Me.lbl_vat_mode, Me.ToolStripSeparator5})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1142, 43)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btn_add_item
        '
        Me.btn_add_item.Image = My.Resources.Resources.add16x16
        Me.btn_add_item.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_add_item.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.btn_add_item.Name = "btn_add_item"
        Me.btn_add_item.Size = New System.Drawing.Size(95, 40)
        Me.btn_add_item.Text = "Add Item"
        '
        'btn_sales_return
        '
        Me.btn_sales_return.Image = My.Resources.Resources.cancel_close_10374
        Me.btn_sales_return.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_sales_return.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.btn_sales_return.Name = "btn_sales_return"
        Me.btn_sales_return.Size = New System.Drawing.Size(110, 40)
        Me.btn_sales_return.Text = "Return Item"
        Me.btn_sales_return.Visible = False
        '
        'btn_purchase
        '
        Me.btn_purchase.Image = My.Resources.Resources.shopping_cart_and_red_arrow_40_x_40
        Me.btn_purchase.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_purchase.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.btn_purchase.Name = "btn_purchase"
        Me.btn_purchase.Size = New System.Drawing.Size(125, 40)
        Me.btn_purchase.Text = "Purchase Item"
        Me.btn_purchase.Visible = False
        '
        'cmb_vat_mode
        '
        Me.cmb_vat_mode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_vat_mode.DropDownWidth = 150
        Me.cmb_vat_mode.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmb_vat_mode.Name = "cmb_vat_mode"
        Me.cmb_vat_mode.Size = New System.Drawing.Size(150, 43)
        '
        'btn_package_details
        '
        Me.btn_package_details.Image = My.Resources.Resources.icons8_list_24
        Me.btn_package_details.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_package_details.Name = "btn_package_details"
        Me.btn_package_details.Size = New System.Drawing.Size(137, 24)
        Me.btn_package_details.Text = "Package Details"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 230.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridView1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnColapse, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.grp_item_info, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 43)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1142, 368)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'btnColapse
        '
        Me.btnColapse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnColapse.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnColapse.Location = New System.Drawing.Point(883, 3)
        Me.btnColapse.Name = "btnColapse"
        Me.btnColapse.Size = New System.Drawing.Size(26, 362)
        Me.btnColapse.TabIndex = 5
        Me.btnColapse.Text = ">"
        Me.btnColapse.UseVisualStyleBackColor = True
        '
        'usr_sales
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "usr_sales"
        Me.Size = New System.Drawing.Size(1142, 444)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.grp_item_info.ResumeLayout(False)
        Me.grp_item_info.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
