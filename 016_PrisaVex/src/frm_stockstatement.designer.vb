<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_stockstatement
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
        Me.cmb_inv = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblDeptCodeTo = New System.Windows.Forms.Label()
        Me.txt_item_name = New System.Windows.Forms.TextBox()
        Me.txt_item_code = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmb_period = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rd_inventory = New System.Windows.Forms.RadioButton()
        Me.rd_per_item = New System.Windows.Forms.RadioButton()
        Me.chk_qty = New System.Windows.Forms.CheckBox()
        Me.chk_value = New System.Windows.Forms.CheckBox()
        Me.btn_find = New System.Windows.Forms.Button()
        Me.lbl_branch = New System.Windows.Forms.Label()
        Me.cmb_branch_master = New System.Windows.Forms.ComboBox()
        Me.btn_excute = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.chk_groups = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btn_recalculate = New System.Windows.Forms.Button()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.btnFixMinusStock = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmb_inv
        '
        Me.cmb_inv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_inv.FormattingEnabled = True
        Me.cmb_inv.Location = New System.Drawing.Point(152, 101)
        Me.cmb_inv.Name = "cmb_inv"
        Me.cmb_inv.Size = New System.Drawing.Size(148, 21)
        Me.cmb_inv.TabIndex = 76
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(26, 105)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(47, 13)
        Me.Label9.TabIndex = 75
        Me.Label9.Text = "Location"
        '
        'lblDeptCodeTo
        '
        Me.lblDeptCodeTo.AutoSize = True
        Me.lblDeptCodeTo.Location = New System.Drawing.Point(26, 51)
        Me.lblDeptCodeTo.Name = "lblDeptCodeTo"
        Me.lblDeptCodeTo.Size = New System.Drawing.Size(84, 13)
        Me.lblDeptCodeTo.TabIndex = 69
        Me.lblDeptCodeTo.Text = "Item Code From"
        '
        'txt_item_name
        '
        Me.txt_item_name.Location = New System.Drawing.Point(303, 47)
        Me.txt_item_name.Name = "txt_item_name"
        Me.txt_item_name.ReadOnly = True
        Me.txt_item_name.Size = New System.Drawing.Size(189, 21)
        Me.txt_item_name.TabIndex = 70
        Me.txt_item_name.Text = " "
        '
        'txt_item_code
        '
        Me.txt_item_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_item_code.Location = New System.Drawing.Point(152, 47)
        Me.txt_item_code.Name = "txt_item_code"
        Me.txt_item_code.Size = New System.Drawing.Size(148, 21)
        Me.txt_item_code.TabIndex = 68
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmb_period)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.chk_qty)
        Me.GroupBox1.Controls.Add(Me.chk_value)
        Me.GroupBox1.Controls.Add(Me.btn_find)
        Me.GroupBox1.Controls.Add(Me.lbl_branch)
        Me.GroupBox1.Controls.Add(Me.cmb_branch_master)
        Me.GroupBox1.Controls.Add(Me.cmb_inv)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.lblDeptCodeTo)
        Me.GroupBox1.Controls.Add(Me.txt_item_name)
        Me.GroupBox1.Controls.Add(Me.txt_item_code)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(529, 185)
        Me.GroupBox1.TabIndex = 77
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Report Options"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 131)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 87
        Me.Label1.Text = "Period"
        '
        'cmb_period
        '
        Me.cmb_period.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_period.FormattingEnabled = True
        Me.cmb_period.Location = New System.Drawing.Point(152, 128)
        Me.cmb_period.Name = "cmb_period"
        Me.cmb_period.Size = New System.Drawing.Size(371, 21)
        Me.cmb_period.TabIndex = 86
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.rd_inventory)
        Me.Panel1.Controls.Add(Me.rd_per_item)
        Me.Panel1.Location = New System.Drawing.Point(152, 13)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(371, 29)
        Me.Panel1.TabIndex = 85
        Me.Panel1.Visible = False
        '
        'rd_inventory
        '
        Me.rd_inventory.AutoSize = True
        Me.rd_inventory.Location = New System.Drawing.Point(150, 5)
        Me.rd_inventory.Name = "rd_inventory"
        Me.rd_inventory.Size = New System.Drawing.Size(114, 17)
        Me.rd_inventory.TabIndex = 1
        Me.rd_inventory.Text = "Inventry Summary"
        Me.rd_inventory.UseVisualStyleBackColor = True
        '
        'rd_per_item
        '
        Me.rd_per_item.AutoSize = True
        Me.rd_per_item.Checked = True
        Me.rd_per_item.Location = New System.Drawing.Point(17, 5)
        Me.rd_per_item.Name = "rd_per_item"
        Me.rd_per_item.Size = New System.Drawing.Size(94, 17)
        Me.rd_per_item.TabIndex = 0
        Me.rd_per_item.TabStop = True
        Me.rd_per_item.Text = "Item Summary"
        Me.rd_per_item.UseVisualStyleBackColor = True
        '
        'chk_qty
        '
        Me.chk_qty.AutoSize = True
        Me.chk_qty.Checked = True
        Me.chk_qty.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_qty.Location = New System.Drawing.Point(287, 158)
        Me.chk_qty.Name = "chk_qty"
        Me.chk_qty.Size = New System.Drawing.Size(81, 17)
        Me.chk_qty.TabIndex = 84
        Me.chk_qty.Text = "Display Qty"
        Me.chk_qty.UseVisualStyleBackColor = True
        '
        'chk_value
        '
        Me.chk_value.AutoSize = True
        Me.chk_value.Checked = True
        Me.chk_value.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_value.Location = New System.Drawing.Point(152, 158)
        Me.chk_value.Name = "chk_value"
        Me.chk_value.Size = New System.Drawing.Size(89, 17)
        Me.chk_value.TabIndex = 83
        Me.chk_value.Text = "Display Value"
        Me.chk_value.UseVisualStyleBackColor = True
        '
        'btn_find
        '
        Me.btn_find.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_find.Image = My.Resources.Resources.icons8_search_16
        Me.btn_find.Location = New System.Drawing.Point(494, 45)
        Me.btn_find.Name = "btn_find"
        Me.btn_find.Size = New System.Drawing.Size(29, 24)
        Me.btn_find.TabIndex = 80
        Me.btn_find.UseVisualStyleBackColor = True
        '
        'lbl_branch
        '
        Me.lbl_branch.AutoSize = True
        Me.lbl_branch.Location = New System.Drawing.Point(26, 78)
        Me.lbl_branch.Name = "lbl_branch"
        Me.lbl_branch.Size = New System.Drawing.Size(40, 13)
        Me.lbl_branch.TabIndex = 79
        Me.lbl_branch.Text = "Branch"
        '
        'cmb_branch_master
        '
        Me.cmb_branch_master.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch_master.FormattingEnabled = True
        Me.cmb_branch_master.Location = New System.Drawing.Point(152, 74)
        Me.cmb_branch_master.Name = "cmb_branch_master"
        Me.cmb_branch_master.Size = New System.Drawing.Size(148, 21)
        Me.cmb_branch_master.TabIndex = 78
        '
        'btn_excute
        '
        Me.btn_excute.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_excute.Location = New System.Drawing.Point(999, 516)
        Me.btn_excute.Name = "btn_excute"
        Me.btn_excute.Size = New System.Drawing.Size(96, 32)
        Me.btn_excute.TabIndex = 77
        Me.btn_excute.Text = "Excute"
        Me.btn_excute.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(12, 198)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.Size = New System.Drawing.Size(1191, 312)
        Me.DataGridView1.TabIndex = 78
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(328, 516)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(665, 33)
        Me.ProgressBar1.TabIndex = 79
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.Image = My.Resources.Resources.icons8_Send_to_Printer_24
        Me.btnPrint.Location = New System.Drawing.Point(1101, 516)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(102, 33)
        Me.btnPrint.TabIndex = 85
        Me.btnPrint.Text = "Print"
        Me.btnPrint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'TreeView1
        '
        Me.TreeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView1.CheckBoxes = True
        Me.TreeView1.ItemHeight = 20
        Me.TreeView1.Location = New System.Drawing.Point(10, 19)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(633, 141)
        Me.TreeView1.TabIndex = 65
        '
        'chk_groups
        '
        Me.chk_groups.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chk_groups.AutoSize = True
        Me.chk_groups.Location = New System.Drawing.Point(10, 165)
        Me.chk_groups.Name = "chk_groups"
        Me.chk_groups.Size = New System.Drawing.Size(37, 17)
        Me.chk_groups.TabIndex = 66
        Me.chk_groups.Text = "All"
        Me.chk_groups.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.chk_groups)
        Me.GroupBox3.Controls.Add(Me.TreeView1)
        Me.GroupBox3.Location = New System.Drawing.Point(550, 7)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(653, 185)
        Me.GroupBox3.TabIndex = 86
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Groups"
        '
        'btn_recalculate
        '
        Me.btn_recalculate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_recalculate.Location = New System.Drawing.Point(12, 516)
        Me.btn_recalculate.Name = "btn_recalculate"
        Me.btn_recalculate.Size = New System.Drawing.Size(153, 32)
        Me.btn_recalculate.TabIndex = 87
        Me.btn_recalculate.Text = "Re-Calculate Stock"
        Me.btn_recalculate.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblProgress.AutoSize = True
        Me.lblProgress.BackColor = System.Drawing.Color.Transparent
        Me.lblProgress.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProgress.Location = New System.Drawing.Point(360, 524)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(15, 15)
        Me.lblProgress.TabIndex = 88
        Me.lblProgress.Text = "0"
        '
        'btnFixMinusStock
        '
        Me.btnFixMinusStock.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnFixMinusStock.Location = New System.Drawing.Point(168, 516)
        Me.btnFixMinusStock.Name = "btnFixMinusStock"
        Me.btnFixMinusStock.Size = New System.Drawing.Size(153, 32)
        Me.btnFixMinusStock.TabIndex = 89
        Me.btnFixMinusStock.Text = "Fix Minus Stock"
        Me.btnFixMinusStock.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(360, 80)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 24)
        Me.Button1.TabIndex = 88
        Me.Button1.Text = "Date Ranges"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frm_stockstatement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1215, 551)
        Me.Controls.Add(Me.btnFixMinusStock)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.btn_recalculate)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btn_excute)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frm_stockstatement"
        Me.Text = "Stock Statement Report Details"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmb_inv As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblDeptCodeTo As System.Windows.Forms.Label
    Friend WithEvents txt_item_name As System.Windows.Forms.TextBox
    Friend WithEvents txt_item_code As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents btn_excute As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lbl_branch As System.Windows.Forms.Label
    Friend WithEvents cmb_branch_master As System.Windows.Forms.ComboBox
    Friend WithEvents btn_find As System.Windows.Forms.Button
    Friend WithEvents chk_value As System.Windows.Forms.CheckBox
    Friend WithEvents chk_qty As System.Windows.Forms.CheckBox
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents chk_groups As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rd_inventory As System.Windows.Forms.RadioButton
    Friend WithEvents rd_per_item As System.Windows.Forms.RadioButton
    Friend WithEvents btn_recalculate As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmb_period As System.Windows.Forms.ComboBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents btnFixMinusStock As Button
    Friend WithEvents Button1 As Button
End Class
