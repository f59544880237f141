<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_item_price_list_report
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rd_barcode = New System.Windows.Forms.RadioButton()
        Me.rd_items = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.from_item_name = New System.Windows.Forms.TextBox()
        Me.txt_to_item_code = New System.Windows.Forms.TextBox()
        Me.txt_from_item_code = New System.Windows.Forms.TextBox()
        Me.to_item_name = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chk_item_class = New System.Windows.Forms.CheckBox()
        Me.lst_item_class = New System.Windows.Forms.CheckedListBox()
        Me.chk_group = New System.Windows.Forms.CheckBox()
        Me.chk_inactive = New System.Windows.Forms.CheckBox()
        Me.chk_new_items = New System.Windows.Forms.CheckBox()
        Me.dt_from = New System.Windows.Forms.DateTimePicker()
        Me.dt_to = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnl_new_item_date = New System.Windows.Forms.Panel()
        Me.chk_vat_items = New System.Windows.Forms.CheckBox()
        Me.chk_open_price_items = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rd_none_saleable = New System.Windows.Forms.RadioButton()
        Me.rd_saleable = New System.Windows.Forms.RadioButton()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.pnl_new_item_date.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCancel.Location = New System.Drawing.Point(9, 406)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(87, 35)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPrint.Location = New System.Drawing.Point(470, 406)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(87, 35)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "Browse Report"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rd_barcode)
        Me.GroupBox2.Controls.Add(Me.rd_items)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(12, 195)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(194, 75)
        Me.GroupBox2.TabIndex = 22
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options"
        '
        'rd_barcode
        '
        Me.rd_barcode.AutoSize = True
        Me.rd_barcode.Location = New System.Drawing.Point(11, 44)
        Me.rd_barcode.Name = "rd_barcode"
        Me.rd_barcode.Size = New System.Drawing.Size(150, 17)
        Me.rd_barcode.TabIndex = 1
        Me.rd_barcode.Text = "Items And Barcode Details"
        Me.rd_barcode.UseVisualStyleBackColor = True
        '
        'rd_items
        '
        Me.rd_items.AutoSize = True
        Me.rd_items.Checked = true
        Me.rd_items.Location = New System.Drawing.Point(10, 18)
        Me.rd_items.Name = "rd_items"
        Me.rd_items.Size = New System.Drawing.Size(104, 17)
        Me.rd_items.TabIndex = 0
        Me.rd_items.TabStop = true
        Me.rd_items.Text = "Item Master Only"
        Me.rd_items.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Item Code  From"
        '
        'from_item_name
        '
        Me.from_item_name.Location = New System.Drawing.Point(209, 12)
        Me.from_item_name.Name = "from_item_name"
        Me.from_item_name.ReadOnly = True
        Me.from_item_name.Size = New System.Drawing.Size(343, 20)
        Me.from_item_name.TabIndex = 14
        '
        'txt_to_item_code
        '
        Me.txt_to_item_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216,Byte),Integer), CType(CType(228,Byte),Integer), CType(CType(248,Byte),Integer))
        Me.txt_to_item_code.Location = New System.Drawing.Point(125, 38)
        Me.txt_to_item_code.Name = "txt_to_item_code"
        Me.txt_to_item_code.Size = New System.Drawing.Size(81, 20)
        Me.txt_to_item_code.TabIndex = 1
        '
        'txt_from_item_code
        '
        Me.txt_from_item_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216,Byte),Integer), CType(CType(228,Byte),Integer), CType(CType(248,Byte),Integer))
        Me.txt_from_item_code.Location = New System.Drawing.Point(125, 12)
        Me.txt_from_item_code.Name = "txt_from_item_code"
        Me.txt_from_item_code.Size = New System.Drawing.Size(81, 20)
        Me.txt_from_item_code.TabIndex = 0
        '
        'to_item_name
        '
        Me.to_item_name.Location = New System.Drawing.Point(209, 38)
        Me.to_item_name.Name = "to_item_name"
        Me.to_item_name.ReadOnly = True
        Me.to_item_name.Size = New System.Drawing.Size(343, 20)
        Me.to_item_name.TabIndex = 18
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Item Code  To"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chk_item_class)
        Me.GroupBox3.Controls.Add(Me.lst_item_class)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 69)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(540, 120)
        Me.GroupBox3.TabIndex = 62
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Item Class"
        '
        'chk_item_class
        '
        Me.chk_item_class.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chk_item_class.AutoSize = True
        Me.chk_item_class.Location = New System.Drawing.Point(11, 93)
        Me.chk_item_class.Name = "chk_item_class"
        Me.chk_item_class.Size = New System.Drawing.Size(37, 17)
        Me.chk_item_class.TabIndex = 60
        Me.chk_item_class.Text = "All"
        Me.chk_item_class.UseVisualStyleBackColor = True
        '
        'lst_item_class
        '
        Me.lst_item_class.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_item_class.CheckOnClick = True
        Me.lst_item_class.FormattingEnabled = True
        Me.lst_item_class.Items.AddRange(New Object() {"Stocking", "Assembly", "Weighed", "Service", "Specific id", "Weighed Assembly", "Package Item"})
        Me.lst_item_class.Location = New System.Drawing.Point(8, 18)
        Me.lst_item_class.MultiColumn = True
        Me.lst_item_class.Name = "lst_item_class"
        Me.lst_item_class.Size = New System.Drawing.Size(519, 64)
        Me.lst_item_class.TabIndex = 59
        '
        'chk_group
        '
        Me.chk_group.AutoSize = True
        Me.chk_group.Location = New System.Drawing.Point(23, 367)
        Me.chk_group.Name = "chk_group"
        Me.chk_group.Size = New System.Drawing.Size(174, 17)
        Me.chk_group.TabIndex = 63
        Me.chk_group.Text = "Display Report Per Item Groups"
        Me.chk_group.UseVisualStyleBackColor = True
        '
        'chk_inactive
        '
        Me.chk_inactive.AutoSize = True
        Me.chk_inactive.Location = New System.Drawing.Point(13, 19)
        Me.chk_inactive.Name = "chk_inactive"
        Me.chk_inactive.Size = New System.Drawing.Size(92, 17)
        Me.chk_inactive.TabIndex = 64
        Me.chk_inactive.Text = "Inactive Items"
        Me.chk_inactive.UseVisualStyleBackColor = True
        '
        'chk_new_items
        '
        Me.chk_new_items.AutoSize = True
        Me.chk_new_items.Location = New System.Drawing.Point(23, 334)
        Me.chk_new_items.Name = "chk_new_items"
        Me.chk_new_items.Size = New System.Drawing.Size(95, 17)
        Me.chk_new_items.TabIndex = 65
        Me.chk_new_items.Text = "New Item Only"
        Me.chk_new_items.UseVisualStyleBackColor = True
        '
        'dt_from
        '
        Me.dt_from.Location = New System.Drawing.Point(9, 5)
        Me.dt_from.Name = "dt_from"
        Me.dt_from.Size = New System.Drawing.Size(172, 20)
        Me.dt_from.TabIndex = 66
        '
        'dt_to
        '
        Me.dt_to.Location = New System.Drawing.Point(252, 5)
        Me.dt_to.Name = "dt_to"
        Me.dt_to.Size = New System.Drawing.Size(164, 20)
        Me.dt_to.TabIndex = 67
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(208, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 13)
        Me.Label2.TabIndex = 68
        Me.Label2.Text = "To"
        '
        'pnl_new_item_date
        '
        Me.pnl_new_item_date.Controls.Add(Me.Label2)
        Me.pnl_new_item_date.Controls.Add(Me.dt_to)
        Me.pnl_new_item_date.Controls.Add(Me.dt_from)
        Me.pnl_new_item_date.Enabled = False
        Me.pnl_new_item_date.Location = New System.Drawing.Point(136, 327)
        Me.pnl_new_item_date.Name = "pnl_new_item_date"
        Me.pnl_new_item_date.Size = New System.Drawing.Size(424, 30)
        Me.pnl_new_item_date.TabIndex = 69
        '
        'chk_vat_items
        '
        Me.chk_vat_items.AutoSize = True
        Me.chk_vat_items.Location = New System.Drawing.Point(137, 19)
        Me.chk_vat_items.Name = "chk_vat_items"
        Me.chk_vat_items.Size = New System.Drawing.Size(75, 17)
        Me.chk_vat_items.TabIndex = 70
        Me.chk_vat_items.Text = "VAT Items"
        Me.chk_vat_items.UseVisualStyleBackColor = True
        '
        'chk_open_price_items
        '
        Me.chk_open_price_items.AutoSize = True
        Me.chk_open_price_items.Location = New System.Drawing.Point(13, 42)
        Me.chk_open_price_items.Name = "chk_open_price_items"
        Me.chk_open_price_items.Size = New System.Drawing.Size(107, 17)
        Me.chk_open_price_items.TabIndex = 71
        Me.chk_open_price_items.Text = "Open Price Items"
        Me.chk_open_price_items.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chk_inactive)
        Me.GroupBox1.Controls.Add(Me.chk_open_price_items)
        Me.GroupBox1.Controls.Add(Me.chk_vat_items)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(212, 195)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(340, 75)
        Me.GroupBox1.TabIndex = 72
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Options"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rd_none_saleable)
        Me.GroupBox4.Controls.Add(Me.rd_saleable)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Location = New System.Drawing.Point(12, 271)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(540, 46)
        Me.GroupBox4.TabIndex = 23
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Saleable Option"
        '
        'rd_none_saleable
        '
        Me.rd_none_saleable.AutoSize = True
        Me.rd_none_saleable.Location = New System.Drawing.Point(213, 17)
        Me.rd_none_saleable.Name = "rd_none_saleable"
        Me.rd_none_saleable.Size = New System.Drawing.Size(128, 17)
        Me.rd_none_saleable.TabIndex = 1
        Me.rd_none_saleable.Text = "None Salesable Items"
        Me.rd_none_saleable.UseVisualStyleBackColor = True
        '
        'rd_saleable
        '
        Me.rd_saleable.AutoSize = True
        Me.rd_saleable.Checked = true
        Me.rd_saleable.Location = New System.Drawing.Point(11, 17)
        Me.rd_saleable.Name = "rd_saleable"
        Me.rd_saleable.Size = New System.Drawing.Size(99, 17)
        Me.rd_saleable.TabIndex = 0
        Me.rd_saleable.TabStop = true
        Me.rd_saleable.Text = "Salesable Items"
        Me.rd_saleable.UseVisualStyleBackColor = True
        '
        'frm_item_price_list_report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(569, 453)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.pnl_new_item_date)
        Me.Controls.Add(Me.chk_new_items)
        Me.Controls.Add(Me.chk_group)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.from_item_name)
        Me.Controls.Add(Me.txt_to_item_code)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txt_from_item_code)
        Me.Controls.Add(Me.to_item_name)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = false
        Me.Name = "frm_item_price_list_report"
        Me.Text = "Item Price List"
        Me.GroupBox2.ResumeLayout(false)
        Me.GroupBox2.PerformLayout
        Me.GroupBox3.ResumeLayout(false)
        Me.GroupBox3.PerformLayout
        Me.pnl_new_item_date.ResumeLayout(false)
        Me.pnl_new_item_date.PerformLayout
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.GroupBox4.ResumeLayout(false)
        Me.GroupBox4.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_from_item_code As System.Windows.Forms.TextBox
    Friend WithEvents from_item_name As System.Windows.Forms.TextBox
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_to_item_code As System.Windows.Forms.TextBox
    Friend WithEvents to_item_name As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rd_barcode As System.Windows.Forms.RadioButton
    Friend WithEvents rd_items As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_item_class As System.Windows.Forms.CheckBox
    Friend WithEvents lst_item_class As System.Windows.Forms.CheckedListBox
    Friend WithEvents chk_group As System.Windows.Forms.CheckBox
    Friend WithEvents chk_inactive As System.Windows.Forms.CheckBox
    Friend WithEvents chk_new_items As System.Windows.Forms.CheckBox
    Friend WithEvents dt_from As System.Windows.Forms.DateTimePicker
    Friend WithEvents dt_to As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnl_new_item_date As System.Windows.Forms.Panel
    Friend WithEvents chk_vat_items As System.Windows.Forms.CheckBox
    Friend WithEvents chk_open_price_items As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rd_none_saleable As System.Windows.Forms.RadioButton
    Friend WithEvents rd_saleable As System.Windows.Forms.RadioButton
End Class
