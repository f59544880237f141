<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EnqStock_in_Hand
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ComboBox74 = New System.Windows.Forms.ComboBox()
        Me.ComboBox111 = New System.Windows.Forms.ComboBox()
        Me.SSIZE = New System.Windows.Forms.TextBox()
        Me.SIDE = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.brandname = New System.Windows.Forms.TextBox()
        Me.brand = New System.Windows.Forms.TextBox()
        Me.sizename = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmb_loc = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmb_branch = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtitemname = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtitem = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboBox74
        '
        Me.ComboBox74.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ComboBox74.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBox74.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox74.FormattingEnabled = True
        Me.ComboBox74.Items.AddRange(New Object() {"+10.00", "+9.75", "+9.50", "+9.25", "+9.00", "+8.75", "+8.50", "+8.25", "+8.00", "+7.75", "+7.50", "+7.25", "+7.00", "+6.75", "+6.50", "+6.25", "+6.00", "+5.75", "+5.50", "+5.25", "+5.00", "+4.75", "+4.50", "+4.25", "+4.00", "+3.75", "+3.50", "+3.25", "+3.00", "+2.75", "+2.50", "+2.25", "+2.00", "+1.75", "+1.50", "+1.25", "+1.00", "+0.75", "+0.50", "+0.25", "0.00", "-0.25", "-0.50", "-0.75", "-1.00", "-1.25", "-1.50", "-1.75", "-2.00", "-2.25", "-2.50", "-2.75", "-3.00", "-3.25", "-3.50", "-3.75", "-4.00", "-4.25", "-4.50", "-4.75", "-5.00", "-5.25", "-5.50", "-5.75", "-6.00", "-6.25", "-6.50", "-6.75", "-7.00", "-7.25", "-7.50", "-7.75", "-8.00", "-8.25", "-8.50", "-8.75", "-9.00", "-9.25", "-9.50", "-9.75", "-10.00"})
        Me.ComboBox74.Location = New System.Drawing.Point(2021, 199)
        Me.ComboBox74.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ComboBox74.Name = "ComboBox74"
        Me.ComboBox74.Size = New System.Drawing.Size(151, 25)
        Me.ComboBox74.TabIndex = 168
        Me.ComboBox74.Tag = "SPH"
        Me.ComboBox74.Visible = False
        '
        'ComboBox111
        '
        Me.ComboBox111.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ComboBox111.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBox111.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox111.FormattingEnabled = True
        Me.ComboBox111.Items.AddRange(New Object() {"+25.00", "+24.75", "+24.50", "+24.25", "+24.00", "+23.75", "+23.50", "+23.25", "+23.00", "+22.75", "+22.50", "+22.25", "+22.00", "+21.75", "+21.50", "+21.25", "+21.00", "+20.75", "+20.50", "+20.25", "+20.00", "+19.75", "+19.50", "+19.25", "+19.00", "+18.75", "+18.50", "+18.25", "+18.00", "+17.75", "+17.50", "+17.25", "+17.00", "+16.75", "+16.50", "+16.25", "+16.00", "+15.75", "+15.50", "+15.25", "+15.00", "+14.75", "+14.50", "+14.25", "+14.00", "+13.75", "+13.50", "+13.25", "+13.00", "+12.75", "+12.50", "+12.25", "+12.00", "+11.75", "+11.50", "+11.25", "+11.00", "+10.75", "+10.50", "+10.25", "+10.00", "+9.75", "+9.50", "+9.25", "+9.00", "+8.75", "+8.50", "+8.25", "+8.00", "+7.75", "+7.50", "+7.25", "+7.00", "+6.75", "+6.50", "+6.25", "+6.00", "+5.75", "+5.50", "+5.25", "+5.00", "+4.75", "+4.50", "+4.25", "+4.00", "+3.75", "+3.50", "+3.25", "+3.00", "+2.75", "+2.50", "+2.25", "+2.00", "+1.75", "+1.50", "+1.25", "+1.00", "+0.75", "+0.50", "+0.25", "0.00", "-0.25", "-0.50", "-0.75", "-1.00", "-1.25", "-1.50", "-1.75", "-2.00", "-2.25", "-2.50", "-2.75", "-3.00", "-3.25", "-3.50", "-3.75", "-4.00", "-4.25", "-4.50", "-4.75", "-5.00", "-5.25", "-5.50", "-5.75", "-6.00", "-6.25", "-6.50", "-6.75", "-7.00", "-7.25", "-7.50", "-7.75", "-8.00", "-8.25", "-8.50", "-8.75", "-9.00", "-9.25", "-9.50", "-9.75", "-10.00", "-10.25", "-10.50", "-10.75", "-11.00", "-11.25", "-11.50", "-11.75", "-12.00", "-12.25", "-12.50", "-12.75", "-13.00", "-13.25", "-13.50", "-13.75", "-14.00", "-14.25", "-14.50", "-14.75", "-15.00", "-15.25", "-15.50", "-15.75", "-16.00", "-16.25", "-16.50", "-16.75", "-17.00", "-17.25", "-17.50", "-17.75", "-18.00", "-18.25", "-18.50", "-18.75", "-19.00", "-19.25", "-19.50", "-19.75", "-20.00", "-20.25", "-20.50", "-20.75", "-21.00", "-21.25", "-21.50", "-21.75", "-22.00", "-22.25", "-22.50", "-22.75", "-23.00", "-23.25", "-23.50", "-23.75", "-24.00", "-24.25", "-24.50", "-24.75", "-25.00"})
        Me.ComboBox111.Location = New System.Drawing.Point(1809, 201)
        Me.ComboBox111.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ComboBox111.Name = "ComboBox111"
        Me.ComboBox111.Size = New System.Drawing.Size(161, 25)
        Me.ComboBox111.TabIndex = 165
        Me.ComboBox111.Tag = "SPH"
        Me.ComboBox111.Visible = False
        '
        'SSIZE
        '
        Me.SSIZE.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.SSIZE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSIZE.Location = New System.Drawing.Point(1809, 169)
        Me.SSIZE.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SSIZE.Name = "SSIZE"
        Me.SSIZE.Size = New System.Drawing.Size(161, 24)
        Me.SSIZE.TabIndex = 162
        Me.SSIZE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.SSIZE.Visible = False
        '
        'SIDE
        '
        Me.SIDE.BackColor = System.Drawing.Color.White
        Me.SIDE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SIDE.Location = New System.Drawing.Point(1809, 234)
        Me.SIDE.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SIDE.Name = "SIDE"
        Me.SIDE.Size = New System.Drawing.Size(161, 24)
        Me.SIDE.TabIndex = 171
        Me.SIDE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.SIDE.Visible = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(1984, 203)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(32, 21)
        Me.Label19.TabIndex = 179
        Me.Label19.Text = "Cyl"
        Me.Label19.Visible = False
        '
        'brandname
        '
        Me.brandname.BackColor = System.Drawing.Color.LightGray
        Me.brandname.Location = New System.Drawing.Point(2021, 138)
        Me.brandname.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.brandname.Name = "brandname"
        Me.brandname.ReadOnly = True
        Me.brandname.Size = New System.Drawing.Size(151, 22)
        Me.brandname.TabIndex = 166
        Me.brandname.TabStop = False
        Me.brandname.Visible = False
        '
        'brand
        '
        Me.brand.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.brand.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.brand.Location = New System.Drawing.Point(1809, 138)
        Me.brand.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.brand.Name = "brand"
        Me.brand.Size = New System.Drawing.Size(161, 24)
        Me.brand.TabIndex = 159
        Me.brand.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.brand.Visible = False
        '
        'sizename
        '
        Me.sizename.BackColor = System.Drawing.Color.LightGray
        Me.sizename.Location = New System.Drawing.Point(2021, 169)
        Me.sizename.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.sizename.Name = "sizename"
        Me.sizename.ReadOnly = True
        Me.sizename.Size = New System.Drawing.Size(151, 22)
        Me.sizename.TabIndex = 167
        Me.sizename.TabStop = False
        Me.sizename.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.cmb_loc)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cmb_branch)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtitemname)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtitem)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 15)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(848, 149)
        Me.GroupBox1.TabIndex = 65
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Search Filters"
        '
        'cmb_loc
        '
        Me.cmb_loc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_loc.FormattingEnabled = True
        Me.cmb_loc.Location = New System.Drawing.Point(141, 91)
        Me.cmb_loc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmb_loc.Name = "cmb_loc"
        Me.cmb_loc.Size = New System.Drawing.Size(409, 24)
        Me.cmb_loc.TabIndex = 79
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 95)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 17)
        Me.Label2.TabIndex = 78
        Me.Label2.Text = "Location"
        '
        'cmb_branch
        '
        Me.cmb_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch.FormattingEnabled = True
        Me.cmb_branch.Location = New System.Drawing.Point(141, 57)
        Me.cmb_branch.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmb_branch.Name = "cmb_branch"
        Me.cmb_branch.Size = New System.Drawing.Size(409, 24)
        Me.cmb_branch.TabIndex = 77
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 62)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 17)
        Me.Label1.TabIndex = 76
        Me.Label1.Text = "Branch"
        '
        'txtitemname
        '
        Me.txtitemname.BackColor = System.Drawing.Color.LightGray
        Me.txtitemname.Location = New System.Drawing.Point(289, 25)
        Me.txtitemname.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtitemname.Name = "txtitemname"
        Me.txtitemname.ReadOnly = True
        Me.txtitemname.Size = New System.Drawing.Size(261, 22)
        Me.txtitemname.TabIndex = 68
        Me.txtitemname.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 30)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 17)
        Me.Label5.TabIndex = 67
        Me.Label5.Text = "Item Code"
        '
        'txtitem
        '
        Me.txtitem.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtitem.Location = New System.Drawing.Point(141, 25)
        Me.txtitem.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtitem.Name = "txtitem"
        Me.txtitem.Size = New System.Drawing.Size(141, 22)
        Me.txtitem.TabIndex = 66
        Me.txtitem.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.BackColor = System.Drawing.Color.Transparent
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button2.Location = New System.Drawing.Point(684, 450)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(180, 46)
        Me.Button2.TabIndex = 18
        Me.Button2.Text = "Load Stock Details"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.BackColor = System.Drawing.Color.Transparent
        Me.Button4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button4.Location = New System.Drawing.Point(397, 450)
        Me.Button4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(180, 46)
        Me.Button4.TabIndex = 196
        Me.Button4.Text = "Print"
        Me.Button4.UseVisualStyleBackColor = False
        Me.Button4.Visible = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.Location = New System.Drawing.Point(15, 450)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(180, 46)
        Me.Button1.TabIndex = 19
        Me.Button1.Text = "Cancel"
        Me.Button1.UseVisualStyleBackColor = False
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
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(16, 187)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.Size = New System.Drawing.Size(848, 256)
        Me.DataGridView1.TabIndex = 64
        Me.DataGridView1.TabStop = False
        '
        'EnqStock_in_Hand
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(880, 511)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.ComboBox74)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ComboBox111)
        Me.Controls.Add(Me.SSIZE)
        Me.Controls.Add(Me.SIDE)
        Me.Controls.Add(Me.sizename)
        Me.Controls.Add(Me.brand)
        Me.Controls.Add(Me.brandname)
        Me.Controls.Add(Me.Label19)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.MaximizeBox = False
        Me.Name = "EnqStock_in_Hand"
        Me.Text = "Stock On Hand Enq"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtitemname As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtitem As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox74 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox111 As System.Windows.Forms.ComboBox
    Friend WithEvents SSIZE As System.Windows.Forms.TextBox
    Friend WithEvents SIDE As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents brandname As System.Windows.Forms.TextBox
    Friend WithEvents brand As System.Windows.Forms.TextBox
    Friend WithEvents sizename As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents cmb_branch As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmb_loc As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
