<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_opt_cust_history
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
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btn_save = New System.Windows.Forms.Button()
        Me.pnl_left = New System.Windows.Forms.Panel()
        Me.btn_item_left = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.left_near_pd = New System.Windows.Forms.TextBox()
        Me.left_far_pd = New System.Windows.Forms.TextBox()
        Me.txt_item_left = New System.Windows.Forms.TextBox()
        Me.left_dia = New System.Windows.Forms.TextBox()
        Me.txt_item_l_name = New System.Windows.Forms.TextBox()
        Me.left_add = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.left_axis = New System.Windows.Forms.TextBox()
        Me.left_sphere = New System.Windows.Forms.TextBox()
        Me.left_cyl = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnl_right = New System.Windows.Forms.Panel()
        Me.btn_item_right = New System.Windows.Forms.Button()
        Me.right_newr_pd = New System.Windows.Forms.TextBox()
        Me.txt_item_right = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_item_r_name = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.right_far_pd = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.right_sphere = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.right_dia = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.right_cyl = New System.Windows.Forms.TextBox()
        Me.right_add = New System.Windows.Forms.TextBox()
        Me.right_axis = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnl_left.SuspendLayout()
        Me.pnl_right.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button3.Location = New System.Drawing.Point(493, 16)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(119, 32)
        Me.Button3.TabIndex = 90
        Me.Button3.Text = "Find Customer"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txt_cust_code
        '
        Me.txt_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_cust_code.ForeColor = System.Drawing.Color.Black
        Me.txt_cust_code.Location = New System.Drawing.Point(111, 22)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.Size = New System.Drawing.Size(114, 20)
        Me.txt_cust_code.TabIndex = 87
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(19, 26)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 13)
        Me.Label8.TabIndex = 88
        Me.Label8.Text = "Customer"
        '
        'txt_cust_name
        '
        Me.txt_cust_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_cust_name.Location = New System.Drawing.Point(227, 22)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.ReadOnly = True
        Me.txt_cust_name.Size = New System.Drawing.Size(263, 20)
        Me.txt_cust_name.TabIndex = 89
        Me.txt_cust_name.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.txt_cust_code)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txt_cust_name)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(832, 54)
        Me.GroupBox1.TabIndex = 91
        Me.GroupBox1.TabStop = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Image = My.Resources.Resources.Printer
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(702, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(119, 32)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Print"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(12, 72)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowTemplate.Height = 35
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(244, 334)
        Me.DataGridView1.TabIndex = 92
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.btn_save)
        Me.Panel1.Controls.Add(Me.pnl_left)
        Me.Panel1.Controls.Add(Me.pnl_right)
        Me.Panel1.Location = New System.Drawing.Point(262, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(583, 333)
        Me.Panel1.TabIndex = 93
        '
        'btn_save
        '
        Me.btn_save.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_save.Location = New System.Drawing.Point(449, 284)
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(119, 28)
        Me.btn_save.TabIndex = 4
        Me.btn_save.Text = "Edit"
        Me.btn_save.UseVisualStyleBackColor = True
        '
        'pnl_left
        '
        Me.pnl_left.Controls.Add(Me.btn_item_left)
        Me.pnl_left.Controls.Add(Me.Label1)
        Me.pnl_left.Controls.Add(Me.Label2)
        Me.pnl_left.Controls.Add(Me.Label3)
        Me.pnl_left.Controls.Add(Me.Label4)
        Me.pnl_left.Controls.Add(Me.Label6)
        Me.pnl_left.Controls.Add(Me.Label11)
        Me.pnl_left.Controls.Add(Me.Label19)
        Me.pnl_left.Controls.Add(Me.left_near_pd)
        Me.pnl_left.Controls.Add(Me.left_far_pd)
        Me.pnl_left.Controls.Add(Me.txt_item_left)
        Me.pnl_left.Controls.Add(Me.left_dia)
        Me.pnl_left.Controls.Add(Me.txt_item_l_name)
        Me.pnl_left.Controls.Add(Me.left_add)
        Me.pnl_left.Controls.Add(Me.Label15)
        Me.pnl_left.Controls.Add(Me.left_axis)
        Me.pnl_left.Controls.Add(Me.left_sphere)
        Me.pnl_left.Controls.Add(Me.left_cyl)
        Me.pnl_left.Controls.Add(Me.Label5)
        Me.pnl_left.Location = New System.Drawing.Point(6, 102)
        Me.pnl_left.Name = "pnl_left"
        Me.pnl_left.Size = New System.Drawing.Size(564, 96)
        Me.pnl_left.TabIndex = 3
        '
        'btn_item_left
        '
        Me.btn_item_left.Image = My.Resources.Resources.icons8_search_16
        Me.btn_item_left.Location = New System.Drawing.Point(450, 4)
        Me.btn_item_left.Name = "btn_item_left"
        Me.btn_item_left.Size = New System.Drawing.Size(36, 24)
        Me.btn_item_left.TabIndex = 30
        Me.btn_item_left.UseVisualStyleBackColor = True
        Me.btn_item_left.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(462, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Near PD"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(399, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Far PD"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(341, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(22, 13)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Dia"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(272, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(26, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Add"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(205, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(27, 13)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Axis"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(141, 44)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(22, 13)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Cyl"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(64, 44)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(41, 13)
        Me.Label19.TabIndex = 23
        Me.Label19.Text = "Sphere"
        '
        'left_near_pd
        '
        Me.left_near_pd.Location = New System.Drawing.Point(459, 60)
        Me.left_near_pd.MaxLength = 6
        Me.left_near_pd.Name = "left_near_pd"
        Me.left_near_pd.ReadOnly = True
        Me.left_near_pd.Size = New System.Drawing.Size(57, 20)
        Me.left_near_pd.TabIndex = 6
        '
        'left_far_pd
        '
        Me.left_far_pd.Location = New System.Drawing.Point(392, 60)
        Me.left_far_pd.MaxLength = 6
        Me.left_far_pd.Name = "left_far_pd"
        Me.left_far_pd.ReadOnly = True
        Me.left_far_pd.Size = New System.Drawing.Size(57, 20)
        Me.left_far_pd.TabIndex = 5
        '
        'txt_item_left
        '
        Me.txt_item_left.ForeColor = System.Drawing.Color.Black
        Me.txt_item_left.Location = New System.Drawing.Point(106, 6)
        Me.txt_item_left.Name = "txt_item_left"
        Me.txt_item_left.ReadOnly = True
        Me.txt_item_left.Size = New System.Drawing.Size(114, 20)
        Me.txt_item_left.TabIndex = 7
        '
        'left_dia
        '
        Me.left_dia.Location = New System.Drawing.Point(325, 60)
        Me.left_dia.MaxLength = 6
        Me.left_dia.Name = "left_dia"
        Me.left_dia.ReadOnly = True
        Me.left_dia.Size = New System.Drawing.Size(57, 20)
        Me.left_dia.TabIndex = 4
        '
        'txt_item_l_name
        '
        Me.txt_item_l_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_item_l_name.Location = New System.Drawing.Point(222, 6)
        Me.txt_item_l_name.Name = "txt_item_l_name"
        Me.txt_item_l_name.ReadOnly = True
        Me.txt_item_l_name.Size = New System.Drawing.Size(227, 20)
        Me.txt_item_l_name.TabIndex = 2
        Me.txt_item_l_name.TabStop = False
        '
        'left_add
        '
        Me.left_add.Location = New System.Drawing.Point(258, 60)
        Me.left_add.MaxLength = 6
        Me.left_add.Name = "left_add"
        Me.left_add.ReadOnly = True
        Me.left_add.Size = New System.Drawing.Size(57, 20)
        Me.left_add.TabIndex = 3
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(14, 10)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(78, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Lens Type Left"
        '
        'left_axis
        '
        Me.left_axis.Location = New System.Drawing.Point(191, 60)
        Me.left_axis.MaxLength = 6
        Me.left_axis.Name = "left_axis"
        Me.left_axis.ReadOnly = True
        Me.left_axis.Size = New System.Drawing.Size(57, 20)
        Me.left_axis.TabIndex = 2
        '
        'left_sphere
        '
        Me.left_sphere.Location = New System.Drawing.Point(57, 60)
        Me.left_sphere.MaxLength = 6
        Me.left_sphere.Name = "left_sphere"
        Me.left_sphere.ReadOnly = True
        Me.left_sphere.Size = New System.Drawing.Size(57, 20)
        Me.left_sphere.TabIndex = 0
        '
        'left_cyl
        '
        Me.left_cyl.Location = New System.Drawing.Point(124, 60)
        Me.left_cyl.MaxLength = 6
        Me.left_cyl.Name = "left_cyl"
        Me.left_cyl.ReadOnly = True
        Me.left_cyl.Size = New System.Drawing.Size(57, 20)
        Me.left_cyl.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Left"
        '
        'pnl_right
        '
        Me.pnl_right.Controls.Add(Me.btn_item_right)
        Me.pnl_right.Controls.Add(Me.right_newr_pd)
        Me.pnl_right.Controls.Add(Me.txt_item_right)
        Me.pnl_right.Controls.Add(Me.Label9)
        Me.pnl_right.Controls.Add(Me.txt_item_r_name)
        Me.pnl_right.Controls.Add(Me.Label12)
        Me.pnl_right.Controls.Add(Me.right_far_pd)
        Me.pnl_right.Controls.Add(Me.Label10)
        Me.pnl_right.Controls.Add(Me.Label14)
        Me.pnl_right.Controls.Add(Me.Label13)
        Me.pnl_right.Controls.Add(Me.right_sphere)
        Me.pnl_right.Controls.Add(Me.Label16)
        Me.pnl_right.Controls.Add(Me.right_dia)
        Me.pnl_right.Controls.Add(Me.Label17)
        Me.pnl_right.Controls.Add(Me.Label7)
        Me.pnl_right.Controls.Add(Me.Label18)
        Me.pnl_right.Controls.Add(Me.right_cyl)
        Me.pnl_right.Controls.Add(Me.right_add)
        Me.pnl_right.Controls.Add(Me.right_axis)
        Me.pnl_right.Location = New System.Drawing.Point(6, 8)
        Me.pnl_right.Name = "pnl_right"
        Me.pnl_right.Size = New System.Drawing.Size(564, 88)
        Me.pnl_right.TabIndex = 0
        '
        'btn_item_right
        '
        Me.btn_item_right.Image = My.Resources.Resources.icons8_search_16
        Me.btn_item_right.Location = New System.Drawing.Point(450, 2)
        Me.btn_item_right.Name = "btn_item_right"
        Me.btn_item_right.Size = New System.Drawing.Size(36, 24)
        Me.btn_item_right.TabIndex = 23
        Me.btn_item_right.UseVisualStyleBackColor = True
        Me.btn_item_right.Visible = False
        '
        'right_newr_pd
        '
        Me.right_newr_pd.Location = New System.Drawing.Point(459, 53)
        Me.right_newr_pd.MaxLength = 6
        Me.right_newr_pd.Name = "right_newr_pd"
        Me.right_newr_pd.ReadOnly = True
        Me.right_newr_pd.Size = New System.Drawing.Size(57, 20)
        Me.right_newr_pd.TabIndex = 8
        '
        'txt_item_right
        '
        Me.txt_item_right.ForeColor = System.Drawing.Color.Black
        Me.txt_item_right.Location = New System.Drawing.Point(106, 4)
        Me.txt_item_right.Name = "txt_item_right"
        Me.txt_item_right.ReadOnly = True
        Me.txt_item_right.Size = New System.Drawing.Size(114, 20)
        Me.txt_item_right.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(462, 37)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Near PD"
        '
        'txt_item_r_name
        '
        Me.txt_item_r_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_item_r_name.Location = New System.Drawing.Point(222, 4)
        Me.txt_item_r_name.Name = "txt_item_r_name"
        Me.txt_item_r_name.ReadOnly = True
        Me.txt_item_r_name.Size = New System.Drawing.Size(227, 20)
        Me.txt_item_r_name.TabIndex = 2
        Me.txt_item_r_name.TabStop = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(399, 37)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(39, 13)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "Far PD"
        '
        'right_far_pd
        '
        Me.right_far_pd.Location = New System.Drawing.Point(392, 53)
        Me.right_far_pd.MaxLength = 6
        Me.right_far_pd.Name = "right_far_pd"
        Me.right_far_pd.ReadOnly = True
        Me.right_far_pd.Size = New System.Drawing.Size(57, 20)
        Me.right_far_pd.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(341, 37)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(22, 13)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Dia"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(11, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(84, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Lens Type Right"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(272, 37)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(26, 13)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "Add"
        '
        'right_sphere
        '
        Me.right_sphere.Location = New System.Drawing.Point(57, 53)
        Me.right_sphere.MaxLength = 6
        Me.right_sphere.Name = "right_sphere"
        Me.right_sphere.ReadOnly = True
        Me.right_sphere.Size = New System.Drawing.Size(57, 20)
        Me.right_sphere.TabIndex = 2
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(205, 37)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(27, 13)
        Me.Label16.TabIndex = 18
        Me.Label16.Text = "Axis"
        '
        'right_dia
        '
        Me.right_dia.Location = New System.Drawing.Point(325, 53)
        Me.right_dia.MaxLength = 6
        Me.right_dia.Name = "right_dia"
        Me.right_dia.ReadOnly = True
        Me.right_dia.Size = New System.Drawing.Size(57, 20)
        Me.right_dia.TabIndex = 6
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(141, 37)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(22, 13)
        Me.Label17.TabIndex = 17
        Me.Label17.Text = "Cyl"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 57)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Right"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(64, 37)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(41, 13)
        Me.Label18.TabIndex = 16
        Me.Label18.Text = "Sphere"
        '
        'right_cyl
        '
        Me.right_cyl.Location = New System.Drawing.Point(124, 53)
        Me.right_cyl.MaxLength = 6
        Me.right_cyl.Name = "right_cyl"
        Me.right_cyl.ReadOnly = True
        Me.right_cyl.Size = New System.Drawing.Size(57, 20)
        Me.right_cyl.TabIndex = 3
        '
        'right_add
        '
        Me.right_add.Location = New System.Drawing.Point(258, 53)
        Me.right_add.MaxLength = 6
        Me.right_add.Name = "right_add"
        Me.right_add.ReadOnly = True
        Me.right_add.Size = New System.Drawing.Size(57, 20)
        Me.right_add.TabIndex = 5
        '
        'right_axis
        '
        Me.right_axis.Location = New System.Drawing.Point(191, 53)
        Me.right_axis.MaxLength = 6
        Me.right_axis.Name = "right_axis"
        Me.right_axis.ReadOnly = True
        Me.right_axis.Size = New System.Drawing.Size(57, 20)
        Me.right_axis.TabIndex = 4
        '
        'frm_opt_cust_history
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(856, 418)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frm_opt_cust_history"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Optical History"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.pnl_left.ResumeLayout(False)
        Me.pnl_left.PerformLayout()
        Me.pnl_right.ResumeLayout(False)
        Me.pnl_right.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txt_cust_code As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_cust_name As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnl_left As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents left_near_pd As System.Windows.Forms.TextBox
    Friend WithEvents left_far_pd As System.Windows.Forms.TextBox
    Friend WithEvents txt_item_left As System.Windows.Forms.TextBox
    Friend WithEvents left_dia As System.Windows.Forms.TextBox
    Friend WithEvents txt_item_l_name As System.Windows.Forms.TextBox
    Friend WithEvents left_add As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents left_axis As System.Windows.Forms.TextBox
    Friend WithEvents left_sphere As System.Windows.Forms.TextBox
    Friend WithEvents left_cyl As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pnl_right As System.Windows.Forms.Panel
    Friend WithEvents right_newr_pd As System.Windows.Forms.TextBox
    Friend WithEvents txt_item_right As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_item_r_name As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents right_far_pd As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents right_sphere As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents right_dia As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents right_cyl As System.Windows.Forms.TextBox
    Friend WithEvents right_add As System.Windows.Forms.TextBox
    Friend WithEvents right_axis As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btn_save As System.Windows.Forms.Button
    Friend WithEvents btn_item_right As System.Windows.Forms.Button
    Friend WithEvents btn_item_left As System.Windows.Forms.Button
End Class
