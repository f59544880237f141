<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Pop_user_comision
    Inherits MyFrmStyle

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
        Me.MaskedTextBox1 = New PrisaVex.MaskBox_Rep()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.MaskedTextBox2 = New PrisaVex.MaskBox_Rep()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmb_users = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chk_select_all_class = New System.Windows.Forms.CheckBox()
        Me.lst_item_class = New System.Windows.Forms.CheckedListBox()
        Me.rd_summary = New System.Windows.Forms.RadioButton()
        Me.rd_per_page = New System.Windows.Forms.RadioButton()
        Me.cmb_branch = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmb_loc = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmb_sale_mode = New System.Windows.Forms.ComboBox()
        Me.lbl_sales_mode = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MaskedTextBox1
        '
        Me.MaskedTextBox1.Location = New System.Drawing.Point(196, 15)
        Me.MaskedTextBox1.Margin = New System.Windows.Forms.Padding(5)
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.Size = New System.Drawing.Size(161, 30)
        Me.MaskedTextBox1.TabIndex = 40
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 22)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(74, 17)
        Me.Label6.TabIndex = 38
        Me.Label6.Text = "From Date"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button2.ForeColor = System.Drawing.Color.Black
        Me.Button2.Location = New System.Drawing.Point(20, 480)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(111, 43)
        Me.Button2.TabIndex = 43
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Location = New System.Drawing.Point(453, 480)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(111, 43)
        Me.Button1.TabIndex = 43
        Me.Button1.Text = "Print"
        Me.Button1.UseVisualStyleBackColor = True
        AddHandler Me.Button1.Click, AddressOf Me.Button1_Click_1
        '
        'MaskedTextBox2
        '
        Me.MaskedTextBox2.Location = New System.Drawing.Point(196, 52)
        Me.MaskedTextBox2.Margin = New System.Windows.Forms.Padding(5)
        Me.MaskedTextBox2.Name = "MaskedTextBox2"
        Me.MaskedTextBox2.Size = New System.Drawing.Size(161, 30)
        Me.MaskedTextBox2.TabIndex = 40
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 59)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 17)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "To Date"
        '
        'cmb_users
        '
        Me.cmb_users.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmb_users.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_users.FormattingEnabled = True
        Me.cmb_users.Location = New System.Drawing.Point(196, 127)
        Me.cmb_users.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_users.Name = "cmb_users"
        Me.cmb_users.Size = New System.Drawing.Size(367, 24)
        Me.cmb_users.TabIndex = 44
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 132)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 17)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "Employee"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chk_select_all_class)
        Me.GroupBox2.Controls.Add(Me.lst_item_class)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 286)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(540, 161)
        Me.GroupBox2.TabIndex = 63
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Item Class"
        '
        'chk_select_all_class
        '
        Me.chk_select_all_class.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chk_select_all_class.AutoSize = True
        Me.chk_select_all_class.Checked = True
        Me.chk_select_all_class.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_select_all_class.Location = New System.Drawing.Point(8, 129)
        Me.chk_select_all_class.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_select_all_class.Name = "chk_select_all_class"
        Me.chk_select_all_class.Size = New System.Drawing.Size(45, 21)
        Me.chk_select_all_class.TabIndex = 60
        Me.chk_select_all_class.Text = "All"
        Me.chk_select_all_class.UseVisualStyleBackColor = True
        '
        'lst_item_class
        '
        Me.lst_item_class.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_item_class.CheckOnClick = True
        Me.lst_item_class.FormattingEnabled = True
        Me.lst_item_class.IntegralHeight = False
        Me.lst_item_class.Items.AddRange(New Object() {"Stocking", "Assembly", "Weighed", "Service", "Specific id", "Weighed Assembly", "Package Item", "Booking", "Kids_Booking"})
        Me.lst_item_class.Location = New System.Drawing.Point(8, 23)
        Me.lst_item_class.Margin = New System.Windows.Forms.Padding(4)
        Me.lst_item_class.MultiColumn = True
        Me.lst_item_class.Name = "lst_item_class"
        Me.lst_item_class.Size = New System.Drawing.Size(515, 99)
        Me.lst_item_class.TabIndex = 59
        '
        'rd_summary
        '
        Me.rd_summary.AutoSize = True
        Me.rd_summary.Checked = True
        Me.rd_summary.Location = New System.Drawing.Point(196, 245)
        Me.rd_summary.Margin = New System.Windows.Forms.Padding(4)
        Me.rd_summary.Name = "rd_summary"
        Me.rd_summary.Size = New System.Drawing.Size(135, 21)
        Me.rd_summary.TabIndex = 64
        Me.rd_summary.TabStop = True
        Me.rd_summary.Text = "Summary Report"
        Me.rd_summary.UseVisualStyleBackColor = True
        '
        'rd_per_page
        '
        Me.rd_per_page.AutoSize = True
        Me.rd_per_page.Location = New System.Drawing.Point(357, 245)
        Me.rd_per_page.Margin = New System.Windows.Forms.Padding(4)
        Me.rd_per_page.Name = "rd_per_page"
        Me.rd_per_page.Size = New System.Drawing.Size(189, 21)
        Me.rd_per_page.TabIndex = 65
        Me.rd_per_page.Text = "Page For Each Employee"
        Me.rd_per_page.UseVisualStyleBackColor = True
        '
        'cmb_branch
        '
        Me.cmb_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch.FormattingEnabled = True
        Me.cmb_branch.Location = New System.Drawing.Point(196, 160)
        Me.cmb_branch.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_branch.Name = "cmb_branch"
        Me.cmb_branch.Size = New System.Drawing.Size(367, 24)
        Me.cmb_branch.TabIndex = 75
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 165)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 17)
        Me.Label5.TabIndex = 74
        Me.Label5.Text = "Branch"
        '
        'cmb_loc
        '
        Me.cmb_loc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_loc.FormattingEnabled = True
        Me.cmb_loc.Location = New System.Drawing.Point(196, 193)
        Me.cmb_loc.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_loc.Name = "cmb_loc"
        Me.cmb_loc.Size = New System.Drawing.Size(367, 24)
        Me.cmb_loc.TabIndex = 77
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(20, 198)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(62, 17)
        Me.Label9.TabIndex = 76
        Me.Label9.Text = "Location"
        '
        'cmb_sale_mode
        '
        Me.cmb_sale_mode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_sale_mode.FormattingEnabled = True
        Me.cmb_sale_mode.Items.AddRange(New Object() {"User", "Sales Man"})
        Me.cmb_sale_mode.Location = New System.Drawing.Point(196, 94)
        Me.cmb_sale_mode.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_sale_mode.Name = "cmb_sale_mode"
        Me.cmb_sale_mode.Size = New System.Drawing.Size(367, 24)
        Me.cmb_sale_mode.TabIndex = 78
        '
        'lbl_sales_mode
        '
        Me.lbl_sales_mode.AutoSize = True
        Me.lbl_sales_mode.Location = New System.Drawing.Point(20, 98)
        Me.lbl_sales_mode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_sales_mode.Name = "lbl_sales_mode"
        Me.lbl_sales_mode.Size = New System.Drawing.Size(82, 17)
        Me.lbl_sales_mode.TabIndex = 79
        Me.lbl_sales_mode.Text = "Sales billModel"
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button3.ForeColor = System.Drawing.Color.Black
        Me.Button3.Location = New System.Drawing.Point(240, 480)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(205, 43)
        Me.Button3.TabIndex = 80
        Me.Button3.Text = "Print Thermal Summary"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Pop_user_comision
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(580, 538)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.lbl_sales_mode)
        Me.Controls.Add(Me.cmb_sale_mode)
        Me.Controls.Add(Me.cmb_loc)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cmb_branch)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.rd_per_page)
        Me.Controls.Add(Me.rd_summary)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmb_users)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.MaskedTextBox2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MaskedTextBox1)
        Me.Controls.Add(Me.Label6)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Pop_user_comision"
        Me.Text = "User Comision Report"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MaskedTextBox1 As MaskBox_Rep
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents MaskedTextBox2 As MaskBox_Rep
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cmb_users As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_select_all_class As System.Windows.Forms.CheckBox
    Friend WithEvents lst_item_class As System.Windows.Forms.CheckedListBox
    Friend WithEvents rd_summary As System.Windows.Forms.RadioButton
    Friend WithEvents rd_per_page As System.Windows.Forms.RadioButton
    Friend WithEvents cmb_branch As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmb_loc As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmb_sale_mode As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_sales_mode As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
