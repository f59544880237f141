Partial Class frm_subscripe_master
    Inherits PrisaVex.MyFrmStyle

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.Button9 = New System.Windows.Forms.ToolStripButton()
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.btn_multi_menu = New System.Windows.Forms.ToolStripButton()
        Me.btn_copy_to_new = New System.Windows.Forms.ToolStripButton()
        Me.pnl_duration = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.dg_freez = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.dg_packages = New System.Windows.Forms.DataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_package_name = New System.Windows.Forms.TextBox()
        Me.lbl_package = New System.Windows.Forms.Label()
        Me.nm_duration = New System.Windows.Forms.NumericUpDown()
        Me.dt_to_date = New System.Windows.Forms.DateTimePicker()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.dt_from_date = New System.Windows.Forms.DateTimePicker()
        Me.cmb_comments = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnl_days = New System.Windows.Forms.Panel()
        Me.chk_thu = New System.Windows.Forms.CheckBox()
        Me.chk_wed = New System.Windows.Forms.CheckBox()
        Me.chk_tue = New System.Windows.Forms.CheckBox()
        Me.chk_mon = New System.Windows.Forms.CheckBox()
        Me.chk_sun = New System.Windows.Forms.CheckBox()
        Me.chk_sat = New System.Windows.Forms.CheckBox()
        Me.chk_fri = New System.Windows.Forms.CheckBox()
        Me.ch_all = New System.Windows.Forms.CheckBox()
        Me.cmb_delivery_method = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbl_edit_customer = New System.Windows.Forms.LinkLabel()
        Me.lbl_add_new = New System.Windows.Forms.LinkLabel()
        Me.btn_subscrip_history = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btn_pinding = New System.Windows.Forms.Button()
        Me.btn_total_paid = New System.Windows.Forms.Button()
        Me.btn_invoice = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_amt = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dt_doc_date = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.lbl_cust_mobile = New System.Windows.Forms.Label()
        Me.txt_mobile = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Friday = New System.Windows.Forms.TabPage()
        Me.dg_friday = New System.Windows.Forms.DataGridView()
        Me.Saturday = New System.Windows.Forms.TabPage()
        Me.dg_saturday = New System.Windows.Forms.DataGridView()
        Me.Sunday = New System.Windows.Forms.TabPage()
        Me.dg_sunday = New System.Windows.Forms.DataGridView()
        Me.Monday = New System.Windows.Forms.TabPage()
        Me.dg_monday = New System.Windows.Forms.DataGridView()
        Me.Tuesday = New System.Windows.Forms.TabPage()
        Me.dg_tuseday = New System.Windows.Forms.DataGridView()
        Me.Wednesday = New System.Windows.Forms.TabPage()
        Me.dg_wednesday = New System.Windows.Forms.DataGridView()
        Me.Thursday = New System.Windows.Forms.TabPage()
        Me.dg_thursday = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btn_remove_item = New System.Windows.Forms.Button()
        Me.btn_add_item = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chk_aplly_to_all = New System.Windows.Forms.CheckBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.txt_delivery_note = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.cmb_day_address = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cmb_doc_status = New System.Windows.Forms.ComboBox()
        Me.btn_last = New System.Windows.Forms.Button()
        Me.btn_next = New System.Windows.Forms.Button()
        Me.btn_prev = New System.Windows.Forms.Button()
        Me.btn_first = New System.Windows.Forms.Button()
        Me.ToolStrip1.SuspendLayout()
        Me.pnl_duration.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dg_freez, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dg_packages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nm_duration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl_days.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.Friday.SuspendLayout()
        CType(Me.dg_friday, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Saturday.SuspendLayout()
        CType(Me.dg_saturday, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Sunday.SuspendLayout()
        CType(Me.dg_sunday, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Monday.SuspendLayout()
        CType(Me.dg_monday, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tuesday.SuspendLayout()
        CType(Me.dg_tuseday, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Wednesday.SuspendLayout()
        CType(Me.dg_wednesday, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Thursday.SuspendLayout()
        CType(Me.dg_thursday, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel3.SuspendLayout()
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
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.Button10, Me.ToolStripButton1, Me.Button9, Me.Button15, Me.closebutton, Me.btn_multi_menu, Me.btn_copy_to_new})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 0, 1, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1585, 66)
        Me.ToolStrip1.TabIndex = 1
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
        'ToolStripButton1
        '
        Me.ToolStripButton1.AutoSize = False
        Me.ToolStripButton1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripButton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripButton1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ToolStripButton1.ForeColor = System.Drawing.Color.Black
        Me.ToolStripButton1.Image = Global.PrisaVex.My.Resources.Resources.Delete
        Me.ToolStripButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.ToolStripButton1.Size = New System.Drawing.Size(70, 51)
        Me.ToolStripButton1.Text = "Delete"
        Me.ToolStripButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button9
        '
        Me.Button9.AutoSize = False
        Me.Button9.BackColor = System.Drawing.Color.Transparent
        Me.Button9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button9.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button9.ForeColor = System.Drawing.Color.Black
        Me.Button9.Image = Global.PrisaVex.My.Resources.Resources.filefind
        Me.Button9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(75, 51)
        Me.Button9.Text = "Find"
        Me.Button9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.Button15.Size = New System.Drawing.Size(64, 63)
        Me.Button15.Text = "Print"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'btn_multi_menu
        '
        Me.btn_multi_menu.BackColor = System.Drawing.Color.Transparent
        Me.btn_multi_menu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_multi_menu.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_multi_menu.ForeColor = System.Drawing.Color.Black
        Me.btn_multi_menu.Image = Global.PrisaVex.My.Resources.Resources.oticketnumber
        Me.btn_multi_menu.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_multi_menu.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_multi_menu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_multi_menu.Name = "btn_multi_menu"
        Me.btn_multi_menu.Size = New System.Drawing.Size(114, 63)
        Me.btn_multi_menu.Text = "Multi Menu"
        Me.btn_multi_menu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_copy_to_new
        '
        Me.btn_copy_to_new.BackColor = System.Drawing.Color.Transparent
        Me.btn_copy_to_new.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_copy_to_new.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_copy_to_new.ForeColor = System.Drawing.Color.Black
        Me.btn_copy_to_new.Image = Global.PrisaVex.My.Resources.Resources.paste_70x50
        Me.btn_copy_to_new.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_copy_to_new.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_copy_to_new.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_copy_to_new.Name = "btn_copy_to_new"
        Me.btn_copy_to_new.Size = New System.Drawing.Size(125, 63)
        Me.btn_copy_to_new.Text = "Copy To New"
        Me.btn_copy_to_new.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnl_duration
        '
        Me.pnl_duration.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnl_duration.Controls.Add(Me.GroupBox2)
        Me.pnl_duration.Controls.Add(Me.GroupBox3)
        Me.pnl_duration.Controls.Add(Me.Label4)
        Me.pnl_duration.Controls.Add(Me.Label1)
        Me.pnl_duration.Controls.Add(Me.txt_package_name)
        Me.pnl_duration.Controls.Add(Me.lbl_package)
        Me.pnl_duration.Controls.Add(Me.nm_duration)
        Me.pnl_duration.Controls.Add(Me.dt_to_date)
        Me.pnl_duration.Controls.Add(Me.Label12)
        Me.pnl_duration.Controls.Add(Me.dt_from_date)
        Me.pnl_duration.Location = New System.Drawing.Point(16, 278)
        Me.pnl_duration.Margin = New System.Windows.Forms.Padding(4)
        Me.pnl_duration.Name = "pnl_duration"
        Me.pnl_duration.Padding = New System.Windows.Forms.Padding(4)
        Me.pnl_duration.Size = New System.Drawing.Size(799, 443)
        Me.pnl_duration.TabIndex = 30
        Me.pnl_duration.TabStop = False
        Me.pnl_duration.Text = "Duration"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.dg_freez)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 117)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(776, 306)
        Me.GroupBox2.TabIndex = 34
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Frozen Option"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Image = Global.PrisaVex.My.Resources.Resources.delete16
        Me.Button2.Location = New System.Drawing.Point(728, 265)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(43, 36)
        Me.Button2.TabIndex = 2
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Image = Global.PrisaVex.My.Resources.Resources.add16x16
        Me.Button1.Location = New System.Drawing.Point(728, 18)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(43, 36)
        Me.Button1.TabIndex = 1
        Me.Button1.UseVisualStyleBackColor = True
        '
        'dg_freez
        '
        Me.dg_freez.AllowUserToAddRows = False
        Me.dg_freez.AllowUserToDeleteRows = False
        Me.dg_freez.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dg_freez.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_freez.BackgroundColor = System.Drawing.Color.White
        Me.dg_freez.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dg_freez.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_freez.Location = New System.Drawing.Point(15, 18)
        Me.dg_freez.Margin = New System.Windows.Forms.Padding(4)
        Me.dg_freez.Name = "dg_freez"
        Me.dg_freez.ReadOnly = True
        Me.dg_freez.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dg_freez.Size = New System.Drawing.Size(710, 282)
        Me.dg_freez.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Button8)
        Me.GroupBox3.Controls.Add(Me.Button4)
        Me.GroupBox3.Controls.Add(Me.Button5)
        Me.GroupBox3.Controls.Add(Me.dg_packages)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 213)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(715, 58)
        Me.GroupBox3.TabIndex = 128
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Package Selection"
        Me.GroupBox3.Visible = False
        '
        'Button8
        '
        Me.Button8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button8.Image = Global.PrisaVex.My.Resources.Resources.delete16
        Me.Button8.Location = New System.Drawing.Point(667, 17)
        Me.Button8.Margin = New System.Windows.Forms.Padding(4)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(43, 36)
        Me.Button8.TabIndex = 3
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Image = Global.PrisaVex.My.Resources.Resources.ccopy_70x50
        Me.Button4.Location = New System.Drawing.Point(667, -66)
        Me.Button4.Margin = New System.Windows.Forms.Padding(4)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(43, 41)
        Me.Button4.TabIndex = 2
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button5.Image = Global.PrisaVex.My.Resources.Resources.add16x16
        Me.Button5.Location = New System.Drawing.Point(667, 18)
        Me.Button5.Margin = New System.Windows.Forms.Padding(4)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(43, 36)
        Me.Button5.TabIndex = 1
        Me.Button5.UseVisualStyleBackColor = True
        '
        'dg_packages
        '
        Me.dg_packages.AllowUserToAddRows = False
        Me.dg_packages.AllowUserToDeleteRows = False
        Me.dg_packages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dg_packages.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_packages.BackgroundColor = System.Drawing.Color.White
        Me.dg_packages.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dg_packages.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_packages.Location = New System.Drawing.Point(15, 18)
        Me.dg_packages.Margin = New System.Windows.Forms.Padding(4)
        Me.dg_packages.Name = "dg_packages"
        Me.dg_packages.Size = New System.Drawing.Size(649, 34)
        Me.dg_packages.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(221, 90)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 17)
        Me.Label4.TabIndex = 127
        Me.Label4.Text = "Per Day"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 25)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 17)
        Me.Label1.TabIndex = 126
        Me.Label1.Text = "Package name"
        '
        'txt_package_name
        '
        Me.txt_package_name.Location = New System.Drawing.Point(120, 20)
        Me.txt_package_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_package_name.Name = "txt_package_name"
        Me.txt_package_name.Size = New System.Drawing.Size(267, 22)
        Me.txt_package_name.TabIndex = 125
        '
        'lbl_package
        '
        Me.lbl_package.AutoSize = True
        Me.lbl_package.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_package.Location = New System.Drawing.Point(11, 90)
        Me.lbl_package.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_package.Name = "lbl_package"
        Me.lbl_package.Size = New System.Drawing.Size(61, 17)
        Me.lbl_package.TabIndex = 28
        Me.lbl_package.Text = "Duration"
        '
        'nm_duration
        '
        Me.nm_duration.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nm_duration.Location = New System.Drawing.Point(120, 85)
        Me.nm_duration.Margin = New System.Windows.Forms.Padding(4)
        Me.nm_duration.Maximum = New Decimal(New Integer() {30000, 0, 0, 0})
        Me.nm_duration.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nm_duration.Name = "nm_duration"
        Me.nm_duration.Size = New System.Drawing.Size(93, 24)
        Me.nm_duration.TabIndex = 27
        Me.nm_duration.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nm_duration.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'dt_to_date
        '
        Me.dt_to_date.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt_to_date.Enabled = False
        Me.dt_to_date.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt_to_date.Location = New System.Drawing.Point(396, 52)
        Me.dt_to_date.Margin = New System.Windows.Forms.Padding(4)
        Me.dt_to_date.Name = "dt_to_date"
        Me.dt_to_date.Size = New System.Drawing.Size(267, 24)
        Me.dt_to_date.TabIndex = 25
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(11, 56)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(73, 17)
        Me.Label12.TabIndex = 26
        Me.Label12.Text = "From Date"
        '
        'dt_from_date
        '
        Me.dt_from_date.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt_from_date.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt_from_date.Location = New System.Drawing.Point(120, 52)
        Me.dt_from_date.Margin = New System.Windows.Forms.Padding(4)
        Me.dt_from_date.Name = "dt_from_date"
        Me.dt_from_date.Size = New System.Drawing.Size(267, 24)
        Me.dt_from_date.TabIndex = 24
        '
        'cmb_comments
        '
        Me.cmb_comments.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_comments.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_comments.FormattingEnabled = True
        Me.cmb_comments.Location = New System.Drawing.Point(130, 191)
        Me.cmb_comments.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_comments.Name = "cmb_comments"
        Me.cmb_comments.Size = New System.Drawing.Size(600, 24)
        Me.cmb_comments.TabIndex = 131
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(20, 196)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 17)
        Me.Label5.TabIndex = 130
        Me.Label5.Text = "Comments"
        '
        'pnl_days
        '
        Me.pnl_days.Controls.Add(Me.chk_thu)
        Me.pnl_days.Controls.Add(Me.chk_wed)
        Me.pnl_days.Controls.Add(Me.chk_tue)
        Me.pnl_days.Controls.Add(Me.chk_mon)
        Me.pnl_days.Controls.Add(Me.chk_sun)
        Me.pnl_days.Controls.Add(Me.chk_sat)
        Me.pnl_days.Controls.Add(Me.chk_fri)
        Me.pnl_days.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnl_days.Location = New System.Drawing.Point(12, 129)
        Me.pnl_days.Margin = New System.Windows.Forms.Padding(4)
        Me.pnl_days.Name = "pnl_days"
        Me.pnl_days.Size = New System.Drawing.Size(621, 54)
        Me.pnl_days.TabIndex = 37
        '
        'chk_thu
        '
        Me.chk_thu.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_thu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.chk_thu.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chk_thu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chk_thu.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.chk_thu.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.chk_thu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_thu.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_thu.Location = New System.Drawing.Point(529, 4)
        Me.chk_thu.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_thu.Name = "chk_thu"
        Me.chk_thu.Size = New System.Drawing.Size(81, 44)
        Me.chk_thu.TabIndex = 35
        Me.chk_thu.Tag = "3"
        Me.chk_thu.Text = "Thursday"
        Me.chk_thu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_thu.UseVisualStyleBackColor = True
        '
        'chk_wed
        '
        Me.chk_wed.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_wed.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.chk_wed.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chk_wed.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chk_wed.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.chk_wed.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.chk_wed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_wed.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_wed.Location = New System.Drawing.Point(431, 4)
        Me.chk_wed.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_wed.Name = "chk_wed"
        Me.chk_wed.Size = New System.Drawing.Size(95, 44)
        Me.chk_wed.TabIndex = 34
        Me.chk_wed.Tag = "2"
        Me.chk_wed.Text = "Wednesday"
        Me.chk_wed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_wed.UseVisualStyleBackColor = True
        '
        'chk_tue
        '
        Me.chk_tue.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_tue.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.chk_tue.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chk_tue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chk_tue.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.chk_tue.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.chk_tue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_tue.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_tue.Location = New System.Drawing.Point(345, 4)
        Me.chk_tue.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_tue.Name = "chk_tue"
        Me.chk_tue.Size = New System.Drawing.Size(81, 44)
        Me.chk_tue.TabIndex = 33
        Me.chk_tue.Tag = "1"
        Me.chk_tue.Text = "Tuesday"
        Me.chk_tue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_tue.UseVisualStyleBackColor = True
        '
        'chk_mon
        '
        Me.chk_mon.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_mon.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.chk_mon.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chk_mon.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chk_mon.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.chk_mon.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.chk_mon.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_mon.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_mon.Location = New System.Drawing.Point(260, 4)
        Me.chk_mon.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_mon.Name = "chk_mon"
        Me.chk_mon.Size = New System.Drawing.Size(81, 44)
        Me.chk_mon.TabIndex = 32
        Me.chk_mon.Tag = "0"
        Me.chk_mon.Text = "Monday"
        Me.chk_mon.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_mon.UseVisualStyleBackColor = True
        '
        'chk_sun
        '
        Me.chk_sun.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_sun.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.chk_sun.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chk_sun.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chk_sun.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.chk_sun.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.chk_sun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_sun.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_sun.Location = New System.Drawing.Point(175, 4)
        Me.chk_sun.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_sun.Name = "chk_sun"
        Me.chk_sun.Size = New System.Drawing.Size(81, 44)
        Me.chk_sun.TabIndex = 31
        Me.chk_sun.Tag = "6"
        Me.chk_sun.Text = "Sunday"
        Me.chk_sun.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_sun.UseVisualStyleBackColor = True
        '
        'chk_sat
        '
        Me.chk_sat.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_sat.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.chk_sat.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chk_sat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chk_sat.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.chk_sat.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.chk_sat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_sat.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_sat.Location = New System.Drawing.Point(89, 4)
        Me.chk_sat.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_sat.Name = "chk_sat"
        Me.chk_sat.Size = New System.Drawing.Size(81, 44)
        Me.chk_sat.TabIndex = 30
        Me.chk_sat.Tag = "5"
        Me.chk_sat.Text = "Saturday"
        Me.chk_sat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_sat.UseVisualStyleBackColor = True
        '
        'chk_fri
        '
        Me.chk_fri.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_fri.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.chk_fri.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chk_fri.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chk_fri.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.chk_fri.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.chk_fri.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_fri.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_fri.Location = New System.Drawing.Point(4, 4)
        Me.chk_fri.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_fri.Name = "chk_fri"
        Me.chk_fri.Size = New System.Drawing.Size(81, 44)
        Me.chk_fri.TabIndex = 29
        Me.chk_fri.Tag = "4"
        Me.chk_fri.Text = "Friday"
        Me.chk_fri.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_fri.UseVisualStyleBackColor = True
        '
        'ch_all
        '
        Me.ch_all.AutoSize = True
        Me.ch_all.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ch_all.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ch_all.Location = New System.Drawing.Point(638, 146)
        Me.ch_all.Margin = New System.Windows.Forms.Padding(4)
        Me.ch_all.Name = "ch_all"
        Me.ch_all.Size = New System.Drawing.Size(80, 21)
        Me.ch_all.TabIndex = 36
        Me.ch_all.Text = "All Day's"
        Me.ch_all.UseVisualStyleBackColor = True
        '
        'cmb_delivery_method
        '
        Me.cmb_delivery_method.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmb_delivery_method.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_delivery_method.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_delivery_method.FormattingEnabled = True
        Me.cmb_delivery_method.Location = New System.Drawing.Point(127, 55)
        Me.cmb_delivery_method.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_delivery_method.Name = "cmb_delivery_method"
        Me.cmb_delivery_method.Size = New System.Drawing.Size(249, 24)
        Me.cmb_delivery_method.TabIndex = 129
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbl_edit_customer)
        Me.GroupBox1.Controls.Add(Me.lbl_add_new)
        Me.GroupBox1.Controls.Add(Me.btn_subscrip_history)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.btn_pinding)
        Me.GroupBox1.Controls.Add(Me.btn_total_paid)
        Me.GroupBox1.Controls.Add(Me.btn_invoice)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txt_amt)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.dt_doc_date)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txt_doc_ref)
        Me.GroupBox1.Controls.Add(Me.lbl_cust_mobile)
        Me.GroupBox1.Controls.Add(Me.txt_mobile)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.txt_cust_code)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txt_cust_name)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 79)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(799, 191)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Info"
        '
        'lbl_edit_customer
        '
        Me.lbl_edit_customer.AutoSize = True
        Me.lbl_edit_customer.Location = New System.Drawing.Point(654, 56)
        Me.lbl_edit_customer.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_edit_customer.Name = "lbl_edit_customer"
        Me.lbl_edit_customer.Size = New System.Drawing.Size(96, 17)
        Me.lbl_edit_customer.TabIndex = 143
        Me.lbl_edit_customer.TabStop = True
        Me.lbl_edit_customer.Text = "Edit Customer"
        '
        'lbl_add_new
        '
        Me.lbl_add_new.AutoSize = True
        Me.lbl_add_new.Location = New System.Drawing.Point(654, 90)
        Me.lbl_add_new.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_add_new.Name = "lbl_add_new"
        Me.lbl_add_new.Size = New System.Drawing.Size(128, 17)
        Me.lbl_add_new.TabIndex = 142
        Me.lbl_add_new.TabStop = True
        Me.lbl_add_new.Text = "Add New Customer"
        '
        'btn_subscrip_history
        '
        Me.btn_subscrip_history.ForeColor = System.Drawing.Color.Blue
        Me.btn_subscrip_history.Location = New System.Drawing.Point(496, 84)
        Me.btn_subscrip_history.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_subscrip_history.Name = "btn_subscrip_history"
        Me.btn_subscrip_history.Size = New System.Drawing.Size(153, 28)
        Me.btn_subscrip_history.TabIndex = 140
        Me.btn_subscrip_history.Text = "0"
        Me.btn_subscrip_history.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(288, 90)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(134, 17)
        Me.Label15.TabIndex = 139
        Me.Label15.Text = "Subscription History"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(519, 132)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(114, 17)
        Me.Label10.TabIndex = 138
        Me.Label10.Text = "Pinding Payment"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(409, 132)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 17)
        Me.Label9.TabIndex = 138
        Me.Label9.Text = "Total Paid"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(256, 132)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 17)
        Me.Label7.TabIndex = 138
        Me.Label7.Text = "Invoice Ref."
        '
        'btn_pinding
        '
        Me.btn_pinding.ForeColor = System.Drawing.Color.Blue
        Me.btn_pinding.Location = New System.Drawing.Point(519, 152)
        Me.btn_pinding.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_pinding.Name = "btn_pinding"
        Me.btn_pinding.Size = New System.Drawing.Size(129, 27)
        Me.btn_pinding.TabIndex = 137
        Me.btn_pinding.Text = "0"
        Me.btn_pinding.UseVisualStyleBackColor = True
        '
        'btn_total_paid
        '
        Me.btn_total_paid.ForeColor = System.Drawing.Color.Blue
        Me.btn_total_paid.Location = New System.Drawing.Point(388, 152)
        Me.btn_total_paid.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_total_paid.Name = "btn_total_paid"
        Me.btn_total_paid.Size = New System.Drawing.Size(129, 27)
        Me.btn_total_paid.TabIndex = 137
        Me.btn_total_paid.Text = "0"
        Me.btn_total_paid.UseVisualStyleBackColor = True
        '
        'btn_invoice
        '
        Me.btn_invoice.ForeColor = System.Drawing.Color.Blue
        Me.btn_invoice.Location = New System.Drawing.Point(231, 152)
        Me.btn_invoice.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_invoice.Name = "btn_invoice"
        Me.btn_invoice.Size = New System.Drawing.Size(153, 27)
        Me.btn_invoice.TabIndex = 136
        Me.btn_invoice.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 157)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 17)
        Me.Label6.TabIndex = 135
        Me.Label6.Text = "Payment"
        '
        'txt_amt
        '
        Me.txt_amt.Location = New System.Drawing.Point(120, 154)
        Me.txt_amt.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_amt.Name = "txt_amt"
        Me.txt_amt.ReadOnly = True
        Me.txt_amt.Size = New System.Drawing.Size(108, 22)
        Me.txt_amt.TabIndex = 134
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(288, 21)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 17)
        Me.Label3.TabIndex = 131
        Me.Label3.Text = "Doc Date"
        '
        'dt_doc_date
        '
        Me.dt_doc_date.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt_doc_date.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt_doc_date.Location = New System.Drawing.Point(375, 17)
        Me.dt_doc_date.Margin = New System.Windows.Forms.Padding(4)
        Me.dt_doc_date.Name = "dt_doc_date"
        Me.dt_doc_date.Size = New System.Drawing.Size(273, 24)
        Me.dt_doc_date.TabIndex = 130
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 21)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 17)
        Me.Label2.TabIndex = 129
        Me.Label2.Text = "Doc. Ref."
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.Location = New System.Drawing.Point(120, 18)
        Me.txt_doc_ref.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.ReadOnly = True
        Me.txt_doc_ref.Size = New System.Drawing.Size(151, 22)
        Me.txt_doc_ref.TabIndex = 128
        '
        'lbl_cust_mobile
        '
        Me.lbl_cust_mobile.AutoSize = True
        Me.lbl_cust_mobile.Location = New System.Drawing.Point(16, 90)
        Me.lbl_cust_mobile.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_cust_mobile.Name = "lbl_cust_mobile"
        Me.lbl_cust_mobile.Size = New System.Drawing.Size(49, 17)
        Me.lbl_cust_mobile.TabIndex = 125
        Me.lbl_cust_mobile.Text = "Mobile"
        '
        'txt_mobile
        '
        Me.txt_mobile.Location = New System.Drawing.Point(120, 85)
        Me.txt_mobile.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_mobile.Name = "txt_mobile"
        Me.txt_mobile.ReadOnly = True
        Me.txt_mobile.Size = New System.Drawing.Size(151, 22)
        Me.txt_mobile.TabIndex = 124
        '
        'Button3
        '
        Me.Button3.Image = Global.PrisaVex.My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(601, 49)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(48, 31)
        Me.Button3.TabIndex = 118
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txt_cust_code
        '
        Me.txt_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_cust_code.ForeColor = System.Drawing.Color.Black
        Me.txt_cust_code.Location = New System.Drawing.Point(120, 53)
        Me.txt_cust_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.Size = New System.Drawing.Size(151, 22)
        Me.txt_cust_code.TabIndex = 115
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 56)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 17)
        Me.Label8.TabIndex = 116
        Me.Label8.Text = "Customer"
        '
        'txt_cust_name
        '
        Me.txt_cust_name.Location = New System.Drawing.Point(275, 53)
        Me.txt_cust_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.ReadOnly = True
        Me.txt_cust_name.Size = New System.Drawing.Size(324, 22)
        Me.txt_cust_name.TabIndex = 117
        Me.txt_cust_name.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Friday)
        Me.TabControl1.Controls.Add(Me.Saturday)
        Me.TabControl1.Controls.Add(Me.Sunday)
        Me.TabControl1.Controls.Add(Me.Monday)
        Me.TabControl1.Controls.Add(Me.Tuesday)
        Me.TabControl1.Controls.Add(Me.Wednesday)
        Me.TabControl1.Controls.Add(Me.Thursday)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 230)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(759, 389)
        Me.TabControl1.TabIndex = 32
        '
        'Friday
        '
        Me.Friday.Controls.Add(Me.dg_friday)
        Me.Friday.Location = New System.Drawing.Point(4, 25)
        Me.Friday.Margin = New System.Windows.Forms.Padding(4)
        Me.Friday.Name = "Friday"
        Me.Friday.Padding = New System.Windows.Forms.Padding(4)
        Me.Friday.Size = New System.Drawing.Size(751, 360)
        Me.Friday.TabIndex = 0
        Me.Friday.Text = "Friday"
        Me.Friday.UseVisualStyleBackColor = True
        '
        'dg_friday
        '
        Me.dg_friday.AllowUserToAddRows = False
        Me.dg_friday.AllowUserToDeleteRows = False
        Me.dg_friday.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_friday.BackgroundColor = System.Drawing.Color.White
        Me.dg_friday.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_friday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_friday.Location = New System.Drawing.Point(4, 4)
        Me.dg_friday.Margin = New System.Windows.Forms.Padding(4)
        Me.dg_friday.MultiSelect = False
        Me.dg_friday.Name = "dg_friday"
        Me.dg_friday.RowTemplate.Height = 25
        Me.dg_friday.Size = New System.Drawing.Size(743, 352)
        Me.dg_friday.TabIndex = 0
        '
        'Saturday
        '
        Me.Saturday.Controls.Add(Me.dg_saturday)
        Me.Saturday.Location = New System.Drawing.Point(4, 25)
        Me.Saturday.Margin = New System.Windows.Forms.Padding(4)
        Me.Saturday.Name = "Saturday"
        Me.Saturday.Padding = New System.Windows.Forms.Padding(4)
        Me.Saturday.Size = New System.Drawing.Size(751, 360)
        Me.Saturday.TabIndex = 1
        Me.Saturday.Text = "Saturday"
        Me.Saturday.UseVisualStyleBackColor = True
        '
        'dg_saturday
        '
        Me.dg_saturday.AllowUserToAddRows = False
        Me.dg_saturday.AllowUserToDeleteRows = False
        Me.dg_saturday.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_saturday.BackgroundColor = System.Drawing.Color.White
        Me.dg_saturday.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_saturday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_saturday.Location = New System.Drawing.Point(4, 4)
        Me.dg_saturday.Margin = New System.Windows.Forms.Padding(4)
        Me.dg_saturday.MultiSelect = False
        Me.dg_saturday.Name = "dg_saturday"
        Me.dg_saturday.RowTemplate.Height = 25
        Me.dg_saturday.Size = New System.Drawing.Size(743, 352)
        Me.dg_saturday.TabIndex = 1
        '
        'Sunday
        '
        Me.Sunday.Controls.Add(Me.dg_sunday)
        Me.Sunday.Location = New System.Drawing.Point(4, 25)
        Me.Sunday.Margin = New System.Windows.Forms.Padding(4)
        Me.Sunday.Name = "Sunday"
        Me.Sunday.Padding = New System.Windows.Forms.Padding(4)
        Me.Sunday.Size = New System.Drawing.Size(751, 360)
        Me.Sunday.TabIndex = 2
        Me.Sunday.Text = "Sunday"
        Me.Sunday.UseVisualStyleBackColor = True
        '
        'dg_sunday
        '
        Me.dg_sunday.AllowUserToAddRows = False
        Me.dg_sunday.AllowUserToDeleteRows = False
        Me.dg_sunday.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_sunday.BackgroundColor = System.Drawing.Color.White
        Me.dg_sunday.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_sunday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_sunday.Location = New System.Drawing.Point(4, 4)
        Me.dg_sunday.Margin = New System.Windows.Forms.Padding(4)
        Me.dg_sunday.MultiSelect = False
        Me.dg_sunday.Name = "dg_sunday"
        Me.dg_sunday.RowTemplate.Height = 25
        Me.dg_sunday.Size = New System.Drawing.Size(743, 352)
        Me.dg_sunday.TabIndex = 1
        '
        'Monday
        '
        Me.Monday.Controls.Add(Me.dg_monday)
        Me.Monday.Location = New System.Drawing.Point(4, 25)
        Me.Monday.Margin = New System.Windows.Forms.Padding(4)
        Me.Monday.Name = "Monday"
        Me.Monday.Padding = New System.Windows.Forms.Padding(4)
        Me.Monday.Size = New System.Drawing.Size(751, 360)
        Me.Monday.TabIndex = 3
        Me.Monday.Text = "Monday"
        Me.Monday.UseVisualStyleBackColor = True
        '
        'dg_monday
        '
        Me.dg_monday.AllowUserToAddRows = False
        Me.dg_monday.AllowUserToDeleteRows = False
        Me.dg_monday.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_monday.BackgroundColor = System.Drawing.Color.White
        Me.dg_monday.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_monday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_monday.Location = New System.Drawing.Point(4, 4)
        Me.dg_monday.Margin = New System.Windows.Forms.Padding(4)
        Me.dg_monday.MultiSelect = False
        Me.dg_monday.Name = "dg_monday"
        Me.dg_monday.RowTemplate.Height = 25
        Me.dg_monday.Size = New System.Drawing.Size(743, 352)
        Me.dg_monday.TabIndex = 1
        '
        'Tuesday
        '
        Me.Tuesday.Controls.Add(Me.dg_tuseday)
        Me.Tuesday.Location = New System.Drawing.Point(4, 25)
        Me.Tuesday.Margin = New System.Windows.Forms.Padding(4)
        Me.Tuesday.Name = "Tuesday"
        Me.Tuesday.Padding = New System.Windows.Forms.Padding(4)
        Me.Tuesday.Size = New System.Drawing.Size(751, 360)
        Me.Tuesday.TabIndex = 4
        Me.Tuesday.Text = "Tuesday"
        Me.Tuesday.UseVisualStyleBackColor = True
        '
        'dg_tuseday
        '
        Me.dg_tuseday.AllowUserToAddRows = False
        Me.dg_tuseday.AllowUserToDeleteRows = False
        Me.dg_tuseday.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_tuseday.BackgroundColor = System.Drawing.Color.White
        Me.dg_tuseday.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_tuseday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_tuseday.Location = New System.Drawing.Point(4, 4)
        Me.dg_tuseday.Margin = New System.Windows.Forms.Padding(4)
        Me.dg_tuseday.MultiSelect = False
        Me.dg_tuseday.Name = "dg_tuseday"
        Me.dg_tuseday.RowTemplate.Height = 25
        Me.dg_tuseday.Size = New System.Drawing.Size(743, 352)
        Me.dg_tuseday.TabIndex = 1
        '
        'Wednesday
        '
        Me.Wednesday.Controls.Add(Me.dg_wednesday)
        Me.Wednesday.Location = New System.Drawing.Point(4, 25)
        Me.Wednesday.Margin = New System.Windows.Forms.Padding(4)
        Me.Wednesday.Name = "Wednesday"
        Me.Wednesday.Padding = New System.Windows.Forms.Padding(4)
        Me.Wednesday.Size = New System.Drawing.Size(751, 360)
        Me.Wednesday.TabIndex = 5
        Me.Wednesday.Text = "Wednesday"
        Me.Wednesday.UseVisualStyleBackColor = True
        '
        'dg_wednesday
        '
        Me.dg_wednesday.AllowUserToAddRows = False
        Me.dg_wednesday.AllowUserToDeleteRows = False
        Me.dg_wednesday.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_wednesday.BackgroundColor = System.Drawing.Color.White
        Me.dg_wednesday.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_wednesday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_wednesday.Location = New System.Drawing.Point(4, 4)
        Me.dg_wednesday.Margin = New System.Windows.Forms.Padding(4)
        Me.dg_wednesday.MultiSelect = False
        Me.dg_wednesday.Name = "dg_wednesday"
        Me.dg_wednesday.RowTemplate.Height = 25
        Me.dg_wednesday.Size = New System.Drawing.Size(743, 352)
        Me.dg_wednesday.TabIndex = 1
        '
        'Thursday
        '
        Me.Thursday.Controls.Add(Me.dg_thursday)
        Me.Thursday.Location = New System.Drawing.Point(4, 25)
        Me.Thursday.Margin = New System.Windows.Forms.Padding(4)
        Me.Thursday.Name = "Thursday"
        Me.Thursday.Padding = New System.Windows.Forms.Padding(4)
        Me.Thursday.Size = New System.Drawing.Size(751, 360)
        Me.Thursday.TabIndex = 6
        Me.Thursday.Text = "Thursday"
        Me.Thursday.UseVisualStyleBackColor = True
        '
        'dg_thursday
        '
        Me.dg_thursday.AllowUserToAddRows = False
        Me.dg_thursday.AllowUserToDeleteRows = False
        Me.dg_thursday.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_thursday.BackgroundColor = System.Drawing.Color.White
        Me.dg_thursday.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_thursday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_thursday.Location = New System.Drawing.Point(4, 4)
        Me.dg_thursday.Margin = New System.Windows.Forms.Padding(4)
        Me.dg_thursday.MultiSelect = False
        Me.dg_thursday.Name = "dg_thursday"
        Me.dg_thursday.RowTemplate.Height = 25
        Me.dg_thursday.Size = New System.Drawing.Size(743, 352)
        Me.dg_thursday.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(826, 66)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(759, 671)
        Me.Panel1.TabIndex = 33
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btn_remove_item)
        Me.Panel2.Controls.Add(Me.btn_add_item)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 619)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(759, 52)
        Me.Panel2.TabIndex = 33
        '
        'btn_remove_item
        '
        Me.btn_remove_item.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_remove_item.Image = Global.PrisaVex.My.Resources.Resources.delete16
        Me.btn_remove_item.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_remove_item.Location = New System.Drawing.Point(592, 5)
        Me.btn_remove_item.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_remove_item.Name = "btn_remove_item"
        Me.btn_remove_item.Size = New System.Drawing.Size(163, 42)
        Me.btn_remove_item.TabIndex = 1
        Me.btn_remove_item.Text = "Remove Selected"
        Me.btn_remove_item.UseVisualStyleBackColor = True
        '
        'btn_add_item
        '
        Me.btn_add_item.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_add_item.Image = Global.PrisaVex.My.Resources.Resources.add16x16
        Me.btn_add_item.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_add_item.Location = New System.Drawing.Point(5, 5)
        Me.btn_add_item.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_add_item.Name = "btn_add_item"
        Me.btn_add_item.Size = New System.Drawing.Size(163, 42)
        Me.btn_add_item.TabIndex = 0
        Me.btn_add_item.Text = "Add Item"
        Me.btn_add_item.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chk_aplly_to_all)
        Me.GroupBox4.Controls.Add(Me.cmb_comments)
        Me.GroupBox4.Controls.Add(Me.Button7)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.txt_delivery_note)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.cmb_delivery_method)
        Me.GroupBox4.Controls.Add(Me.Button6)
        Me.GroupBox4.Controls.Add(Me.pnl_days)
        Me.GroupBox4.Controls.Add(Me.ch_all)
        Me.GroupBox4.Controls.Add(Me.cmb_day_address)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(759, 230)
        Me.GroupBox4.TabIndex = 34
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Delivery Options"
        '
        'chk_aplly_to_all
        '
        Me.chk_aplly_to_all.AutoSize = True
        Me.chk_aplly_to_all.Checked = True
        Me.chk_aplly_to_all.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_aplly_to_all.Location = New System.Drawing.Point(584, 58)
        Me.chk_aplly_to_all.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_aplly_to_all.Name = "chk_aplly_to_all"
        Me.chk_aplly_to_all.Size = New System.Drawing.Size(105, 21)
        Me.chk_aplly_to_all.TabIndex = 141
        Me.chk_aplly_to_all.Text = "Apply To All"
        Me.chk_aplly_to_all.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Image = Global.PrisaVex.My.Resources.Resources.add16x16
        Me.Button7.Location = New System.Drawing.Point(381, 53)
        Me.Button7.Margin = New System.Windows.Forms.Padding(4)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(48, 31)
        Me.Button7.TabIndex = 140
        Me.Button7.UseVisualStyleBackColor = True
        '
        'txt_delivery_note
        '
        Me.txt_delivery_note.Location = New System.Drawing.Point(127, 86)
        Me.txt_delivery_note.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_delivery_note.Name = "txt_delivery_note"
        Me.txt_delivery_note.Size = New System.Drawing.Size(555, 22)
        Me.txt_delivery_note.TabIndex = 139
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(20, 89)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(93, 17)
        Me.Label14.TabIndex = 138
        Me.Label14.Text = "Delivery Note"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(20, 60)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(94, 17)
        Me.Label13.TabIndex = 137
        Me.Label13.Text = "Delivery Time"
        '
        'Button6
        '
        Me.Button6.Image = Global.PrisaVex.My.Resources.Resources.add16x16
        Me.Button6.Location = New System.Drawing.Point(635, 22)
        Me.Button6.Margin = New System.Windows.Forms.Padding(4)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(48, 31)
        Me.Button6.TabIndex = 136
        Me.Button6.UseVisualStyleBackColor = True
        '
        'cmb_day_address
        '
        Me.cmb_day_address.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_day_address.FormattingEnabled = True
        Me.cmb_day_address.Location = New System.Drawing.Point(127, 25)
        Me.cmb_day_address.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_day_address.Name = "cmb_day_address"
        Me.cmb_day_address.Size = New System.Drawing.Size(505, 24)
        Me.cmb_day_address.TabIndex = 135
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(20, 30)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 17)
        Me.Label11.TabIndex = 134
        Me.Label11.Text = "Address"
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.cmb_doc_status)
        Me.Panel3.Controls.Add(Me.btn_last)
        Me.Panel3.Controls.Add(Me.btn_next)
        Me.Panel3.Controls.Add(Me.btn_prev)
        Me.Panel3.Controls.Add(Me.btn_first)
        Me.Panel3.Location = New System.Drawing.Point(826, 5)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(472, 53)
        Me.Panel3.TabIndex = 34
        '
        'cmb_doc_status
        '
        Me.cmb_doc_status.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_doc_status.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.cmb_doc_status.FormattingEnabled = True
        Me.cmb_doc_status.Items.AddRange(New Object() {"Any [Invoiced & Non Invoiced]", "Invoiced", "Non Invoiced", "Deleted"})
        Me.cmb_doc_status.Location = New System.Drawing.Point(124, 11)
        Me.cmb_doc_status.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_doc_status.Name = "cmb_doc_status"
        Me.cmb_doc_status.Size = New System.Drawing.Size(224, 32)
        Me.cmb_doc_status.TabIndex = 4
        Me.cmb_doc_status.Visible = False
        '
        'btn_last
        '
        Me.btn_last.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_last.BackgroundImage = Global.PrisaVex.My.Resources.Resources.fast_forward_double_right_arrows_symbol
        Me.btn_last.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn_last.Location = New System.Drawing.Point(415, 0)
        Me.btn_last.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_last.Name = "btn_last"
        Me.btn_last.Size = New System.Drawing.Size(53, 54)
        Me.btn_last.TabIndex = 3
        Me.btn_last.UseVisualStyleBackColor = True
        '
        'btn_next
        '
        Me.btn_next.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_next.BackgroundImage = Global.PrisaVex.My.Resources.Resources.right_arrow__1_
        Me.btn_next.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn_next.Location = New System.Drawing.Point(357, 0)
        Me.btn_next.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_next.Name = "btn_next"
        Me.btn_next.Size = New System.Drawing.Size(53, 54)
        Me.btn_next.TabIndex = 2
        Me.btn_next.UseVisualStyleBackColor = True
        '
        'btn_prev
        '
        Me.btn_prev.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_prev.BackgroundImage = Global.PrisaVex.My.Resources.Resources.left_arrow
        Me.btn_prev.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn_prev.Location = New System.Drawing.Point(57, 0)
        Me.btn_prev.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_prev.Name = "btn_prev"
        Me.btn_prev.Size = New System.Drawing.Size(53, 54)
        Me.btn_prev.TabIndex = 1
        Me.btn_prev.UseVisualStyleBackColor = True
        '
        'btn_first
        '
        Me.btn_first.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_first.BackgroundImage = Global.PrisaVex.My.Resources.Resources.double_left_arrows_symbol
        Me.btn_first.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn_first.Location = New System.Drawing.Point(0, 0)
        Me.btn_first.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_first.Name = "btn_first"
        Me.btn_first.Size = New System.Drawing.Size(53, 54)
        Me.btn_first.TabIndex = 0
        Me.btn_first.UseVisualStyleBackColor = True
        '
        'frm_subscripe_master
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1585, 737)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.pnl_duration)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frm_subscripe_master"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Subscription"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnl_duration.ResumeLayout(False)
        Me.pnl_duration.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dg_freez, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.dg_packages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nm_duration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl_days.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.Friday.ResumeLayout(False)
        CType(Me.dg_friday, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Saturday.ResumeLayout(False)
        CType(Me.dg_saturday, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Sunday.ResumeLayout(False)
        CType(Me.dg_sunday, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Monday.ResumeLayout(False)
        CType(Me.dg_monday, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tuesday.ResumeLayout(False)
        CType(Me.dg_tuseday, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Wednesday.ResumeLayout(False)
        CType(Me.dg_wednesday, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Thursday.ResumeLayout(False)
        CType(Me.dg_thursday, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
