<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmfirst
    Inherits PrisaVex.MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmfirst))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.shellLayoutRoot = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.lbl_user_name = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btn_change_language = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeUserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangePasswordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.lbl_companyname = New System.Windows.Forms.ToolStripLabel()
        Me.lbl_branchname = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.lbl_license_remain = New System.Windows.Forms.ToolStripLabel()
        Me.btn_activate_license = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.btn_about_us = New System.Windows.Forms.ToolStripButton()
        Me.shellBodyLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox1 = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.fl_main = New System.Windows.Forms.FlowLayoutPanel()
        Me.GroupBox2 = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.pnl_baisc_dash_board = New System.Windows.Forms.Panel()
        Me.fl_details = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnl_sub = New System.Windows.Forms.Panel()
        Me.fl_sub = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.pic_logo = New System.Windows.Forms.PictureBox()
        Me.lbl_posid = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbl_servername = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.shellLayoutRoot.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.shellBodyLayout.SuspendLayout()
        Me.GroupBox1.BodyPanel.SuspendLayout()
        Me.GroupBox2.BodyPanel.SuspendLayout()
        Me.pnl_sub.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.pic_logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'shellLayoutRoot
        '
        Me.shellLayoutRoot.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.shellLayoutRoot.ColumnCount = 1
        Me.shellLayoutRoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.shellLayoutRoot.Controls.Add(Me.ToolStrip1, 0, 0)
        Me.shellLayoutRoot.Controls.Add(Me.shellBodyLayout, 0, 1)
        Me.shellLayoutRoot.Controls.Add(Me.Panel4, 0, 2)
        Me.shellLayoutRoot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.shellLayoutRoot.Location = New System.Drawing.Point(0, 0)
        Me.shellLayoutRoot.Margin = New System.Windows.Forms.Padding(0)
        Me.shellLayoutRoot.Name = "shellLayoutRoot"
        Me.shellLayoutRoot.Padding = New System.Windows.Forms.Padding(8)
        Me.shellLayoutRoot.RowCount = 3
        Me.shellLayoutRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.shellLayoutRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.shellLayoutRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.shellLayoutRoot.Size = New System.Drawing.Size(1024, 768)
        Me.shellLayoutRoot.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleName = "Main shell actions"
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl_user_name, Me.ToolStripLabel2, Me.lbl_companyname, Me.lbl_branchname, Me.ToolStripSeparator1, Me.lbl_license_remain, Me.btn_activate_license, Me.ToolStripButton1, Me.btn_about_us})
        Me.ToolStrip1.Location = New System.Drawing.Point(8, 8)
        Me.ToolStrip1.Margin = New System.Windows.Forms.Padding(0, 0, 0, 6)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(8, 4, 8, 4)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(1008, 48)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'lbl_user_name
        '
        Me.lbl_user_name.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_change_language, Me.ChangeUserToolStripMenuItem, Me.ChangePasswordToolStripMenuItem, Me.LogOutToolStripMenuItem})
        Me.lbl_user_name.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_user_name.Image = My.Resources.Resources.loginuserX2X32
        Me.lbl_user_name.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.lbl_user_name.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.lbl_user_name.Name = "lbl_user_name"
        Me.lbl_user_name.Size = New System.Drawing.Size(72, 37)
        Me.lbl_user_name.Text = "Exit"
        Me.lbl_user_name.ToolTipText = "User menu"
        '
        'btn_change_language
        '
        Me.btn_change_language.AutoSize = False
        Me.btn_change_language.Image = My.Resources.Resources.changelanguage24
        Me.btn_change_language.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_change_language.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_change_language.Name = "btn_change_language"
        Me.btn_change_language.Size = New System.Drawing.Size(172, 35)
        Me.btn_change_language.Text = "Change Language"
        '
        'ChangeUserToolStripMenuItem
        '
        Me.ChangeUserToolStripMenuItem.AutoSize = False
        Me.ChangeUserToolStripMenuItem.Image = My.Resources.Resources.changepassword24
        Me.ChangeUserToolStripMenuItem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ChangeUserToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ChangeUserToolStripMenuItem.Name = "ChangeUserToolStripMenuItem"
        Me.ChangeUserToolStripMenuItem.Size = New System.Drawing.Size(172, 35)
        Me.ChangeUserToolStripMenuItem.Text = "Change User"
        '
        'ChangePasswordToolStripMenuItem
        '
        Me.ChangePasswordToolStripMenuItem.AutoSize = False
        Me.ChangePasswordToolStripMenuItem.Image = My.Resources.Resources.activate24
        Me.ChangePasswordToolStripMenuItem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ChangePasswordToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ChangePasswordToolStripMenuItem.Name = "ChangePasswordToolStripMenuItem"
        Me.ChangePasswordToolStripMenuItem.Size = New System.Drawing.Size(172, 35)
        Me.ChangePasswordToolStripMenuItem.Text = "Change Password"
        '
        'LogOutToolStripMenuItem
        '
        Me.LogOutToolStripMenuItem.AutoSize = False
        Me.LogOutToolStripMenuItem.Image = My.Resources.Resources.Closeing
        Me.LogOutToolStripMenuItem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LogOutToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.LogOutToolStripMenuItem.Name = "LogOutToolStripMenuItem"
        Me.LogOutToolStripMenuItem.Size = New System.Drawing.Size(172, 35)
        Me.LogOutToolStripMenuItem.Text = "Log Out"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(58, 37)
        Me.ToolStripLabel2.Text = "Welcome"
        '
        'lbl_companyname
        '
        Me.lbl_companyname.Name = "lbl_companyname"
        Me.lbl_companyname.Size = New System.Drawing.Size(15, 37)
        Me.lbl_companyname.Text = ".."
        '
        'lbl_branchname
        '
        Me.lbl_branchname.Name = "lbl_branchname"
        Me.lbl_branchname.Size = New System.Drawing.Size(15, 37)
        Me.lbl_branchname.Text = ".."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 40)
        '
        'lbl_license_remain
        '
        Me.lbl_license_remain.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lbl_license_remain.Name = "lbl_license_remain"
        Me.lbl_license_remain.Size = New System.Drawing.Size(14, 37)
        Me.lbl_license_remain.Text = "0"
        '
        'btn_activate_license
        '
        Me.btn_activate_license.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_activate_license.Image = My.Resources.Resources.activate24
        Me.btn_activate_license.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_activate_license.Margin = New System.Windows.Forms.Padding(4, 1, 0, 2)
        Me.btn_activate_license.Name = "btn_activate_license"
        Me.btn_activate_license.Size = New System.Drawing.Size(114, 37)
        Me.btn_activate_license.Text = "Remain License"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton1.Image = My.Resources.Resources.activate24
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Margin = New System.Windows.Forms.Padding(4, 1, 0, 2)
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(108, 37)
        Me.ToolStripButton1.Text = "Check Update"
        Me.ToolStripButton1.Visible = False
        '
        'btn_about_us
        '
        Me.btn_about_us.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_about_us.Image = My.Resources.Resources.aboutus24
        Me.btn_about_us.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_about_us.Margin = New System.Windows.Forms.Padding(4, 1, 0, 2)
        Me.btn_about_us.Name = "btn_about_us"
        Me.btn_about_us.Size = New System.Drawing.Size(84, 37)
        Me.btn_about_us.Text = "About US"
        '
        'shellBodyLayout
        '
        Me.shellBodyLayout.ColumnCount = 2
        Me.shellBodyLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 224.0!))
        Me.shellBodyLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.shellBodyLayout.Controls.Add(Me.GroupBox1, 0, 0)
        Me.shellBodyLayout.Controls.Add(Me.GroupBox2, 1, 0)
        Me.shellBodyLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.shellBodyLayout.Location = New System.Drawing.Point(8, 62)
        Me.shellBodyLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.shellBodyLayout.Name = "shellBodyLayout"
        Me.shellBodyLayout.RowCount = 1
        Me.shellBodyLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.shellBodyLayout.Size = New System.Drawing.Size(1008, 638)
        Me.shellBodyLayout.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.GroupBox1.BodyBackColor = System.Drawing.Color.White
        '
        'GroupBox1.BodyPanel
        '
        Me.GroupBox1.BodyPanel.BackColor = System.Drawing.Color.White
        Me.GroupBox1.BodyPanel.Controls.Add(Me.fl_main)
        Me.GroupBox1.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.GroupBox1.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.BodyPanel.Name = "contentPanel"
        Me.GroupBox1.BodyPanel.Size = New System.Drawing.Size(202, 594)
        Me.GroupBox1.BodyPanel.TabIndex = 1
        Me.GroupBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GroupBox1.CardBackColor = System.Drawing.Color.White
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(216, 638)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.Title = "Modules"
        Me.GroupBox1.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'fl_main
        '
        Me.fl_main.AutoScroll = True
        Me.fl_main.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.fl_main.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fl_main.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.fl_main.Location = New System.Drawing.Point(0, 0)
        Me.fl_main.Margin = New System.Windows.Forms.Padding(0)
        Me.fl_main.Name = "fl_main"
        Me.fl_main.Padding = New System.Windows.Forms.Padding(4)
        Me.fl_main.Size = New System.Drawing.Size(202, 594)
        Me.fl_main.TabIndex = 0
        Me.fl_main.WrapContents = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.GroupBox2.BodyBackColor = System.Drawing.Color.White
        '
        'GroupBox2.BodyPanel
        '
        Me.GroupBox2.BodyPanel.BackColor = System.Drawing.Color.White
        Me.GroupBox2.BodyPanel.Controls.Add(Me.pnl_baisc_dash_board)
        Me.GroupBox2.BodyPanel.Controls.Add(Me.fl_details)
        Me.GroupBox2.BodyPanel.Controls.Add(Me.pnl_sub)
        Me.GroupBox2.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.GroupBox2.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.BodyPanel.Name = "contentPanel"
        Me.GroupBox2.BodyPanel.Size = New System.Drawing.Size(770, 594)
        Me.GroupBox2.BodyPanel.TabIndex = 1
        Me.GroupBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GroupBox2.CardBackColor = System.Drawing.Color.White
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.GroupBox2.Location = New System.Drawing.Point(224, 0)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(784, 638)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.Title = "Sub Modules"
        Me.GroupBox2.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'pnl_baisc_dash_board
        '
        Me.pnl_baisc_dash_board.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.pnl_baisc_dash_board.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_baisc_dash_board.Location = New System.Drawing.Point(0, 50)
        Me.pnl_baisc_dash_board.Margin = New System.Windows.Forms.Padding(0)
        Me.pnl_baisc_dash_board.Name = "pnl_baisc_dash_board"
        Me.pnl_baisc_dash_board.Size = New System.Drawing.Size(770, 544)
        Me.pnl_baisc_dash_board.TabIndex = 2
        Me.pnl_baisc_dash_board.Visible = False
        '
        'fl_details
        '
        Me.fl_details.AutoScroll = True
        Me.fl_details.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.fl_details.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fl_details.Location = New System.Drawing.Point(0, 50)
        Me.fl_details.Margin = New System.Windows.Forms.Padding(0)
        Me.fl_details.Name = "fl_details"
        Me.fl_details.Padding = New System.Windows.Forms.Padding(8)
        Me.fl_details.Size = New System.Drawing.Size(770, 544)
        Me.fl_details.TabIndex = 1
        '
        'pnl_sub
        '
        Me.pnl_sub.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.pnl_sub.Controls.Add(Me.fl_sub)
        Me.pnl_sub.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl_sub.Location = New System.Drawing.Point(0, 0)
        Me.pnl_sub.Margin = New System.Windows.Forms.Padding(0)
        Me.pnl_sub.Name = "pnl_sub"
        Me.pnl_sub.Padding = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.pnl_sub.Size = New System.Drawing.Size(770, 50)
        Me.pnl_sub.TabIndex = 0
        '
        'fl_sub
        '
        Me.fl_sub.AutoScroll = True
        Me.fl_sub.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.fl_sub.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fl_sub.Location = New System.Drawing.Point(0, 0)
        Me.fl_sub.Margin = New System.Windows.Forms.Padding(0)
        Me.fl_sub.Name = "fl_sub"
        Me.fl_sub.Size = New System.Drawing.Size(770, 42)
        Me.fl_sub.TabIndex = 0
        Me.fl_sub.WrapContents = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.pic_logo)
        Me.Panel4.Controls.Add(Me.lbl_posid)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.lbl_servername)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(8, 708)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1008, 52)
        Me.Panel4.TabIndex = 2
        '
        'pic_logo
        '
        Me.pic_logo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.pic_logo.Dock = System.Windows.Forms.DockStyle.Left
        Me.pic_logo.Location = New System.Drawing.Point(0, 0)
        Me.pic_logo.Name = "pic_logo"
        Me.pic_logo.Size = New System.Drawing.Size(156, 50)
        Me.pic_logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pic_logo.TabIndex = 1
        Me.pic_logo.TabStop = False
        '
        'lbl_posid
        '
        Me.lbl_posid.AutoSize = True
        Me.lbl_posid.BackColor = System.Drawing.Color.Transparent
        Me.lbl_posid.Location = New System.Drawing.Point(252, 9)
        Me.lbl_posid.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_posid.Name = "lbl_posid"
        Me.lbl_posid.Size = New System.Drawing.Size(82, 13)
        Me.lbl_posid.TabIndex = 7
        Me.lbl_posid.Text = "Compnay Name"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(174, 9)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Pos ID"
        '
        'lbl_servername
        '
        Me.lbl_servername.AutoSize = True
        Me.lbl_servername.BackColor = System.Drawing.Color.Transparent
        Me.lbl_servername.Location = New System.Drawing.Point(252, 31)
        Me.lbl_servername.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_servername.Name = "lbl_servername"
        Me.lbl_servername.Size = New System.Drawing.Size(82, 13)
        Me.lbl_servername.TabIndex = 4
        Me.lbl_servername.Text = "Compnay Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(174, 31)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Server"
        '
        'BackgroundWorker1
        '
        '
        'frmfirst
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.Controls.Add(Me.shellLayoutRoot)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.MinimumSize = New System.Drawing.Size(1024, 768)
        Me.Name = "frmfirst"
        Me.Text = "MAX Solutions"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.shellLayoutRoot.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.shellBodyLayout.ResumeLayout(False)
        Me.GroupBox1.BodyPanel.ResumeLayout(False)
        Me.GroupBox2.BodyPanel.ResumeLayout(False)
        Me.pnl_sub.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.pic_logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents shellLayoutRoot As TableLayoutPanel
    Friend WithEvents shellBodyLayout As TableLayoutPanel
    Friend WithEvents pnl_sub As Panel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents lbl_servername As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents lbl_posid As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents GroupBox1 As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents GroupBox2 As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents fl_main As FlowLayoutPanel
    Friend WithEvents fl_sub As FlowLayoutPanel
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btn_activate_license As ToolStripButton
    Friend WithEvents btn_about_us As ToolStripButton
    Friend WithEvents Timer1 As Timer
    Friend WithEvents lbl_user_name As ToolStripDropDownButton
    Friend WithEvents btn_change_language As ToolStripMenuItem
    Friend WithEvents ChangeUserToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LogOutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ChangePasswordToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents lbl_companyname As ToolStripLabel
    Friend WithEvents lbl_branchname As ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents lbl_license_remain As ToolStripLabel
    Friend WithEvents ToolStripButton1 As ToolStripButton

    Friend WithEvents fl_details As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnl_baisc_dash_board As System.Windows.Forms.Panel
    Friend WithEvents pic_logo As PictureBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolTip1 As ToolTip


End Class
