<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Items_HelpBarcode
    Inherits System.Windows.Forms.Form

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
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnclose = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rd_supp_code = New System.Windows.Forms.RadioButton()
        Me.rd_all = New System.Windows.Forms.RadioButton()
        Me.rdb = New System.Windows.Forms.RadioButton()
        Me.rn = New System.Windows.Forms.RadioButton()
        Me.rc = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXTFIND = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.txt_supp_code = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_supp_name = New System.Windows.Forms.TextBox()
        Me.btn_find = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnclose
        '
        Me.btnclose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnclose.BackColor = System.Drawing.SystemColors.Control
        Me.btnclose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnclose.ForeColor = System.Drawing.Color.Black
        Me.btnclose.Location = New System.Drawing.Point(309, 460)
        Me.btnclose.Name = "btnclose"
        Me.btnclose.Size = New System.Drawing.Size(96, 30)
        Me.btnclose.TabIndex = 66
        Me.btnclose.Text = "Cancel"
        Me.btnclose.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GroupBox2.Controls.Add(Me.rd_supp_code)
        Me.GroupBox2.Controls.Add(Me.rd_all)
        Me.GroupBox2.Controls.Add(Me.rdb)
        Me.GroupBox2.Controls.Add(Me.rn)
        Me.GroupBox2.Controls.Add(Me.rc)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(224, 28)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(446, 49)
        Me.GroupBox2.TabIndex = 65
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Search By"
        '
        'rd_supp_code
        '
        Me.rd_supp_code.Appearance = System.Windows.Forms.Appearance.Button
        Me.rd_supp_code.BackColor = System.Drawing.Color.Transparent
        Me.rd_supp_code.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rd_supp_code.ForeColor = System.Drawing.Color.Black
        Me.rd_supp_code.Location = New System.Drawing.Point(322, 15)
        Me.rd_supp_code.Name = "rd_supp_code"
        Me.rd_supp_code.Size = New System.Drawing.Size(115, 30)
        Me.rd_supp_code.TabIndex = 5
        Me.rd_supp_code.Text = "List Of Supplier Code"
        Me.rd_supp_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rd_supp_code.UseVisualStyleBackColor = False
        '
        'rd_all
        '
        Me.rd_all.Appearance = System.Windows.Forms.Appearance.Button
        Me.rd_all.BackColor = System.Drawing.Color.Transparent
        Me.rd_all.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rd_all.Checked = True
        Me.rd_all.ForeColor = System.Drawing.Color.Black
        Me.rd_all.Location = New System.Drawing.Point(6, 15)
        Me.rd_all.Name = "rd_all"
        Me.rd_all.Size = New System.Drawing.Size(79, 30)
        Me.rd_all.TabIndex = 4
        Me.rd_all.TabStop = True
        Me.rd_all.Text = "Any"
        Me.rd_all.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rd_all.UseVisualStyleBackColor = False
        '
        'rdb
        '
        Me.rdb.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdb.BackColor = System.Drawing.Color.Transparent
        Me.rdb.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rdb.ForeColor = System.Drawing.Color.Black
        Me.rdb.Location = New System.Drawing.Point(243, 15)
        Me.rdb.Name = "rdb"
        Me.rdb.Size = New System.Drawing.Size(79, 30)
        Me.rdb.TabIndex = 3
        Me.rdb.Text = "Barcode"
        Me.rdb.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdb.UseVisualStyleBackColor = False
        '
        'rn
        '
        Me.rn.Appearance = System.Windows.Forms.Appearance.Button
        Me.rn.BackColor = System.Drawing.Color.Transparent
        Me.rn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rn.ForeColor = System.Drawing.Color.Black
        Me.rn.Location = New System.Drawing.Point(164, 15)
        Me.rn.Name = "rn"
        Me.rn.Size = New System.Drawing.Size(79, 30)
        Me.rn.TabIndex = 1
        Me.rn.Text = "Name"
        Me.rn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rn.UseVisualStyleBackColor = False
        '
        'rc
        '
        Me.rc.Appearance = System.Windows.Forms.Appearance.Button
        Me.rc.BackColor = System.Drawing.Color.Transparent
        Me.rc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rc.ForeColor = System.Drawing.Color.Black
        Me.rc.Location = New System.Drawing.Point(85, 15)
        Me.rc.Name = "rc"
        Me.rc.Size = New System.Drawing.Size(79, 30)
        Me.rc.TabIndex = 0
        Me.rc.Text = "Code"
        Me.rc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rc.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(227, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 13)
        Me.Label1.TabIndex = 63
        Me.Label1.Text = "Find"
        '
        'TXTFIND
        '
        Me.TXTFIND.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTFIND.Location = New System.Drawing.Point(278, 6)
        Me.TXTFIND.Name = "TXTFIND"
        Me.TXTFIND.Size = New System.Drawing.Size(255, 20)
        Me.TXTFIND.TabIndex = 62
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        DataGridViewCellStyle34.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle34.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle34
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridView1.Location = New System.Drawing.Point(224, 82)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(797, 372)
        Me.DataGridView1.TabIndex = 40
        '
        'Button1
        '
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(884, 1)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(123, 30)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Add New Item"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'btn_ok
        '
        Me.btn_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_ok.BackColor = System.Drawing.SystemColors.Control
        Me.btn_ok.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_ok.ForeColor = System.Drawing.Color.Black
        Me.btn_ok.Location = New System.Drawing.Point(925, 460)
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(96, 30)
        Me.btn_ok.TabIndex = 71
        Me.btn_ok.Text = "Select"
        Me.btn_ok.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button2.ForeColor = System.Drawing.Color.Black
        Me.Button2.Location = New System.Drawing.Point(411, 460)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(96, 30)
        Me.Button2.TabIndex = 72
        Me.Button2.Text = "Export"
        Me.Button2.UseVisualStyleBackColor = False
        Me.Button2.Visible = False
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown1.Location = New System.Drawing.Point(594, 465)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(57, 20)
        Me.NumericUpDown1.TabIndex = 73
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown1.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(513, 469)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 74
        Me.Label3.Text = "Record Count"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(655, 469)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(211, 13)
        Me.Label4.TabIndex = 75
        Me.Label4.Text = "Zero value meaning all record in the system"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(618, 4)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(149, 24)
        Me.ComboBox1.TabIndex = 76
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(788, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 13)
        Me.Label5.TabIndex = 77
        Me.Label5.Text = "Price List"
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(218, 502)
        Me.TreeView1.TabIndex = 78
        '
        'CheckBox1
        '
        Me.CheckBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(230, 467)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(37, 17)
        Me.CheckBox1.TabIndex = 79
        Me.CheckBox1.Text = "All"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'txt_supp_code
        '
        Me.txt_supp_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_supp_code.ForeColor = System.Drawing.Color.Black
        Me.txt_supp_code.Location = New System.Drawing.Point(741, 49)
        Me.txt_supp_code.Name = "txt_supp_code"
        Me.txt_supp_code.Size = New System.Drawing.Size(75, 20)
        Me.txt_supp_code.TabIndex = 83
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(685, 53)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(45, 13)
        Me.Label8.TabIndex = 84
        Me.Label8.Text = "Supplier"
        '
        'txt_supp_name
        '
        Me.txt_supp_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_supp_name.Location = New System.Drawing.Point(822, 49)
        Me.txt_supp_name.Name = "txt_supp_name"
        Me.txt_supp_name.ReadOnly = True
        Me.txt_supp_name.Size = New System.Drawing.Size(185, 20)
        Me.txt_supp_name.TabIndex = 85
        Me.txt_supp_name.TabStop = False
        '
        'btn_find
        '
        Me.btn_find.Location = New System.Drawing.Point(535, 4)
        Me.btn_find.Name = "btn_find"
        Me.btn_find.Size = New System.Drawing.Size(30, 24)
        Me.btn_find.TabIndex = 86
        Me.btn_find.UseVisualStyleBackColor = True
        '
        'Items_HelpBarcode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1033, 502)
        Me.Controls.Add(Me.btn_find)
        Me.Controls.Add(Me.txt_supp_code)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txt_supp_name)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.btn_ok)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnclose)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.TXTFIND)
        Me.Controls.Add(Me.TreeView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "Items_HelpBarcode"
        Me.Text = "Find Items"
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnclose As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rn As RadioButton
    Friend WithEvents rc As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents TXTFIND As TextBox
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents rdb As RadioButton
    Friend WithEvents Button1 As Button
    Friend WithEvents rd_all As RadioButton
    Friend WithEvents btn_ok As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TreeView1 As TreeView
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents rd_supp_code As RadioButton
    Friend WithEvents txt_supp_code As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txt_supp_name As TextBox
    Friend WithEvents btn_find As Button
End Class
