<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PosMaster
    Inherits PrisaVex.MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmbOrderMode = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmb_branch = New System.Windows.Forms.ComboBox()
        Me.cmb_price_list = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cmb_loc = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmb_pos_type = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.chk_bill_mode = New System.Windows.Forms.CheckBox()
        Me.chk_force_terms = New System.Windows.Forms.CheckBox()
        Me.chk_asksalesrepr = New System.Windows.Forms.CheckBox()
        Me.chk_askcustomerdetails = New System.Windows.Forms.CheckBox()
        Me.chk_force_user_for_location = New System.Windows.Forms.CheckBox()
        Me.cmb_loginmode = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.chk_multi_user = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.nm_pole_display = New System.Windows.Forms.NumericUpDown()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.nm_autosafemode = New System.Windows.Forms.NumericUpDown()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.chk_print = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmb_paper_size = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.num_count_of_copy = New System.Windows.Forms.NumericUpDown()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt_a4_printer = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txt_printer_name = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmbTemplate = New System.Windows.Forms.ComboBox()
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.nm_rows = New System.Windows.Forms.NumericUpDown()
        Me.lbl_row_count = New System.Windows.Forms.Label()
        Me.nm_columns = New System.Windows.Forms.NumericUpDown()
        Me.lbl_column_count = New System.Windows.Forms.Label()
        Me.dg_functions = New System.Windows.Forms.DataGridView()
        Me.chk_all_function = New System.Windows.Forms.CheckBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkAutoPopKeys = New System.Windows.Forms.CheckBox()
        Me.chkAutoLogoutEachSubmit = New System.Windows.Forms.CheckBox()
        Me.chk_is_synch_pc = New System.Windows.Forms.CheckBox()
        Me.btnCustomerDisplaySettings = New System.Windows.Forms.Button()
        Me.lblCustomerDisplayStatus = New System.Windows.Forms.Label()
        Me.lblCustomerDisplayStatusCaption = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.txt_sales_return = New System.Windows.Forms.TextBox()
        Me.cmb_vat = New System.Windows.Forms.TextBox()
        Me.cmb_cos = New System.Windows.Forms.TextBox()
        Me.cmb_purchase_vat = New System.Windows.Forms.TextBox()
        Me.cmb_account_type = New System.Windows.Forms.TextBox()
        Me.cmb_discount = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.lblSalesReturn = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nm_pole_display, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nm_autosafemode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num_count_of_copy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.nm_rows, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nm_columns, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dg_functions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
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
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.Button10, Me.Button1, Me.Button15, Me.closebutton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 0, 1, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1109, 66)
        Me.ToolStrip1.TabIndex = 53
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
        Me.Button16.Visible = False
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
        Me.Button1.Visible = False
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.Transparent
        Me.Button15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button15.ForeColor = System.Drawing.Color.Black
        Me.Button15.Image = Global.PrisaVex.My.Resources.Resources.Printer
        Me.Button15.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button15.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(60, 63)
        Me.Button15.Text = "Print"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button15.Visible = False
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
        Me.closebutton.Size = New System.Drawing.Size(63, 63)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.cmbOrderMode)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cmb_branch)
        Me.GroupBox1.Controls.Add(Me.cmb_price_list)
        Me.GroupBox1.Controls.Add(Me.Label30)
        Me.GroupBox1.Controls.Add(Me.cmb_loc)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmb_pos_type)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 11)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(1012, 303)
        Me.GroupBox1.TabIndex = 38
        Me.GroupBox1.TabStop = False
        '
        'cmbOrderMode
        '
        Me.cmbOrderMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOrderMode.FormattingEnabled = True
        Me.cmbOrderMode.Location = New System.Drawing.Point(718, 24)
        Me.cmbOrderMode.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbOrderMode.Name = "cmbOrderMode"
        Me.cmbOrderMode.Size = New System.Drawing.Size(219, 21)
        Me.cmbOrderMode.TabIndex = 58
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(551, 28)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(114, 13)
        Me.Label6.TabIndex = 57
        Me.Label6.Text = "Default Order billModel"
        '
        'cmb_branch
        '
        Me.cmb_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch.FormattingEnabled = True
        Me.cmb_branch.Location = New System.Drawing.Point(231, 129)
        Me.cmb_branch.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_branch.Name = "cmb_branch"
        Me.cmb_branch.Size = New System.Drawing.Size(219, 21)
        Me.cmb_branch.TabIndex = 56
        '
        'cmb_price_list
        '
        Me.cmb_price_list.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_price_list.FormattingEnabled = True
        Me.cmb_price_list.Location = New System.Drawing.Point(231, 165)
        Me.cmb_price_list.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_price_list.Name = "cmb_price_list"
        Me.cmb_price_list.Size = New System.Drawing.Size(219, 21)
        Me.cmb_price_list.TabIndex = 56
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(21, 170)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(87, 13)
        Me.Label30.TabIndex = 55
        Me.Label30.Text = "Default Price List"
        '
        'cmb_loc
        '
        Me.cmb_loc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_loc.FormattingEnabled = True
        Me.cmb_loc.Location = New System.Drawing.Point(231, 201)
        Me.cmb_loc.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_loc.Name = "cmb_loc"
        Me.cmb_loc.Size = New System.Drawing.Size(219, 21)
        Me.cmb_loc.TabIndex = 56
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(21, 206)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 13)
        Me.Label5.TabIndex = 55
        Me.Label5.Text = "Location"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 134)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 13)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "Branch"
        '
        'cmb_pos_type
        '
        Me.cmb_pos_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_pos_type.FormattingEnabled = True
        Me.cmb_pos_type.Items.AddRange(New Object() {"POS", "Desktop(PC)", "Server"})
        Me.cmb_pos_type.Location = New System.Drawing.Point(231, 94)
        Me.cmb_pos_type.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_pos_type.Name = "cmb_pos_type"
        Me.cmb_pos_type.Size = New System.Drawing.Size(219, 21)
        Me.cmb_pos_type.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(21, 98)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(31, 13)
        Me.Label9.TabIndex = 45
        Me.Label9.Text = "Type"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(231, 59)
        Me.TextBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(219, 20)
        Me.TextBox2.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 64)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 28)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Pos ID"
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(231, 25)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(219, 20)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(29, 110)
        Me.Label29.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(76, 13)
        Me.Label29.TabIndex = 78
        Me.Label29.Text = "Purchase VAT"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(29, 181)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(57, 13)
        Me.Label28.TabIndex = 76
        Me.Label28.Text = "Sales VAT"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(29, 41)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(92, 13)
        Me.Label27.TabIndex = 74
        Me.Label27.Text = "Discount Account"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(29, 145)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(71, 13)
        Me.Label23.TabIndex = 72
        Me.Label23.Text = "Cost Of Sales"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(29, 74)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(76, 13)
        Me.Label22.TabIndex = 57
        Me.Label22.Text = "Sales Account"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(17, 96)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(79, 13)
        Me.Label12.TabIndex = 56
        Me.Label12.Text = "Receipt Layout"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Info
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.Location = New System.Drawing.Point(4, 458)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidth = 51
        Me.DataGridView1.RowTemplate.Height = 30
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(1100, 261)
        Me.DataGridView1.TabIndex = 55
        Me.DataGridView1.TabStop = False
        '
        'chk_bill_mode
        '
        Me.chk_bill_mode.AutoSize = True
        Me.chk_bill_mode.Location = New System.Drawing.Point(32, 177)
        Me.chk_bill_mode.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_bill_mode.Name = "chk_bill_mode"
        Me.chk_bill_mode.Size = New System.Drawing.Size(193, 17)
        Me.chk_bill_mode.TabIndex = 80
        Me.chk_bill_mode.Text = "Force User To Choose Bill billModel"
        Me.chk_bill_mode.UseVisualStyleBackColor = True
        '
        'chk_force_terms
        '
        Me.chk_force_terms.AutoSize = True
        Me.chk_force_terms.Location = New System.Drawing.Point(32, 146)
        Me.chk_force_terms.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_force_terms.Name = "chk_force_terms"
        Me.chk_force_terms.Size = New System.Drawing.Size(355, 17)
        Me.chk_force_terms.TabIndex = 78
        Me.chk_force_terms.Text = "Force User To Choose Invoice Terms And Condition For Each invoice"
        Me.chk_force_terms.UseVisualStyleBackColor = True
        '
        'chk_asksalesrepr
        '
        Me.chk_asksalesrepr.AutoSize = True
        Me.chk_asksalesrepr.Location = New System.Drawing.Point(32, 116)
        Me.chk_asksalesrepr.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_asksalesrepr.Name = "chk_asksalesrepr"
        Me.chk_asksalesrepr.Size = New System.Drawing.Size(185, 17)
        Me.chk_asksalesrepr.TabIndex = 76
        Me.chk_asksalesrepr.Text = "Ask Sales Repr. For Each invoice"
        Me.chk_asksalesrepr.UseVisualStyleBackColor = True
        '
        'chk_askcustomerdetails
        '
        Me.chk_askcustomerdetails.AutoSize = True
        Me.chk_askcustomerdetails.Location = New System.Drawing.Point(32, 85)
        Me.chk_askcustomerdetails.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_askcustomerdetails.Name = "chk_askcustomerdetails"
        Me.chk_askcustomerdetails.Size = New System.Drawing.Size(210, 17)
        Me.chk_askcustomerdetails.TabIndex = 74
        Me.chk_askcustomerdetails.Text = "Ask Customer Details For Each Invoice"
        Me.chk_askcustomerdetails.UseVisualStyleBackColor = True
        '
        'chk_force_user_for_location
        '
        Me.chk_force_user_for_location.AutoSize = True
        Me.chk_force_user_for_location.Location = New System.Drawing.Point(32, 54)
        Me.chk_force_user_for_location.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_force_user_for_location.Name = "chk_force_user_for_location"
        Me.chk_force_user_for_location.Size = New System.Drawing.Size(171, 17)
        Me.chk_force_user_for_location.TabIndex = 70
        Me.chk_force_user_for_location.Text = "Force User To Select Location"
        Me.chk_force_user_for_location.UseVisualStyleBackColor = True
        '
        'cmb_loginmode
        '
        Me.cmb_loginmode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_loginmode.FormattingEnabled = True
        Me.cmb_loginmode.Items.AddRange(New Object() {"User ID And Password", "Card ID"})
        Me.cmb_loginmode.Location = New System.Drawing.Point(697, 113)
        Me.cmb_loginmode.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_loginmode.Name = "cmb_loginmode"
        Me.cmb_loginmode.Size = New System.Drawing.Size(219, 21)
        Me.cmb_loginmode.TabIndex = 69
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(499, 118)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(114, 13)
        Me.Label20.TabIndex = 68
        Me.Label20.Text = "Default Login billModel"
        '
        'chk_multi_user
        '
        Me.chk_multi_user.AutoSize = True
        Me.chk_multi_user.Location = New System.Drawing.Point(32, 23)
        Me.chk_multi_user.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_multi_user.Name = "chk_multi_user"
        Me.chk_multi_user.Size = New System.Drawing.Size(116, 17)
        Me.chk_multi_user.TabIndex = 67
        Me.chk_multi_user.Text = "Multi User Per Shift"
        Me.chk_multi_user.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Red
        Me.Label19.Location = New System.Drawing.Point(688, 81)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(202, 13)
        Me.Label19.TabIndex = 66
        Me.Label19.Text = """0"" Value Mean No PoleDisplay Attached"
        '
        'nm_pole_display
        '
        Me.nm_pole_display.Location = New System.Drawing.Point(697, 52)
        Me.nm_pole_display.Margin = New System.Windows.Forms.Padding(4)
        Me.nm_pole_display.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nm_pole_display.Name = "nm_pole_display"
        Me.nm_pole_display.Size = New System.Drawing.Size(68, 20)
        Me.nm_pole_display.TabIndex = 65
        Me.nm_pole_display.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(499, 57)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(101, 13)
        Me.Label18.TabIndex = 64
        Me.Label18.Text = "PoleDisplay Port No"
        '
        'nm_autosafemode
        '
        Me.nm_autosafemode.Location = New System.Drawing.Point(697, 21)
        Me.nm_autosafemode.Margin = New System.Windows.Forms.Padding(4)
        Me.nm_autosafemode.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.nm_autosafemode.Name = "nm_autosafemode"
        Me.nm_autosafemode.Size = New System.Drawing.Size(68, 20)
        Me.nm_autosafemode.TabIndex = 62
        Me.nm_autosafemode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(779, 26)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(63, 13)
        Me.Label17.TabIndex = 61
        Me.Label17.Text = "Per Second"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(499, 26)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(124, 13)
        Me.Label16.TabIndex = 60
        Me.Label16.Text = "Auto Safe billModel Time"
        '
        'chk_print
        '
        Me.chk_print.AutoSize = True
        Me.chk_print.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_print.Location = New System.Drawing.Point(396, 215)
        Me.chk_print.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_print.Name = "chk_print"
        Me.chk_print.Size = New System.Drawing.Size(15, 14)
        Me.chk_print.TabIndex = 76
        Me.chk_print.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(17, 216)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 13)
        Me.Label7.TabIndex = 75
        Me.Label7.Text = "Print Each Receipt"
        '
        'cmb_paper_size
        '
        Me.cmb_paper_size.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_paper_size.FormattingEnabled = True
        Me.cmb_paper_size.Items.AddRange(New Object() {"Roll", "A4"})
        Me.cmb_paper_size.Location = New System.Drawing.Point(196, 177)
        Me.cmb_paper_size.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_paper_size.Name = "cmb_paper_size"
        Me.cmb_paper_size.Size = New System.Drawing.Size(219, 21)
        Me.cmb_paper_size.TabIndex = 65
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(17, 182)
        Me.Label26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(64, 13)
        Me.Label26.TabIndex = 64
        Me.Label26.Text = "Papper Size"
        '
        'num_count_of_copy
        '
        Me.num_count_of_copy.Location = New System.Drawing.Point(272, 145)
        Me.num_count_of_copy.Margin = New System.Windows.Forms.Padding(4)
        Me.num_count_of_copy.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.num_count_of_copy.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_count_of_copy.Name = "num_count_of_copy"
        Me.num_count_of_copy.Size = New System.Drawing.Size(144, 20)
        Me.num_count_of_copy.TabIndex = 63
        Me.num_count_of_copy.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.num_count_of_copy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(17, 150)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(71, 13)
        Me.Label25.TabIndex = 58
        Me.Label25.Text = "Receipt Copy"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(421, 50)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(100, 28)
        Me.Button3.TabIndex = 58
        Me.Button3.Text = "Select"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(17, 56)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(84, 13)
        Me.Label15.TabIndex = 57
        Me.Label15.Text = "A4 Printer Name"
        '
        'txt_a4_printer
        '
        Me.txt_a4_printer.Location = New System.Drawing.Point(197, 53)
        Me.txt_a4_printer.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_a4_printer.Name = "txt_a4_printer"
        Me.txt_a4_printer.Size = New System.Drawing.Size(219, 20)
        Me.txt_a4_printer.TabIndex = 56
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(421, 17)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 28)
        Me.Button2.TabIndex = 55
        Me.Button2.Text = "Select"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(17, 23)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(89, 13)
        Me.Label14.TabIndex = 54
        Me.Label14.Text = "Roll Printer Name"
        '
        'txt_printer_name
        '
        Me.txt_printer_name.Location = New System.Drawing.Point(197, 20)
        Me.txt_printer_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_printer_name.Name = "txt_printer_name"
        Me.txt_printer_name.Size = New System.Drawing.Size(219, 20)
        Me.txt_printer_name.TabIndex = 17
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.cmbTemplate)
        Me.GroupBox3.Controls.Add(Me.PropertyGrid1)
        Me.GroupBox3.Controls.Add(Me.chk_print)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.txt_printer_name)
        Me.GroupBox3.Controls.Add(Me.Button2)
        Me.GroupBox3.Controls.Add(Me.cmb_paper_size)
        Me.GroupBox3.Controls.Add(Me.txt_a4_printer)
        Me.GroupBox3.Controls.Add(Me.Label26)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.num_count_of_copy)
        Me.GroupBox3.Controls.Add(Me.Button3)
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 10)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(1075, 330)
        Me.GroupBox3.TabIndex = 56
        Me.GroupBox3.TabStop = False
        '
        'cmbTemplate
        '
        Me.cmbTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTemplate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTemplate.FormattingEnabled = True
        Me.cmbTemplate.Location = New System.Drawing.Point(197, 86)
        Me.cmbTemplate.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmbTemplate.Name = "cmbTemplate"
        Me.cmbTemplate.Size = New System.Drawing.Size(324, 28)
        Me.cmbTemplate.TabIndex = 78
        '
        'PropertyGrid1
        '
        Me.PropertyGrid1.Dock = System.Windows.Forms.DockStyle.Right
        Me.PropertyGrid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PropertyGrid1.HelpVisible = False
        Me.PropertyGrid1.LineColor = System.Drawing.SystemColors.ControlDark
        Me.PropertyGrid1.Location = New System.Drawing.Point(579, 17)
        Me.PropertyGrid1.Margin = New System.Windows.Forms.Padding(4)
        Me.PropertyGrid1.Name = "PropertyGrid1"
        Me.PropertyGrid1.PropertySort = System.Windows.Forms.PropertySort.Alphabetical
        Me.PropertyGrid1.Size = New System.Drawing.Size(492, 309)
        Me.PropertyGrid1.TabIndex = 77
        Me.PropertyGrid1.ToolbarVisible = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.Location = New System.Drawing.Point(0, 66)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1109, 388)
        Me.TabControl1.TabIndex = 57
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(1101, 362)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Pos Information"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Size = New System.Drawing.Size(1101, 362)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Printer Settings"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Button4)
        Me.TabPage3.Controls.Add(Me.nm_rows)
        Me.TabPage3.Controls.Add(Me.lbl_row_count)
        Me.TabPage3.Controls.Add(Me.nm_columns)
        Me.TabPage3.Controls.Add(Me.lbl_column_count)
        Me.TabPage3.Controls.Add(Me.dg_functions)
        Me.TabPage3.Controls.Add(Me.chk_all_function)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Size = New System.Drawing.Size(1101, 362)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "POS Functions"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button4.Location = New System.Drawing.Point(845, 322)
        Me.Button4.Margin = New System.Windows.Forms.Padding(4)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(132, 28)
        Me.Button4.TabIndex = 4
        Me.Button4.Text = "Apply To All"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'nm_rows
        '
        Me.nm_rows.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.nm_rows.Location = New System.Drawing.Point(717, 324)
        Me.nm_rows.Margin = New System.Windows.Forms.Padding(4)
        Me.nm_rows.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nm_rows.Name = "nm_rows"
        Me.nm_rows.Size = New System.Drawing.Size(100, 20)
        Me.nm_rows.TabIndex = 1
        Me.nm_rows.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nm_rows.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbl_row_count
        '
        Me.lbl_row_count.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_row_count.AutoSize = True
        Me.lbl_row_count.Location = New System.Drawing.Point(621, 329)
        Me.lbl_row_count.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_row_count.Name = "lbl_row_count"
        Me.lbl_row_count.Size = New System.Drawing.Size(34, 13)
        Me.lbl_row_count.TabIndex = 3
        Me.lbl_row_count.Text = "Rows"
        '
        'nm_columns
        '
        Me.nm_columns.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.nm_columns.Location = New System.Drawing.Point(393, 324)
        Me.nm_columns.Margin = New System.Windows.Forms.Padding(4)
        Me.nm_columns.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nm_columns.Name = "nm_columns"
        Me.nm_columns.Size = New System.Drawing.Size(100, 20)
        Me.nm_columns.TabIndex = 0
        Me.nm_columns.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nm_columns.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbl_column_count
        '
        Me.lbl_column_count.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_column_count.AutoSize = True
        Me.lbl_column_count.Location = New System.Drawing.Point(297, 329)
        Me.lbl_column_count.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_column_count.Name = "lbl_column_count"
        Me.lbl_column_count.Size = New System.Drawing.Size(47, 13)
        Me.lbl_column_count.TabIndex = 2
        Me.lbl_column_count.Text = "Columns"
        '
        'dg_functions
        '
        Me.dg_functions.AllowUserToAddRows = False
        Me.dg_functions.AllowUserToDeleteRows = False
        Me.dg_functions.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_functions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_functions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_functions.Location = New System.Drawing.Point(4, 4)
        Me.dg_functions.Margin = New System.Windows.Forms.Padding(4)
        Me.dg_functions.Name = "dg_functions"
        Me.dg_functions.RowHeadersWidth = 51
        Me.dg_functions.Size = New System.Drawing.Size(1093, 323)
        Me.dg_functions.TabIndex = 1
        '
        'chk_all_function
        '
        Me.chk_all_function.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.chk_all_function.Location = New System.Drawing.Point(4, 327)
        Me.chk_all_function.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_all_function.Name = "chk_all_function"
        Me.chk_all_function.Size = New System.Drawing.Size(1093, 31)
        Me.chk_all_function.TabIndex = 2
        Me.chk_all_function.Text = "All Function"
        Me.chk_all_function.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox2)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage4.Size = New System.Drawing.Size(1101, 362)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Other Functions"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.chkAutoPopKeys)
        Me.GroupBox2.Controls.Add(Me.chkAutoLogoutEachSubmit)
        Me.GroupBox2.Controls.Add(Me.chk_is_synch_pc)
        Me.GroupBox2.Controls.Add(Me.btnCustomerDisplaySettings)
        Me.GroupBox2.Controls.Add(Me.lblCustomerDisplayStatus)
        Me.GroupBox2.Controls.Add(Me.lblCustomerDisplayStatusCaption)
        Me.GroupBox2.Controls.Add(Me.chk_bill_mode)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.chk_force_terms)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.nm_autosafemode)
        Me.GroupBox2.Controls.Add(Me.chk_asksalesrepr)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.nm_pole_display)
        Me.GroupBox2.Controls.Add(Me.chk_askcustomerdetails)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.chk_multi_user)
        Me.GroupBox2.Controls.Add(Me.chk_force_user_for_location)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.cmb_loginmode)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 9)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(989, 327)
        Me.GroupBox2.TabIndex = 81
        Me.GroupBox2.TabStop = False
        '
        'chkAutoPopKeys
        '
        Me.chkAutoPopKeys.AutoSize = True
        Me.chkAutoPopKeys.Location = New System.Drawing.Point(32, 272)
        Me.chkAutoPopKeys.Margin = New System.Windows.Forms.Padding(4)
        Me.chkAutoPopKeys.Name = "chkAutoPopKeys"
        Me.chkAutoPopKeys.Size = New System.Drawing.Size(108, 17)
        Me.chkAutoPopKeys.TabIndex = 83
        Me.chkAutoPopKeys.Text = "Auto Popup Keys"
        Me.chkAutoPopKeys.UseVisualStyleBackColor = True
        '
        'chkAutoLogoutEachSubmit
        '
        Me.chkAutoLogoutEachSubmit.AutoSize = True
        Me.chkAutoLogoutEachSubmit.Location = New System.Drawing.Point(32, 240)
        Me.chkAutoLogoutEachSubmit.Margin = New System.Windows.Forms.Padding(4)
        Me.chkAutoLogoutEachSubmit.Name = "chkAutoLogoutEachSubmit"
        Me.chkAutoLogoutEachSubmit.Size = New System.Drawing.Size(163, 17)
        Me.chkAutoLogoutEachSubmit.TabIndex = 82
        Me.chkAutoLogoutEachSubmit.Text = "Auto Logout Each Submit Bill"
        Me.chkAutoLogoutEachSubmit.UseVisualStyleBackColor = True
        '
        'chk_is_synch_pc
        '
        Me.chk_is_synch_pc.AutoSize = True
        Me.chk_is_synch_pc.Location = New System.Drawing.Point(32, 206)
        Me.chk_is_synch_pc.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_is_synch_pc.Name = "chk_is_synch_pc"
        Me.chk_is_synch_pc.Size = New System.Drawing.Size(129, 17)
        Me.chk_is_synch_pc.TabIndex = 81
        Me.chk_is_synch_pc.Text = "Is Synchronization PC"
        Me.chk_is_synch_pc.UseVisualStyleBackColor = True
        '
        'btnCustomerDisplaySettings
        '
        Me.btnCustomerDisplaySettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCustomerDisplaySettings.Location = New System.Drawing.Point(831, 147)
        Me.btnCustomerDisplaySettings.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCustomerDisplaySettings.Name = "btnCustomerDisplaySettings"
        Me.btnCustomerDisplaySettings.Size = New System.Drawing.Size(128, 28)
        Me.btnCustomerDisplaySettings.TabIndex = 86
        Me.btnCustomerDisplaySettings.Text = "Configure..."
        Me.btnCustomerDisplaySettings.UseVisualStyleBackColor = True
        '
        'lblCustomerDisplayStatus
        '
        Me.lblCustomerDisplayStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCustomerDisplayStatus.AutoEllipsis = True
        Me.lblCustomerDisplayStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCustomerDisplayStatus.Location = New System.Drawing.Point(697, 151)
        Me.lblCustomerDisplayStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCustomerDisplayStatus.Name = "lblCustomerDisplayStatus"
        Me.lblCustomerDisplayStatus.Size = New System.Drawing.Size(126, 20)
        Me.lblCustomerDisplayStatus.TabIndex = 85
        Me.lblCustomerDisplayStatus.Text = "Disabled"
        Me.lblCustomerDisplayStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCustomerDisplayStatusCaption
        '
        Me.lblCustomerDisplayStatusCaption.AutoSize = True
        Me.lblCustomerDisplayStatusCaption.Location = New System.Drawing.Point(499, 155)
        Me.lblCustomerDisplayStatusCaption.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCustomerDisplayStatusCaption.Name = "lblCustomerDisplayStatusCaption"
        Me.lblCustomerDisplayStatusCaption.Size = New System.Drawing.Size(88, 13)
        Me.lblCustomerDisplayStatusCaption.TabIndex = 84
        Me.lblCustomerDisplayStatusCaption.Text = "Customer Display"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.GroupBox4)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage5.Size = New System.Drawing.Size(1101, 362)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Pos Accounts"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.Button11)
        Me.GroupBox4.Controls.Add(Me.Button9)
        Me.GroupBox4.Controls.Add(Me.Button8)
        Me.GroupBox4.Controls.Add(Me.Button7)
        Me.GroupBox4.Controls.Add(Me.Button6)
        Me.GroupBox4.Controls.Add(Me.txt_sales_return)
        Me.GroupBox4.Controls.Add(Me.cmb_vat)
        Me.GroupBox4.Controls.Add(Me.cmb_cos)
        Me.GroupBox4.Controls.Add(Me.cmb_purchase_vat)
        Me.GroupBox4.Controls.Add(Me.cmb_account_type)
        Me.GroupBox4.Controls.Add(Me.cmb_discount)
        Me.GroupBox4.Controls.Add(Me.Button5)
        Me.GroupBox4.Controls.Add(Me.Label23)
        Me.GroupBox4.Controls.Add(Me.Label29)
        Me.GroupBox4.Controls.Add(Me.lblSalesReturn)
        Me.GroupBox4.Controls.Add(Me.Label27)
        Me.GroupBox4.Controls.Add(Me.Label28)
        Me.GroupBox4.Controls.Add(Me.Label22)
        Me.GroupBox4.Location = New System.Drawing.Point(17, 10)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(1071, 338)
        Me.GroupBox4.TabIndex = 80
        Me.GroupBox4.TabStop = False
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(584, 207)
        Me.Button11.Margin = New System.Windows.Forms.Padding(4)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(41, 28)
        Me.Button11.TabIndex = 89
        Me.Button11.Text = "..."
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(584, 175)
        Me.Button9.Margin = New System.Windows.Forms.Padding(4)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(41, 28)
        Me.Button9.TabIndex = 89
        Me.Button9.Text = "..."
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(584, 139)
        Me.Button8.Margin = New System.Windows.Forms.Padding(4)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(41, 28)
        Me.Button8.TabIndex = 88
        Me.Button8.Text = "..."
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(584, 103)
        Me.Button7.Margin = New System.Windows.Forms.Padding(4)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(41, 28)
        Me.Button7.TabIndex = 87
        Me.Button7.Text = "..."
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(584, 68)
        Me.Button6.Margin = New System.Windows.Forms.Padding(4)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(41, 28)
        Me.Button6.TabIndex = 86
        Me.Button6.Text = "..."
        Me.Button6.UseVisualStyleBackColor = True
        '
        'txt_sales_return
        '
        Me.txt_sales_return.Location = New System.Drawing.Point(171, 208)
        Me.txt_sales_return.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_sales_return.Name = "txt_sales_return"
        Me.txt_sales_return.ReadOnly = True
        Me.txt_sales_return.Size = New System.Drawing.Size(412, 20)
        Me.txt_sales_return.TabIndex = 85
        '
        'cmb_vat
        '
        Me.cmb_vat.Location = New System.Drawing.Point(171, 176)
        Me.cmb_vat.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_vat.Name = "cmb_vat"
        Me.cmb_vat.ReadOnly = True
        Me.cmb_vat.Size = New System.Drawing.Size(412, 20)
        Me.cmb_vat.TabIndex = 85
        '
        'cmb_cos
        '
        Me.cmb_cos.Location = New System.Drawing.Point(171, 140)
        Me.cmb_cos.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_cos.Name = "cmb_cos"
        Me.cmb_cos.ReadOnly = True
        Me.cmb_cos.Size = New System.Drawing.Size(412, 20)
        Me.cmb_cos.TabIndex = 84
        '
        'cmb_purchase_vat
        '
        Me.cmb_purchase_vat.Location = New System.Drawing.Point(171, 105)
        Me.cmb_purchase_vat.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_purchase_vat.Name = "cmb_purchase_vat"
        Me.cmb_purchase_vat.ReadOnly = True
        Me.cmb_purchase_vat.Size = New System.Drawing.Size(412, 20)
        Me.cmb_purchase_vat.TabIndex = 83
        '
        'cmb_account_type
        '
        Me.cmb_account_type.Location = New System.Drawing.Point(171, 69)
        Me.cmb_account_type.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_account_type.Name = "cmb_account_type"
        Me.cmb_account_type.ReadOnly = True
        Me.cmb_account_type.Size = New System.Drawing.Size(412, 20)
        Me.cmb_account_type.TabIndex = 82
        '
        'cmb_discount
        '
        Me.cmb_discount.Location = New System.Drawing.Point(171, 36)
        Me.cmb_discount.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_discount.Name = "cmb_discount"
        Me.cmb_discount.ReadOnly = True
        Me.cmb_discount.Size = New System.Drawing.Size(412, 20)
        Me.cmb_discount.TabIndex = 81
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(584, 34)
        Me.Button5.Margin = New System.Windows.Forms.Padding(4)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(41, 28)
        Me.Button5.TabIndex = 80
        Me.Button5.Text = "..."
        Me.Button5.UseVisualStyleBackColor = True
        '
        'lblSalesReturn
        '
        Me.lblSalesReturn.AutoSize = True
        Me.lblSalesReturn.Location = New System.Drawing.Point(29, 213)
        Me.lblSalesReturn.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSalesReturn.Name = "lblSalesReturn"
        Me.lblSalesReturn.Size = New System.Drawing.Size(68, 13)
        Me.lblSalesReturn.TabIndex = 76
        Me.lblSalesReturn.Text = "Sales Return"
        '
        'PosMaster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1109, 721)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "PosMaster"
        Me.Text = "PosMaster"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nm_pole_display, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nm_autosafemode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num_count_of_copy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.nm_rows, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nm_columns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dg_functions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmb_pos_type As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Button16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txt_printer_name As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txt_a4_printer As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents nm_autosafemode As System.Windows.Forms.NumericUpDown
    Friend WithEvents nm_pole_display As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents chk_multi_user As System.Windows.Forms.CheckBox
    Friend WithEvents cmb_loginmode As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cmb_branch As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_loc As System.Windows.Forms.ComboBox
    Friend WithEvents chk_force_user_for_location As System.Windows.Forms.CheckBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents num_count_of_copy As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents cmb_paper_size As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_price_list As System.Windows.Forms.ComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents chk_asksalesrepr As System.Windows.Forms.CheckBox
    Friend WithEvents chk_askcustomerdetails As System.Windows.Forms.CheckBox
    Friend WithEvents chk_force_terms As System.Windows.Forms.CheckBox
    Friend WithEvents chk_print As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_bill_mode As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents PropertyGrid1 As System.Windows.Forms.PropertyGrid
    Friend WithEvents dg_functions As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_all_function As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_row_count As System.Windows.Forms.Label
    Friend WithEvents lbl_column_count As System.Windows.Forms.Label
    Friend WithEvents nm_rows As System.Windows.Forms.NumericUpDown
    Friend WithEvents nm_columns As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents chk_is_synch_pc As System.Windows.Forms.CheckBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents cmb_vat As System.Windows.Forms.TextBox
    Friend WithEvents cmb_cos As System.Windows.Forms.TextBox
    Friend WithEvents cmb_purchase_vat As System.Windows.Forms.TextBox
    Friend WithEvents cmb_account_type As System.Windows.Forms.TextBox
    Friend WithEvents cmb_discount As System.Windows.Forms.TextBox
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents txt_sales_return As System.Windows.Forms.TextBox
    Friend WithEvents lblSalesReturn As System.Windows.Forms.Label
    Friend WithEvents cmbOrderMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbTemplate As ComboBox
    Friend WithEvents chkAutoLogoutEachSubmit As CheckBox
    Friend WithEvents chkAutoPopKeys As CheckBox
    Friend WithEvents btnCustomerDisplaySettings As Button
    Friend WithEvents lblCustomerDisplayStatus As Label
    Friend WithEvents lblCustomerDisplayStatusCaption As Label
End Class
