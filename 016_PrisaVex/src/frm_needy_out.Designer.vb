<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_needy_out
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
        Me.btn_new = New System.Windows.Forms.ToolStripButton()
        Me.btn_save = New System.Windows.Forms.ToolStripButton()
        Me.btn_delete = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.btn_print = New System.Windows.Forms.ToolStripButton()
        Me.btn_find = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lbl_vat_rate = New System.Windows.Forms.Label()
        Me.lbl_vat_amt = New System.Windows.Forms.Label()
        Me.txt_vat_amt = New System.Windows.Forms.TextBox()
        Me.cmb_vat_mode = New System.Windows.Forms.ComboBox()
        Me.lbl_vat_mode = New System.Windows.Forms.Label()
        Me.cmb_branch = New System.Windows.Forms.ComboBox()
        Me.lbl_branch = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_rate = New System.Windows.Forms.TextBox()
        Me.cmb_currency = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmb_expesnes_list = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dt_doc_date = New System.Windows.Forms.DateTimePicker()
        Me.pnl_bank = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dt_cheque_date = New System.Windows.Forms.DateTimePicker()
        Me.txt_cheques_ref = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lbl_net_price = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_net_price = New System.Windows.Forms.TextBox()
        Me.txt_amt = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmb_source = New System.Windows.Forms.ComboBox()
        Me.cmb_type = New System.Windows.Forms.ComboBox()
        Me.txt_description = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl_bank.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_new, Me.btn_save, Me.btn_delete, Me.closebutton, Me.btn_print, Me.btn_find})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(884, 54)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btn_new
        '
        Me.btn_new.AutoSize = False
        Me.btn_new.BackColor = System.Drawing.Color.Transparent
        Me.btn_new.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_new.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_new.ForeColor = System.Drawing.Color.Black
        Me.btn_new.Image = My.Resources.Resources._New
        Me.btn_new.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_new.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_new.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_new.Name = "btn_new"
        Me.btn_new.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.btn_new.Size = New System.Drawing.Size(75, 51)
        Me.btn_new.Text = "New"
        Me.btn_new.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_save
        '
        Me.btn_save.AutoSize = False
        Me.btn_save.BackColor = System.Drawing.Color.Transparent
        Me.btn_save.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_save.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_save.ForeColor = System.Drawing.Color.Black
        Me.btn_save.Image = My.Resources.Resources.Save
        Me.btn_save.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_save.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(70, 51)
        Me.btn_save.Text = "Save"
        Me.btn_save.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_delete
        '
        Me.btn_delete.AutoSize = False
        Me.btn_delete.BackColor = System.Drawing.Color.Transparent
        Me.btn_delete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_delete.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_delete.ForeColor = System.Drawing.Color.Black
        Me.btn_delete.Image = My.Resources.Resources.Delete
        Me.btn_delete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_delete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_delete.Name = "btn_delete"
        Me.btn_delete.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.btn_delete.Size = New System.Drawing.Size(70, 51)
        Me.btn_delete.Text = "Delete"
        Me.btn_delete.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.closebutton.Size = New System.Drawing.Size(63, 51)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_print
        '
        Me.btn_print.BackColor = System.Drawing.Color.Transparent
        Me.btn_print.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_print.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_print.ForeColor = System.Drawing.Color.Black
        Me.btn_print.Image = My.Resources.Resources.Printer
        Me.btn_print.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_print.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Size = New System.Drawing.Size(60, 51)
        Me.btn_print.Text = "Print"
        Me.btn_print.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_find
        '
        Me.btn_find.AutoSize = False
        Me.btn_find.BackColor = System.Drawing.Color.Transparent
        Me.btn_find.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_find.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_find.ForeColor = System.Drawing.Color.Black
        Me.btn_find.Image = My.Resources.Resources.filefind
        Me.btn_find.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_find.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_find.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_find.Name = "btn_find"
        Me.btn_find.Size = New System.Drawing.Size(75, 51)
        Me.btn_find.Text = "Find"
        Me.btn_find.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.txt_cust_code)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txt_cust_name)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.lbl_vat_rate)
        Me.GroupBox1.Controls.Add(Me.lbl_vat_amt)
        Me.GroupBox1.Controls.Add(Me.txt_vat_amt)
        Me.GroupBox1.Controls.Add(Me.cmb_vat_mode)
        Me.GroupBox1.Controls.Add(Me.lbl_vat_mode)
        Me.GroupBox1.Controls.Add(Me.cmb_branch)
        Me.GroupBox1.Controls.Add(Me.lbl_branch)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.txt_rate)
        Me.GroupBox1.Controls.Add(Me.cmb_currency)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.cmb_expesnes_list)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.dt_doc_date)
        Me.GroupBox1.Controls.Add(Me.pnl_bank)
        Me.GroupBox1.Controls.Add(Me.lbl_net_price)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txt_net_price)
        Me.GroupBox1.Controls.Add(Me.txt_amt)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmb_source)
        Me.GroupBox1.Controls.Add(Me.cmb_type)
        Me.GroupBox1.Controls.Add(Me.txt_description)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txt_doc_ref)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 58)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(859, 323)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Document Header"
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(411, 70)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(36, 24)
        Me.Button3.TabIndex = 118
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txt_cust_code
        '
        Me.txt_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_cust_code.ForeColor = System.Drawing.Color.Black
        Me.txt_cust_code.Location = New System.Drawing.Point(108, 72)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.Size = New System.Drawing.Size(114, 20)
        Me.txt_cust_code.TabIndex = 115
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(21, 76)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(38, 13)
        Me.Label11.TabIndex = 116
        Me.Label11.Text = "Needy"
        '
        'txt_cust_name
        '
        Me.txt_cust_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_cust_name.Location = New System.Drawing.Point(224, 72)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.ReadOnly = True
        Me.txt_cust_name.Size = New System.Drawing.Size(186, 20)
        Me.txt_cust_name.TabIndex = 117
        Me.txt_cust_name.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(21, 263)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(345, 4)
        Me.PictureBox1.TabIndex = 75
        Me.PictureBox1.TabStop = False
        '
        'lbl_vat_rate
        '
        Me.lbl_vat_rate.AutoSize = True
        Me.lbl_vat_rate.Location = New System.Drawing.Point(229, 241)
        Me.lbl_vat_rate.Name = "lbl_vat_rate"
        Me.lbl_vat_rate.Size = New System.Drawing.Size(13, 13)
        Me.lbl_vat_rate.TabIndex = 74
        Me.lbl_vat_rate.Text = "0"
        '
        'lbl_vat_amt
        '
        Me.lbl_vat_amt.AutoSize = True
        Me.lbl_vat_amt.Location = New System.Drawing.Point(21, 241)
        Me.lbl_vat_amt.Name = "lbl_vat_amt"
        Me.lbl_vat_amt.Size = New System.Drawing.Size(48, 13)
        Me.lbl_vat_amt.TabIndex = 73
        Me.lbl_vat_amt.Text = "VAT Amt"
        '
        'txt_vat_amt
        '
        Me.txt_vat_amt.Location = New System.Drawing.Point(108, 237)
        Me.txt_vat_amt.Name = "txt_vat_amt"
        Me.txt_vat_amt.ReadOnly = True
        Me.txt_vat_amt.Size = New System.Drawing.Size(115, 20)
        Me.txt_vat_amt.TabIndex = 72
        '
        'cmb_vat_mode
        '
        Me.cmb_vat_mode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_vat_mode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_vat_mode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_vat_mode.FormattingEnabled = True
        Me.cmb_vat_mode.Items.AddRange(New Object() {"Non", "Inculde Vat", "Exclue Vat"})
        Me.cmb_vat_mode.Location = New System.Drawing.Point(108, 210)
        Me.cmb_vat_mode.Name = "cmb_vat_mode"
        Me.cmb_vat_mode.Size = New System.Drawing.Size(256, 21)
        Me.cmb_vat_mode.TabIndex = 71
        '
        'lbl_vat_mode
        '
        Me.lbl_vat_mode.AutoSize = True
        Me.lbl_vat_mode.Location = New System.Drawing.Point(21, 214)
        Me.lbl_vat_mode.Name = "lbl_vat_mode"
        Me.lbl_vat_mode.Size = New System.Drawing.Size(55, 13)
        Me.lbl_vat_mode.TabIndex = 70
        Me.lbl_vat_mode.Text = "VAT billModel"
        '
        'cmb_branch
        '
        Me.cmb_branch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_branch.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch.FormattingEnabled = True
        Me.cmb_branch.Location = New System.Drawing.Point(108, 45)
        Me.cmb_branch.Name = "cmb_branch"
        Me.cmb_branch.Size = New System.Drawing.Size(259, 21)
        Me.cmb_branch.TabIndex = 20
        '
        'lbl_branch
        '
        Me.lbl_branch.AutoSize = True
        Me.lbl_branch.Location = New System.Drawing.Point(21, 49)
        Me.lbl_branch.Name = "lbl_branch"
        Me.lbl_branch.Size = New System.Drawing.Size(40, 13)
        Me.lbl_branch.TabIndex = 19
        Me.lbl_branch.Text = "Branch"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(447, 187)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(30, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Rate"
        '
        'txt_rate
        '
        Me.txt_rate.Location = New System.Drawing.Point(373, 183)
        Me.txt_rate.Name = "txt_rate"
        Me.txt_rate.Size = New System.Drawing.Size(72, 20)
        Me.txt_rate.TabIndex = 17
        '
        'cmb_currency
        '
        Me.cmb_currency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_currency.FormattingEnabled = True
        Me.cmb_currency.ItemHeight = 13
        Me.cmb_currency.Items.AddRange(New Object() {"AutoMatic", "Normal"})
        Me.cmb_currency.Location = New System.Drawing.Point(225, 183)
        Me.cmb_currency.Name = "cmb_currency"
        Me.cmb_currency.Size = New System.Drawing.Size(139, 21)
        Me.cmb_currency.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(21, 103)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Expenses"
        '
        'cmb_expesnes_list
        '
        Me.cmb_expesnes_list.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_expesnes_list.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_expesnes_list.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_expesnes_list.FormattingEnabled = True
        Me.cmb_expesnes_list.Location = New System.Drawing.Point(108, 99)
        Me.cmb_expesnes_list.Name = "cmb_expesnes_list"
        Me.cmb_expesnes_list.Size = New System.Drawing.Size(259, 21)
        Me.cmb_expesnes_list.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(421, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Doc. Date"
        '
        'dt_doc_date
        '
        Me.dt_doc_date.Location = New System.Drawing.Point(483, 17)
        Me.dt_doc_date.Name = "dt_doc_date"
        Me.dt_doc_date.Size = New System.Drawing.Size(200, 20)
        Me.dt_doc_date.TabIndex = 0
        '
        'pnl_bank
        '
        Me.pnl_bank.Controls.Add(Me.Label6)
        Me.pnl_bank.Controls.Add(Me.dt_cheque_date)
        Me.pnl_bank.Controls.Add(Me.txt_cheques_ref)
        Me.pnl_bank.Controls.Add(Me.Label5)
        Me.pnl_bank.Location = New System.Drawing.Point(483, 164)
        Me.pnl_bank.Name = "pnl_bank"
        Me.pnl_bank.Size = New System.Drawing.Size(301, 60)
        Me.pnl_bank.TabIndex = 12
        Me.pnl_bank.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 38)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Cheques Date"
        '
        'dt_cheque_date
        '
        Me.dt_cheque_date.Location = New System.Drawing.Point(96, 34)
        Me.dt_cheque_date.Name = "dt_cheque_date"
        Me.dt_cheque_date.Size = New System.Drawing.Size(192, 20)
        Me.dt_cheque_date.TabIndex = 1
        '
        'txt_cheques_ref
        '
        Me.txt_cheques_ref.Location = New System.Drawing.Point(96, 7)
        Me.txt_cheques_ref.Name = "txt_cheques_ref"
        Me.txt_cheques_ref.Size = New System.Drawing.Size(192, 20)
        Me.txt_cheques_ref.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Cheques Ref."
        '
        'lbl_net_price
        '
        Me.lbl_net_price.AutoSize = True
        Me.lbl_net_price.Location = New System.Drawing.Point(21, 280)
        Me.lbl_net_price.Name = "lbl_net_price"
        Me.lbl_net_price.Size = New System.Drawing.Size(50, 13)
        Me.lbl_net_price.TabIndex = 11
        Me.lbl_net_price.Text = "Net Price"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(21, 187)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Amount"
        '
        'txt_net_price
        '
        Me.txt_net_price.Location = New System.Drawing.Point(108, 276)
        Me.txt_net_price.Name = "txt_net_price"
        Me.txt_net_price.ReadOnly = True
        Me.txt_net_price.Size = New System.Drawing.Size(115, 20)
        Me.txt_net_price.TabIndex = 4
        '
        'txt_amt
        '
        Me.txt_amt.Location = New System.Drawing.Point(108, 183)
        Me.txt_amt.Name = "txt_amt"
        Me.txt_amt.Size = New System.Drawing.Size(115, 20)
        Me.txt_amt.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(21, 160)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Pay From"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 133)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Type"
        '
        'cmb_source
        '
        Me.cmb_source.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_source.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_source.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_source.FormattingEnabled = True
        Me.cmb_source.Location = New System.Drawing.Point(108, 156)
        Me.cmb_source.Name = "cmb_source"
        Me.cmb_source.Size = New System.Drawing.Size(256, 21)
        Me.cmb_source.TabIndex = 6
        '
        'cmb_type
        '
        Me.cmb_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_type.FormattingEnabled = True
        Me.cmb_type.Items.AddRange(New Object() {"Cash", "Cheques", "Transfer", "Credit Card"})
        Me.cmb_type.Location = New System.Drawing.Point(108, 129)
        Me.cmb_type.Name = "cmb_type"
        Me.cmb_type.Size = New System.Drawing.Size(115, 21)
        Me.cmb_type.TabIndex = 3
        '
        'txt_description
        '
        Me.txt_description.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_description.Location = New System.Drawing.Point(483, 99)
        Me.txt_description.Multiline = True
        Me.txt_description.Name = "txt_description"
        Me.txt_description.Size = New System.Drawing.Size(352, 51)
        Me.txt_description.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(421, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Description"
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.Location = New System.Drawing.Point(108, 19)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.ReadOnly = True
        Me.txt_doc_ref.Size = New System.Drawing.Size(115, 20)
        Me.txt_doc_ref.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Doc. Ref."
        '
        'frm_needy_out
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 393)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frm_needy_out"
        Me.Text = "Needy Transactions"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl_bank.ResumeLayout(False)
        Me.pnl_bank.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btn_new As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_save As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_doc_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_description As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmb_source As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_type As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dt_cheque_date As System.Windows.Forms.DateTimePicker
    Friend WithEvents txt_cheques_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_amt As System.Windows.Forms.TextBox
    Friend WithEvents pnl_bank As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dt_doc_date As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmb_expesnes_list As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_currency As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_rate As System.Windows.Forms.TextBox
    Friend WithEvents btn_print As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_find As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmb_branch As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_branch As System.Windows.Forms.Label
    Friend WithEvents cmb_vat_mode As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_vat_mode As System.Windows.Forms.Label
    Friend WithEvents txt_vat_amt As System.Windows.Forms.TextBox
    Friend WithEvents lbl_vat_amt As System.Windows.Forms.Label
    Friend WithEvents lbl_vat_rate As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_net_price As System.Windows.Forms.Label
    Friend WithEvents txt_net_price As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txt_cust_code As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_cust_name As System.Windows.Forms.TextBox
End Class
