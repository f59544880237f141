<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_item_history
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rd_distribute = New System.Windows.Forms.RadioButton()
        Me.rd_inventory = New System.Windows.Forms.RadioButton()
        Me.rd_purchase = New System.Windows.Forms.RadioButton()
        Me.rd_sales = New System.Windows.Forms.RadioButton()
        Me.rd_all = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.dg_summary = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmb_period = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txt_item_code = New System.Windows.Forms.TextBox()
        Me.txt_item_name = New System.Windows.Forms.TextBox()
        Me.lbl_item = New System.Windows.Forms.Label()
        Me.cmb_inventory = New System.Windows.Forms.ComboBox()
        Me.cmb_branch = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dg_summary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rd_distribute)
        Me.GroupBox1.Controls.Add(Me.rd_inventory)
        Me.GroupBox1.Controls.Add(Me.rd_purchase)
        Me.GroupBox1.Controls.Add(Me.rd_sales)
        Me.GroupBox1.Controls.Add(Me.rd_all)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 16)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(699, 58)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Document Type"
        '
        'rd_distribute
        '
        Me.rd_distribute.AutoSize = True
        Me.rd_distribute.Location = New System.Drawing.Point(565, 23)
        Me.rd_distribute.Margin = New System.Windows.Forms.Padding(4)
        Me.rd_distribute.Name = "rd_distribute"
        Me.rd_distribute.Size = New System.Drawing.Size(89, 21)
        Me.rd_distribute.TabIndex = 4
        Me.rd_distribute.Text = "Distribute"
        Me.rd_distribute.UseVisualStyleBackColor = True
        '
        'rd_inventory
        '
        Me.rd_inventory.AutoSize = True
        Me.rd_inventory.Location = New System.Drawing.Point(292, 23)
        Me.rd_inventory.Margin = New System.Windows.Forms.Padding(4)
        Me.rd_inventory.Name = "rd_inventory"
        Me.rd_inventory.Size = New System.Drawing.Size(87, 21)
        Me.rd_inventory.TabIndex = 3
        Me.rd_inventory.Text = "Inventory"
        Me.rd_inventory.UseVisualStyleBackColor = True
        '
        'rd_purchase
        '
        Me.rd_purchase.AutoSize = True
        Me.rd_purchase.Location = New System.Drawing.Point(145, 23)
        Me.rd_purchase.Margin = New System.Windows.Forms.Padding(4)
        Me.rd_purchase.Name = "rd_purchase"
        Me.rd_purchase.Size = New System.Drawing.Size(89, 21)
        Me.rd_purchase.TabIndex = 2
        Me.rd_purchase.Text = "Purchase"
        Me.rd_purchase.UseVisualStyleBackColor = True
        '
        'rd_sales
        '
        Me.rd_sales.AutoSize = True
        Me.rd_sales.Location = New System.Drawing.Point(437, 23)
        Me.rd_sales.Margin = New System.Windows.Forms.Padding(4)
        Me.rd_sales.Name = "rd_sales"
        Me.rd_sales.Size = New System.Drawing.Size(64, 21)
        Me.rd_sales.TabIndex = 1
        Me.rd_sales.Text = "Sales"
        Me.rd_sales.UseVisualStyleBackColor = True
        '
        'rd_all
        '
        Me.rd_all.AutoSize = True
        Me.rd_all.Checked = True
        Me.rd_all.Location = New System.Drawing.Point(44, 23)
        Me.rd_all.Margin = New System.Windows.Forms.Padding(4)
        Me.rd_all.Name = "rd_all"
        Me.rd_all.Size = New System.Drawing.Size(44, 21)
        Me.rd_all.TabIndex = 0
        Me.rd_all.TabStop = True
        Me.rd_all.Text = "All"
        Me.rd_all.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Controls.Add(Me.LinkLabel1)
        Me.GroupBox2.Controls.Add(Me.dg_summary)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.cmb_period)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.txt_item_code)
        Me.GroupBox2.Controls.Add(Me.txt_item_name)
        Me.GroupBox2.Controls.Add(Me.lbl_item)
        Me.GroupBox2.Controls.Add(Me.cmb_inventory)
        Me.GroupBox2.Controls.Add(Me.cmb_branch)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.GroupBox1)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 12)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(1300, 237)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Filter"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(131, 208)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(193, 27)
        Me.Button2.TabIndex = 52
        Me.Button2.Text = "Apply To Selected All"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(728, 15)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(289, 17)
        Me.LinkLabel1.TabIndex = 51
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Stock Summary For Current Inventory Period"
        '
        'dg_summary
        '
        Me.dg_summary.AllowUserToAddRows = False
        Me.dg_summary.AllowUserToDeleteRows = False
        Me.dg_summary.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_summary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_summary.Location = New System.Drawing.Point(727, 39)
        Me.dg_summary.Margin = New System.Windows.Forms.Padding(4)
        Me.dg_summary.Name = "dg_summary"
        Me.dg_summary.ReadOnly = True
        Me.dg_summary.RowHeadersVisible = False
        Me.dg_summary.Size = New System.Drawing.Size(565, 164)
        Me.dg_summary.TabIndex = 50
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 122)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 17)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "Period"
        '
        'cmb_period
        '
        Me.cmb_period.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_period.FormattingEnabled = True
        Me.cmb_period.Location = New System.Drawing.Point(131, 117)
        Me.cmb_period.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_period.Name = "cmb_period"
        Me.cmb_period.Size = New System.Drawing.Size(317, 24)
        Me.cmb_period.TabIndex = 48
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 187)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 17)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "Filter"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(131, 182)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(527, 22)
        Me.TextBox1.TabIndex = 46
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(661, 149)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(57, 28)
        Me.Button1.TabIndex = 45
        Me.Button1.Text = "Find"
        Me.Button1.UseVisualStyleBackColor = True
        AddHandler Me.Button1.Click, AddressOf Me.Button1_Click_1
        '
        'txt_item_code
        '
        Me.txt_item_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_item_code.Location = New System.Drawing.Point(131, 150)
        Me.txt_item_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_item_code.Name = "txt_item_code"
        Me.txt_item_code.Size = New System.Drawing.Size(152, 22)
        Me.txt_item_code.TabIndex = 42
        '
        'txt_item_name
        '
        Me.txt_item_name.Location = New System.Drawing.Point(287, 150)
        Me.txt_item_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_item_name.Name = "txt_item_name"
        Me.txt_item_name.ReadOnly = True
        Me.txt_item_name.Size = New System.Drawing.Size(371, 22)
        Me.txt_item_name.TabIndex = 44
        '
        'lbl_item
        '
        Me.lbl_item.AutoSize = True
        Me.lbl_item.Location = New System.Drawing.Point(20, 155)
        Me.lbl_item.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_item.Name = "lbl_item"
        Me.lbl_item.Size = New System.Drawing.Size(34, 17)
        Me.lbl_item.TabIndex = 43
        Me.lbl_item.Text = "Item"
        '
        'cmb_inventory
        '
        Me.cmb_inventory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_inventory.FormattingEnabled = True
        Me.cmb_inventory.Location = New System.Drawing.Point(457, 84)
        Me.cmb_inventory.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_inventory.Name = "cmb_inventory"
        Me.cmb_inventory.Size = New System.Drawing.Size(260, 24)
        Me.cmb_inventory.TabIndex = 7
        '
        'cmb_branch
        '
        Me.cmb_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch.FormattingEnabled = True
        Me.cmb_branch.Location = New System.Drawing.Point(131, 84)
        Me.cmb_branch.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_branch.Name = "cmb_branch"
        Me.cmb_branch.Size = New System.Drawing.Size(317, 24)
        Me.cmb_branch.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 89)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Inventory"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(16, 257)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(1300, 438)
        Me.DataGridView1.TabIndex = 2
        '
        'frm_item_history
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1332, 710)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "frm_item_history"
        Me.Text = "Item History"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.dg_summary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents rd_all As RadioButton
    Friend WithEvents rd_purchase As RadioButton
    Friend WithEvents rd_sales As RadioButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents rd_inventory As RadioButton
    Friend WithEvents Label3 As Label
    Friend WithEvents cmb_inventory As ComboBox
    Friend WithEvents cmb_branch As ComboBox
    Friend WithEvents rd_distribute As RadioButton
    Friend WithEvents txt_item_code As TextBox
    Friend WithEvents lbl_item As Label
    Friend WithEvents txt_item_name As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cmb_period As ComboBox
    Friend WithEvents dg_summary As DataGridView
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents Button2 As Button
End Class
