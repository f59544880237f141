<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_dental_insurance_company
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.NewBtn = New System.Windows.Forms.ToolStripButton()
        Me.SaveBtn = New System.Windows.Forms.ToolStripButton()
        Me.DeleteBtn = New System.Windows.Forms.ToolStripButton()
        Me.CloseBtn = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.FieldsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_code = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_en_name = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_ar_name = New System.Windows.Forms.TextBox()
        Me.lbl_account = New System.Windows.Forms.Label()
        Me.AccountLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.txt_acc_name = New System.Windows.Forms.TextBox()
        Me.btn_account = New System.Windows.Forms.Button()
        Me.lbl_acc_ref = New System.Windows.Forms.Label()
        Me.txt_acc_ref = New System.Windows.Forms.TextBox()
        Me.lbl_active = New System.Windows.Forms.Label()
        Me.chk_active = New System.Windows.Forms.CheckBox()
        Me.lbl_due_days = New System.Windows.Forms.Label()
        Me.num_due_days = New System.Windows.Forms.NumericUpDown()
        Me.lbl_deduct_amt = New System.Windows.Forms.Label()
        Me.num_deduct_amt = New System.Windows.Forms.NumericUpDown()
        Me.lbl_deduct_perc = New System.Windows.Forms.Label()
        Me.num_deduct_perc = New System.Windows.Forms.NumericUpDown()
        Me.lbl_requirements = New System.Windows.Forms.Label()
        Me.RequirementsLayout = New System.Windows.Forms.FlowLayoutPanel()
        Me.chk_require_member_no = New System.Windows.Forms.CheckBox()
        Me.chk_require_policy_no = New System.Windows.Forms.CheckBox()
        Me.lbl_writeoff_acc_ref = New System.Windows.Forms.Label()
        Me.WriteOffLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.txt_writeoff_acc_ref = New System.Windows.Forms.TextBox()
        Me.btn_writeoff_account = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainLayout.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.FieldsLayout.SuspendLayout()
        Me.AccountLayout.SuspendLayout()
        CType(Me.num_due_days, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num_deduct_amt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num_deduct_perc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RequirementsLayout.SuspendLayout()
        Me.WriteOffLayout.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainLayout
        '
        Me.MainLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.MainLayout.ColumnCount = 1
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.Controls.Add(Me.ToolStrip1, 0, 0)
        Me.MainLayout.Controls.Add(Me.GroupBox1, 0, 1)
        Me.MainLayout.Controls.Add(Me.DataGridView1, 0, 2)
        Me.MainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayout.Location = New System.Drawing.Point(0, 0)
        Me.MainLayout.Name = "MainLayout"
        Me.MainLayout.Padding = New System.Windows.Forms.Padding(16, 12, 16, 16)
        Me.MainLayout.RowCount = 3
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 312.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.Size = New System.Drawing.Size(1020, 760)
        Me.MainLayout.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewBtn, Me.SaveBtn, Me.DeleteBtn, Me.CloseBtn})
        Me.ToolStrip1.Location = New System.Drawing.Point(16, 12)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(8, 0, 4, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(988, 58)
        Me.ToolStrip1.TabIndex = 0
        '
        'NewBtn
        '
        Me.NewBtn.AutoSize = False
        Me.NewBtn.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.NewBtn.ForeColor = System.Drawing.Color.Black
        Me.NewBtn.Image = My.Resources.Resources._New
        Me.NewBtn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NewBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewBtn.Name = "NewBtn"
        Me.NewBtn.Size = New System.Drawing.Size(78, 48)
        Me.NewBtn.Text = "New"
        Me.NewBtn.ToolTipText = "Clear the form for a new insurance company"
        '
        'SaveBtn
        '
        Me.SaveBtn.AutoSize = False
        Me.SaveBtn.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.SaveBtn.ForeColor = System.Drawing.Color.Black
        Me.SaveBtn.Image = My.Resources.Resources.Save
        Me.SaveBtn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SaveBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveBtn.Name = "SaveBtn"
        Me.SaveBtn.Size = New System.Drawing.Size(84, 48)
        Me.SaveBtn.Text = "Save"
        Me.SaveBtn.ToolTipText = "Save insurance company"
        '
        'DeleteBtn
        '
        Me.DeleteBtn.AutoSize = False
        Me.DeleteBtn.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.DeleteBtn.ForeColor = System.Drawing.Color.DarkRed
        Me.DeleteBtn.Image = My.Resources.Resources.Delete
        Me.DeleteBtn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DeleteBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteBtn.Name = "DeleteBtn"
        Me.DeleteBtn.Size = New System.Drawing.Size(92, 48)
        Me.DeleteBtn.Text = "Delete"
        Me.DeleteBtn.ToolTipText = "Delete selected insurance company when it is not in use"
        '
        'CloseBtn
        '
        Me.CloseBtn.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.CloseBtn.AutoSize = False
        Me.CloseBtn.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.CloseBtn.ForeColor = System.Drawing.Color.Black
        Me.CloseBtn.Image = My.Resources.Resources.Closeing
        Me.CloseBtn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CloseBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(82, 48)
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.ToolTipText = "Close this form"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.FieldsLayout)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 74)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(12, 8, 12, 12)
        Me.GroupBox1.Size = New System.Drawing.Size(980, 304)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Company Details"
        '
        'FieldsLayout
        '
        Me.FieldsLayout.ColumnCount = 4
        Me.FieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 122.0!))
        Me.FieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.FieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 132.0!))
        Me.FieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.FieldsLayout.Controls.Add(Me.Label1, 0, 0)
        Me.FieldsLayout.Controls.Add(Me.txt_code, 1, 0)
        Me.FieldsLayout.Controls.Add(Me.Label8, 2, 0)
        Me.FieldsLayout.Controls.Add(Me.txt_en_name, 3, 0)
        Me.FieldsLayout.Controls.Add(Me.Label2, 0, 1)
        Me.FieldsLayout.Controls.Add(Me.txt_ar_name, 1, 1)
        Me.FieldsLayout.Controls.Add(Me.lbl_account, 0, 2)
        Me.FieldsLayout.Controls.Add(Me.AccountLayout, 1, 2)
        Me.FieldsLayout.Controls.Add(Me.lbl_acc_ref, 0, 3)
        Me.FieldsLayout.Controls.Add(Me.txt_acc_ref, 1, 3)
        Me.FieldsLayout.Controls.Add(Me.lbl_active, 0, 4)
        Me.FieldsLayout.Controls.Add(Me.chk_active, 1, 4)
        Me.FieldsLayout.Controls.Add(Me.lbl_due_days, 2, 4)
        Me.FieldsLayout.Controls.Add(Me.num_due_days, 3, 4)
        Me.FieldsLayout.Controls.Add(Me.lbl_deduct_amt, 0, 5)
        Me.FieldsLayout.Controls.Add(Me.num_deduct_amt, 1, 5)
        Me.FieldsLayout.Controls.Add(Me.lbl_deduct_perc, 2, 5)
        Me.FieldsLayout.Controls.Add(Me.num_deduct_perc, 3, 5)
        Me.FieldsLayout.Controls.Add(Me.lbl_requirements, 0, 6)
        Me.FieldsLayout.Controls.Add(Me.RequirementsLayout, 1, 6)
        Me.FieldsLayout.Controls.Add(Me.lbl_writeoff_acc_ref, 0, 7)
        Me.FieldsLayout.Controls.Add(Me.WriteOffLayout, 1, 7)
        Me.FieldsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FieldsLayout.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.FieldsLayout.Location = New System.Drawing.Point(12, 27)
        Me.FieldsLayout.Name = "FieldsLayout"
        Me.FieldsLayout.RowCount = 8
        Me.FieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.FieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.FieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.FieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.FieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.FieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.FieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.FieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.FieldsLayout.Size = New System.Drawing.Size(956, 265)
        Me.FieldsLayout.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(4, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 34)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Code"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_code
        '
        Me.txt_code.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_code.Location = New System.Drawing.Point(126, 4)
        Me.txt_code.Margin = New System.Windows.Forms.Padding(4, 4, 10, 4)
        Me.txt_code.Name = "txt_code"
        Me.txt_code.ReadOnly = True
        Me.txt_code.Size = New System.Drawing.Size(206, 26)
        Me.txt_code.TabIndex = 0
        Me.txt_code.TabStop = False
        Me.txt_code.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Location = New System.Drawing.Point(346, 0)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(124, 34)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = "English Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_en_name
        '
        Me.txt_en_name.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_en_name.Location = New System.Drawing.Point(478, 4)
        Me.txt_en_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_en_name.Name = "txt_en_name"
        Me.txt_en_name.Size = New System.Drawing.Size(474, 26)
        Me.txt_en_name.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(4, 34)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(114, 34)
        Me.Label2.TabIndex = 49
        Me.Label2.Text = "Arabic Name"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_ar_name
        '
        Me.txt_ar_name.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FieldsLayout.SetColumnSpan(Me.txt_ar_name, 3)
        Me.txt_ar_name.Location = New System.Drawing.Point(126, 38)
        Me.txt_ar_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_ar_name.Name = "txt_ar_name"
        Me.txt_ar_name.Size = New System.Drawing.Size(826, 26)
        Me.txt_ar_name.TabIndex = 2
        '
        'lbl_account
        '
        Me.lbl_account.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_account.Location = New System.Drawing.Point(4, 68)
        Me.lbl_account.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_account.Name = "lbl_account"
        Me.lbl_account.Size = New System.Drawing.Size(114, 34)
        Me.lbl_account.TabIndex = 73
        Me.lbl_account.Text = "Account"
        Me.lbl_account.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AccountLayout
        '
        Me.AccountLayout.ColumnCount = 2
        Me.FieldsLayout.SetColumnSpan(Me.AccountLayout, 3)
        Me.AccountLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.AccountLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.AccountLayout.Controls.Add(Me.txt_acc_name, 0, 0)
        Me.AccountLayout.Controls.Add(Me.btn_account, 1, 0)
        Me.AccountLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AccountLayout.Location = New System.Drawing.Point(122, 68)
        Me.AccountLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.AccountLayout.Name = "AccountLayout"
        Me.AccountLayout.RowCount = 1
        Me.AccountLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.AccountLayout.Size = New System.Drawing.Size(834, 34)
        Me.AccountLayout.TabIndex = 3
        '
        'txt_acc_name
        '
        Me.txt_acc_name.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_acc_name.Location = New System.Drawing.Point(4, 4)
        Me.txt_acc_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_acc_name.Name = "txt_acc_name"
        Me.txt_acc_name.ReadOnly = True
        Me.txt_acc_name.Size = New System.Drawing.Size(784, 26)
        Me.txt_acc_name.TabIndex = 3
        Me.txt_acc_name.TabStop = False
        '
        'btn_account
        '
        Me.btn_account.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_account.Location = New System.Drawing.Point(795, 3)
        Me.btn_account.Margin = New System.Windows.Forms.Padding(3)
        Me.btn_account.Name = "btn_account"
        Me.btn_account.Size = New System.Drawing.Size(36, 28)
        Me.btn_account.TabIndex = 3
        Me.btn_account.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btn_account, "Choose an existing receivable account")
        Me.btn_account.UseVisualStyleBackColor = True
        '
        'lbl_acc_ref
        '
        Me.lbl_acc_ref.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_acc_ref.Location = New System.Drawing.Point(4, 102)
        Me.lbl_acc_ref.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_acc_ref.Name = "lbl_acc_ref"
        Me.lbl_acc_ref.Size = New System.Drawing.Size(114, 34)
        Me.lbl_acc_ref.TabIndex = 74
        Me.lbl_acc_ref.Text = "Account Ref"
        Me.lbl_acc_ref.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_acc_ref
        '
        Me.txt_acc_ref.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FieldsLayout.SetColumnSpan(Me.txt_acc_ref, 3)
        Me.txt_acc_ref.Location = New System.Drawing.Point(126, 106)
        Me.txt_acc_ref.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_acc_ref.Name = "txt_acc_ref"
        Me.txt_acc_ref.ReadOnly = True
        Me.txt_acc_ref.Size = New System.Drawing.Size(826, 26)
        Me.txt_acc_ref.TabIndex = 4
        Me.txt_acc_ref.TabStop = False
        '
        'lbl_active
        '
        Me.lbl_active.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_active.Location = New System.Drawing.Point(4, 136)
        Me.lbl_active.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_active.Name = "lbl_active"
        Me.lbl_active.Size = New System.Drawing.Size(114, 34)
        Me.lbl_active.TabIndex = 75
        Me.lbl_active.Text = "Status"
        Me.lbl_active.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chk_active
        '
        Me.chk_active.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_active.AutoSize = True
        Me.chk_active.Checked = True
        Me.chk_active.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_active.Location = New System.Drawing.Point(126, 142)
        Me.chk_active.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_active.Name = "chk_active"
        Me.chk_active.Size = New System.Drawing.Size(70, 22)
        Me.chk_active.TabIndex = 5
        Me.chk_active.Text = "Active"
        Me.chk_active.UseVisualStyleBackColor = True
        '
        'lbl_due_days
        '
        Me.lbl_due_days.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_due_days.Location = New System.Drawing.Point(346, 136)
        Me.lbl_due_days.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_due_days.Name = "lbl_due_days"
        Me.lbl_due_days.Size = New System.Drawing.Size(124, 34)
        Me.lbl_due_days.TabIndex = 76
        Me.lbl_due_days.Text = "Due Days"
        Me.lbl_due_days.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'num_due_days
        '
        Me.num_due_days.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.num_due_days.Location = New System.Drawing.Point(478, 140)
        Me.num_due_days.Margin = New System.Windows.Forms.Padding(4)
        Me.num_due_days.Maximum = New Decimal(New Integer() {3650, 0, 0, 0})
        Me.num_due_days.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_due_days.Name = "num_due_days"
        Me.num_due_days.Size = New System.Drawing.Size(120, 26)
        Me.num_due_days.TabIndex = 6
        Me.num_due_days.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.num_due_days.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'lbl_deduct_amt
        '
        Me.lbl_deduct_amt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_deduct_amt.Location = New System.Drawing.Point(4, 170)
        Me.lbl_deduct_amt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_deduct_amt.Name = "lbl_deduct_amt"
        Me.lbl_deduct_amt.Size = New System.Drawing.Size(114, 34)
        Me.lbl_deduct_amt.TabIndex = 77
        Me.lbl_deduct_amt.Text = "Deduct Amt"
        Me.lbl_deduct_amt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'num_deduct_amt
        '
        Me.num_deduct_amt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.num_deduct_amt.DecimalPlaces = 3
        Me.num_deduct_amt.Location = New System.Drawing.Point(126, 174)
        Me.num_deduct_amt.Margin = New System.Windows.Forms.Padding(4)
        Me.num_deduct_amt.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.num_deduct_amt.Name = "num_deduct_amt"
        Me.num_deduct_amt.Size = New System.Drawing.Size(212, 26)
        Me.num_deduct_amt.TabIndex = 7
        Me.num_deduct_amt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl_deduct_perc
        '
        Me.lbl_deduct_perc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_deduct_perc.Location = New System.Drawing.Point(346, 170)
        Me.lbl_deduct_perc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_deduct_perc.Name = "lbl_deduct_perc"
        Me.lbl_deduct_perc.Size = New System.Drawing.Size(124, 34)
        Me.lbl_deduct_perc.TabIndex = 78
        Me.lbl_deduct_perc.Text = "Deduct %"
        Me.lbl_deduct_perc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'num_deduct_perc
        '
        Me.num_deduct_perc.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.num_deduct_perc.DecimalPlaces = 3
        Me.num_deduct_perc.Location = New System.Drawing.Point(478, 174)
        Me.num_deduct_perc.Margin = New System.Windows.Forms.Padding(4)
        Me.num_deduct_perc.Name = "num_deduct_perc"
        Me.num_deduct_perc.Size = New System.Drawing.Size(120, 26)
        Me.num_deduct_perc.TabIndex = 8
        Me.num_deduct_perc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl_requirements
        '
        Me.lbl_requirements.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_requirements.Location = New System.Drawing.Point(4, 204)
        Me.lbl_requirements.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_requirements.Name = "lbl_requirements"
        Me.lbl_requirements.Size = New System.Drawing.Size(114, 34)
        Me.lbl_requirements.TabIndex = 79
        Me.lbl_requirements.Text = "Required"
        Me.lbl_requirements.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RequirementsLayout
        '
        Me.FieldsLayout.SetColumnSpan(Me.RequirementsLayout, 3)
        Me.RequirementsLayout.Controls.Add(Me.chk_require_member_no)
        Me.RequirementsLayout.Controls.Add(Me.chk_require_policy_no)
        Me.RequirementsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RequirementsLayout.Location = New System.Drawing.Point(122, 204)
        Me.RequirementsLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.RequirementsLayout.Name = "RequirementsLayout"
        Me.RequirementsLayout.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.RequirementsLayout.Size = New System.Drawing.Size(834, 34)
        Me.RequirementsLayout.TabIndex = 9
        Me.RequirementsLayout.WrapContents = False
        '
        'chk_require_member_no
        '
        Me.chk_require_member_no.AutoSize = True
        Me.chk_require_member_no.Location = New System.Drawing.Point(4, 9)
        Me.chk_require_member_no.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_require_member_no.Name = "chk_require_member_no"
        Me.chk_require_member_no.Size = New System.Drawing.Size(159, 22)
        Me.chk_require_member_no.TabIndex = 9
        Me.chk_require_member_no.Text = "Require Member No"
        Me.chk_require_member_no.UseVisualStyleBackColor = True
        '
        'chk_require_policy_no
        '
        Me.chk_require_policy_no.AutoSize = True
        Me.chk_require_policy_no.Location = New System.Drawing.Point(171, 9)
        Me.chk_require_policy_no.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_require_policy_no.Name = "chk_require_policy_no"
        Me.chk_require_policy_no.Size = New System.Drawing.Size(145, 22)
        Me.chk_require_policy_no.TabIndex = 10
        Me.chk_require_policy_no.Text = "Require Policy No"
        Me.chk_require_policy_no.UseVisualStyleBackColor = True
        '
        'lbl_writeoff_acc_ref
        '
        Me.lbl_writeoff_acc_ref.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_writeoff_acc_ref.Location = New System.Drawing.Point(4, 238)
        Me.lbl_writeoff_acc_ref.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_writeoff_acc_ref.Name = "lbl_writeoff_acc_ref"
        Me.lbl_writeoff_acc_ref.Size = New System.Drawing.Size(114, 27)
        Me.lbl_writeoff_acc_ref.TabIndex = 80
        Me.lbl_writeoff_acc_ref.Text = "Write-off Acc"
        Me.lbl_writeoff_acc_ref.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'WriteOffLayout
        '
        Me.WriteOffLayout.ColumnCount = 2
        Me.FieldsLayout.SetColumnSpan(Me.WriteOffLayout, 3)
        Me.WriteOffLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.WriteOffLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.WriteOffLayout.Controls.Add(Me.txt_writeoff_acc_ref, 0, 0)
        Me.WriteOffLayout.Controls.Add(Me.btn_writeoff_account, 1, 0)
        Me.WriteOffLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WriteOffLayout.Location = New System.Drawing.Point(122, 238)
        Me.WriteOffLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.WriteOffLayout.Name = "WriteOffLayout"
        Me.WriteOffLayout.RowCount = 1
        Me.WriteOffLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.WriteOffLayout.Size = New System.Drawing.Size(834, 27)
        Me.WriteOffLayout.TabIndex = 11
        '
        'txt_writeoff_acc_ref
        '
        Me.txt_writeoff_acc_ref.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_writeoff_acc_ref.Location = New System.Drawing.Point(4, 1)
        Me.txt_writeoff_acc_ref.Margin = New System.Windows.Forms.Padding(4, 1, 4, 0)
        Me.txt_writeoff_acc_ref.Name = "txt_writeoff_acc_ref"
        Me.txt_writeoff_acc_ref.ReadOnly = True
        Me.txt_writeoff_acc_ref.Size = New System.Drawing.Size(784, 26)
        Me.txt_writeoff_acc_ref.TabIndex = 11
        Me.txt_writeoff_acc_ref.TabStop = False
        '
        'btn_writeoff_account
        '
        Me.btn_writeoff_account.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_writeoff_account.Location = New System.Drawing.Point(795, 1)
        Me.btn_writeoff_account.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.btn_writeoff_account.Name = "btn_writeoff_account"
        Me.btn_writeoff_account.Size = New System.Drawing.Size(36, 26)
        Me.btn_writeoff_account.TabIndex = 11
        Me.btn_writeoff_account.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btn_writeoff_account, "Choose write-off account")
        Me.btn_writeoff_account.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(251, Byte), Integer))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.None
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(243, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(70, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(243, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(70, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.ColumnHeadersHeight = 34
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.Location = New System.Drawing.Point(20, 386)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 28
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(980, 358)
        Me.DataGridView1.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.DataGridView1, "Select a row to edit it")
        '
        'frm_dental_insurance_company
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 760)
        Me.Controls.Add(Me.MainLayout)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MinimumSize = New System.Drawing.Size(860, 620)
        Me.Name = "frm_dental_insurance_company"
        Me.Text = "Insurance Company Master"
        Me.MainLayout.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.FieldsLayout.ResumeLayout(False)
        Me.FieldsLayout.PerformLayout()
        Me.AccountLayout.ResumeLayout(False)
        Me.AccountLayout.PerformLayout()
        CType(Me.num_due_days, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num_deduct_amt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num_deduct_perc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RequirementsLayout.ResumeLayout(False)
        Me.RequirementsLayout.PerformLayout()
        Me.WriteOffLayout.ResumeLayout(False)
        Me.WriteOffLayout.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MainLayout As TableLayoutPanel
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents NewBtn As ToolStripButton
    Friend WithEvents SaveBtn As ToolStripButton
    Friend WithEvents DeleteBtn As ToolStripButton
    Friend WithEvents CloseBtn As ToolStripButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents FieldsLayout As TableLayoutPanel
    Friend WithEvents txt_code As TextBox
    Friend WithEvents txt_en_name As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents txt_ar_name As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txt_acc_ref As TextBox
    Friend WithEvents btn_account As Button
    Friend WithEvents txt_acc_name As TextBox
    Friend WithEvents lbl_account As Label
    Friend WithEvents lbl_acc_ref As Label
    Friend WithEvents AccountLayout As TableLayoutPanel
    Friend WithEvents lbl_active As Label
    Friend WithEvents chk_active As CheckBox
    Friend WithEvents lbl_due_days As Label
    Friend WithEvents num_due_days As NumericUpDown
    Friend WithEvents lbl_deduct_amt As Label
    Friend WithEvents num_deduct_amt As NumericUpDown
    Friend WithEvents lbl_deduct_perc As Label
    Friend WithEvents num_deduct_perc As NumericUpDown
    Friend WithEvents lbl_requirements As Label
    Friend WithEvents RequirementsLayout As FlowLayoutPanel
    Friend WithEvents chk_require_member_no As CheckBox
    Friend WithEvents chk_require_policy_no As CheckBox
    Friend WithEvents lbl_writeoff_acc_ref As Label
    Friend WithEvents WriteOffLayout As TableLayoutPanel
    Friend WithEvents txt_writeoff_acc_ref As TextBox
    Friend WithEvents btn_writeoff_account As Button
    Friend WithEvents ToolTip1 As ToolTip
End Class
