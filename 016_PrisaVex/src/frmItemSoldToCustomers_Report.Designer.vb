<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemSoldToCustomers_Report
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
        Me.txtItemTo = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtItemFrom = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtLocnDesc_From = New System.Windows.Forms.TextBox()
        Me.txtLocnFrom = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtCust_CodeFrom = New System.Windows.Forms.TextBox()
        Me.txtDESCFrom = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MaskedTextBox2 = New PrisaVex.MaskBox_Rep()
        Me.MaskedTextBox1 = New PrisaVex.MaskBox_Rep()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmb_qty = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmb_branch = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rd_customer_group = New System.Windows.Forms.RadioButton()
        Me.rd_summary = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rd_deleted = New System.Windows.Forms.RadioButton()
        Me.rd_post = New System.Windows.Forms.RadioButton()
        Me.rd_open = New System.Windows.Forms.RadioButton()
        Me.rd_all = New System.Windows.Forms.RadioButton()
        Me.chkSalesReturn = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtItemTo
        '
        Me.txtItemTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtItemTo.Location = New System.Drawing.Point(587, 124)
        Me.txtItemTo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtItemTo.Name = "txtItemTo"
        Me.txtItemTo.Size = New System.Drawing.Size(160, 22)
        Me.txtItemTo.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(416, 129)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 17)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "Item Code To"
        '
        'txtItemFrom
        '
        Me.txtItemFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtItemFrom.Location = New System.Drawing.Point(196, 124)
        Me.txtItemFrom.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtItemFrom.Name = "txtItemFrom"
        Me.txtItemFrom.Size = New System.Drawing.Size(160, 22)
        Me.txtItemFrom.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(35, 129)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 17)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Item Code  From"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(416, 164)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Date To"
        '
        'txtLocnDesc_From
        '
        Me.txtLocnDesc_From.Location = New System.Drawing.Point(361, 60)
        Me.txtLocnDesc_From.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtLocnDesc_From.Name = "txtLocnDesc_From"
        Me.txtLocnDesc_From.ReadOnly = True
        Me.txtLocnDesc_From.Size = New System.Drawing.Size(385, 22)
        Me.txtLocnDesc_From.TabIndex = 42
        '
        'txtLocnFrom
        '
        Me.txtLocnFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtLocnFrom.Location = New System.Drawing.Point(196, 60)
        Me.txtLocnFrom.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtLocnFrom.Name = "txtLocnFrom"
        Me.txtLocnFrom.Size = New System.Drawing.Size(160, 22)
        Me.txtLocnFrom.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(35, 65)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(98, 17)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "Location From"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(35, 164)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 17)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "Date From"
        '
        'txtCust_CodeFrom
        '
        Me.txtCust_CodeFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtCust_CodeFrom.Location = New System.Drawing.Point(196, 92)
        Me.txtCust_CodeFrom.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtCust_CodeFrom.Name = "txtCust_CodeFrom"
        Me.txtCust_CodeFrom.Size = New System.Drawing.Size(160, 22)
        Me.txtCust_CodeFrom.TabIndex = 2
        '
        'txtDESCFrom
        '
        Me.txtDESCFrom.Location = New System.Drawing.Point(361, 92)
        Me.txtDESCFrom.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtDESCFrom.Name = "txtDESCFrom"
        Me.txtDESCFrom.ReadOnly = True
        Me.txtDESCFrom.Size = New System.Drawing.Size(385, 22)
        Me.txtDESCFrom.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(35, 97)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(145, 17)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Customer Code  From"
        '
        'MaskedTextBox2
        '
        Me.MaskedTextBox2.Location = New System.Drawing.Point(584, 156)
        Me.MaskedTextBox2.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.MaskedTextBox2.Name = "MaskedTextBox2"
        Me.MaskedTextBox2.Size = New System.Drawing.Size(164, 30)
        Me.MaskedTextBox2.TabIndex = 45
        '
        'MaskedTextBox1
        '
        Me.MaskedTextBox1.Location = New System.Drawing.Point(196, 156)
        Me.MaskedTextBox1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.Size = New System.Drawing.Size(165, 30)
        Me.MaskedTextBox1.TabIndex = 44
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCancel.Location = New System.Drawing.Point(16, 484)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(116, 43)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPrint.Location = New System.Drawing.Point(669, 484)
        Me.btnPrint.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(116, 43)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkSalesReturn)
        Me.GroupBox1.Controls.Add(Me.cmb_qty)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cmb_branch)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.MaskedTextBox2)
        Me.GroupBox1.Controls.Add(Me.MaskedTextBox1)
        Me.GroupBox1.Controls.Add(Me.txtLocnDesc_From)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtDESCFrom)
        Me.GroupBox1.Controls.Add(Me.txtItemTo)
        Me.GroupBox1.Controls.Add(Me.txtCust_CodeFrom)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtItemFrom)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtLocnFrom)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 9)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(769, 466)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        '
        'cmb_qty
        '
        Me.cmb_qty.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_qty.FormattingEnabled = True
        Me.cmb_qty.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cmb_qty.Location = New System.Drawing.Point(196, 358)
        Me.cmb_qty.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmb_qty.Name = "cmb_qty"
        Me.cmb_qty.Size = New System.Drawing.Size(152, 24)
        Me.cmb_qty.TabIndex = 85
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(35, 363)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 17)
        Me.Label4.TabIndex = 84
        Me.Label4.Text = "Qty Decimal"
        '
        'cmb_branch
        '
        Me.cmb_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch.FormattingEnabled = True
        Me.cmb_branch.Location = New System.Drawing.Point(196, 27)
        Me.cmb_branch.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmb_branch.Name = "cmb_branch"
        Me.cmb_branch.Size = New System.Drawing.Size(152, 24)
        Me.cmb_branch.TabIndex = 83
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(35, 32)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 17)
        Me.Label10.TabIndex = 82
        Me.Label10.Text = "Branch"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rd_customer_group)
        Me.GroupBox3.Controls.Add(Me.rd_summary)
        Me.GroupBox3.Location = New System.Drawing.Point(196, 268)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox3.Size = New System.Drawing.Size(556, 68)
        Me.GroupBox3.TabIndex = 49
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Report Type"
        '
        'rd_customer_group
        '
        Me.rd_customer_group.AutoSize = True
        Me.rd_customer_group.Location = New System.Drawing.Point(211, 30)
        Me.rd_customer_group.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rd_customer_group.Name = "rd_customer_group"
        Me.rd_customer_group.Size = New System.Drawing.Size(152, 21)
        Me.rd_customer_group.TabIndex = 1
        Me.rd_customer_group.Text = "Customer Grouping"
        Me.rd_customer_group.UseVisualStyleBackColor = True
        '
        'rd_summary
        '
        Me.rd_summary.AutoSize = True
        Me.rd_summary.Checked = True
        Me.rd_summary.Location = New System.Drawing.Point(63, 30)
        Me.rd_summary.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rd_summary.Name = "rd_summary"
        Me.rd_summary.Size = New System.Drawing.Size(88, 21)
        Me.rd_summary.TabIndex = 0
        Me.rd_summary.TabStop = True
        Me.rd_summary.Text = "Summary"
        Me.rd_summary.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rd_deleted)
        Me.GroupBox2.Controls.Add(Me.rd_post)
        Me.GroupBox2.Controls.Add(Me.rd_open)
        Me.GroupBox2.Controls.Add(Me.rd_all)
        Me.GroupBox2.Location = New System.Drawing.Point(196, 193)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(556, 68)
        Me.GroupBox2.TabIndex = 48
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Document Status"
        '
        'rd_deleted
        '
        Me.rd_deleted.AutoSize = True
        Me.rd_deleted.Location = New System.Drawing.Point(341, 27)
        Me.rd_deleted.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rd_deleted.Name = "rd_deleted"
        Me.rd_deleted.Size = New System.Drawing.Size(78, 21)
        Me.rd_deleted.TabIndex = 3
        Me.rd_deleted.Text = "Deleted"
        Me.rd_deleted.UseVisualStyleBackColor = True
        '
        'rd_post
        '
        Me.rd_post.AutoSize = True
        Me.rd_post.Checked = True
        Me.rd_post.Location = New System.Drawing.Point(63, 27)
        Me.rd_post.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rd_post.Name = "rd_post"
        Me.rd_post.Size = New System.Drawing.Size(57, 21)
        Me.rd_post.TabIndex = 2
        Me.rd_post.TabStop = True
        Me.rd_post.Text = "Post"
        Me.rd_post.UseVisualStyleBackColor = True
        '
        'rd_open
        '
        Me.rd_open.AutoSize = True
        Me.rd_open.Location = New System.Drawing.Point(211, 27)
        Me.rd_open.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rd_open.Name = "rd_open"
        Me.rd_open.Size = New System.Drawing.Size(64, 21)
        Me.rd_open.TabIndex = 1
        Me.rd_open.Text = "Open"
        Me.rd_open.UseVisualStyleBackColor = True
        '
        'rd_all
        '
        Me.rd_all.AutoSize = True
        Me.rd_all.Location = New System.Drawing.Point(487, 27)
        Me.rd_all.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rd_all.Name = "rd_all"
        Me.rd_all.Size = New System.Drawing.Size(44, 21)
        Me.rd_all.TabIndex = 0
        Me.rd_all.Text = "All"
        Me.rd_all.UseVisualStyleBackColor = True
        '
        'chkSalesReturn
        '
        Me.chkSalesReturn.AutoSize = True
        Me.chkSalesReturn.Checked = True
        Me.chkSalesReturn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSalesReturn.Location = New System.Drawing.Point(196, 414)
        Me.chkSalesReturn.Name = "chkSalesReturn"
        Me.chkSalesReturn.Size = New System.Drawing.Size(273, 21)
        Me.chkSalesReturn.TabIndex = 86
        Me.chkSalesReturn.Text = "Display Sales Return And Credit Notes"
        Me.chkSalesReturn.UseVisualStyleBackColor = True
        '
        'frmItemSoldToCustomers_Report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(801, 542)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnPrint)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmItemSoldToCustomers_Report"
        Me.Text = "Item Sold Report"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtItemTo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtItemFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLocnDesc_From As System.Windows.Forms.TextBox
    Friend WithEvents txtLocnFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtCust_CodeFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtDESCFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents MaskedTextBox2 As PrisaVex.MaskBox_Rep
    Friend WithEvents MaskedTextBox1 As PrisaVex.MaskBox_Rep
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rd_post As System.Windows.Forms.RadioButton
    Friend WithEvents rd_open As System.Windows.Forms.RadioButton
    Friend WithEvents rd_all As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rd_customer_group As System.Windows.Forms.RadioButton
    Friend WithEvents rd_summary As System.Windows.Forms.RadioButton
    Friend WithEvents rd_deleted As System.Windows.Forms.RadioButton
    Friend WithEvents cmb_branch As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmb_qty As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkSalesReturn As System.Windows.Forms.CheckBox
End Class
