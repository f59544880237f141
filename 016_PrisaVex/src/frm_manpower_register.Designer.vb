<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_manpower_register
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btn_new = New System.Windows.Forms.ToolStripButton()
        Me.btn_save = New System.Windows.Forms.ToolStripButton()
        Me.btn_delete = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.Button9 = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.txt_code = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btn_agent = New System.Windows.Forms.Button()
        Me.btn_nationality = New System.Windows.Forms.Button()
        Me.Agent = New System.Windows.Forms.Label()
        Me.cmb_agent = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmb_nationality = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmb_service_type = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmb_description = New System.Windows.Forms.ComboBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.amt_refund = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.amt_agent_charge = New System.Windows.Forms.TextBox()
        Me.amt_work_visa = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.amt_insurance = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.amt_total_exempt_amount = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.amt_net = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.amt_vat = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.amt_total_vated_amount = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txt_gross_profit = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.amt_discount = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.amt_corona = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.txt_net_profit = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_new, Me.btn_save, Me.btn_delete, Me.closebutton, Me.Button15, Me.Button9})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 0, 1, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(961, 66)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btn_new
        '
        Me.btn_new.AutoSize = False
        Me.btn_new.BackColor = System.Drawing.Color.Transparent
        Me.btn_new.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_new.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_new.ForeColor = System.Drawing.Color.Black
        Me.btn_new.Image = My.Resources.Resources._New
        Me.btn_new.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_new.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_new.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_new.Name = "btn_new"
        Me.btn_new.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.btn_new.Size = New System.Drawing.Size(65, 51)
        Me.btn_new.Text = "New"
        Me.btn_new.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_save
        '
        Me.btn_save.AutoSize = False
        Me.btn_save.BackColor = System.Drawing.Color.Transparent
        Me.btn_save.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_save.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_save.ForeColor = System.Drawing.Color.Black
        Me.btn_save.Image = My.Resources.Resources.Save
        Me.btn_save.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_save.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(70, 51)
        Me.btn_save.Text = "Save"
        Me.btn_save.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_delete
        '
        Me.btn_delete.AutoSize = False
        Me.btn_delete.BackColor = System.Drawing.Color.Transparent
        Me.btn_delete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_delete.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_delete.ForeColor = System.Drawing.Color.Black
        Me.btn_delete.Image = My.Resources.Resources.Delete
        Me.btn_delete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_delete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_delete.Name = "btn_delete"
        Me.btn_delete.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.btn_delete.Size = New System.Drawing.Size(70, 51)
        Me.btn_delete.Text = "Delete"
        Me.btn_delete.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'closebutton
        '
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.BackColor = System.Drawing.Color.Transparent
        Me.closebutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.closebutton.ForeColor = System.Drawing.Color.Black
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(70, 63)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.Transparent
        Me.Button15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button15.ForeColor = System.Drawing.Color.Black
        Me.Button15.Image = My.Resources.Resources.Printer
        Me.Button15.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button15.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(64, 63)
        Me.Button15.Text = "Print"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button9
        '
        Me.Button9.AutoSize = False
        Me.Button9.BackColor = System.Drawing.Color.Transparent
        Me.Button9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button9.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button9.ForeColor = System.Drawing.Color.Black
        Me.Button9.Image = My.Resources.Resources.filefind
        Me.Button9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(75, 51)
        Me.Button9.Text = "Find"
        Me.Button9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LinkLabel1)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox1.Controls.Add(Me.txt_code)
        Me.GroupBox1.Controls.Add(Me.amt_insurance)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.btn_agent)
        Me.GroupBox1.Controls.Add(Me.btn_nationality)
        Me.GroupBox1.Controls.Add(Me.Agent)
        Me.GroupBox1.Controls.Add(Me.cmb_agent)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmb_nationality)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cmb_service_type)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmb_description)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.amt_refund)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txt_cust_code)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txt_cust_name)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(522, 549)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Main Data"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(355, 348)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(85, 17)
        Me.LinkLabel1.TabIndex = 138
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Refund Now"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(31, 71)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(38, 17)
        Me.Label15.TabIndex = 137
        Me.Label15.Text = "Date"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(144, 66)
        Me.DateTimePicker1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(319, 22)
        Me.DateTimePicker1.TabIndex = 136
        '
        'txt_code
        '
        Me.txt_code.Location = New System.Drawing.Point(144, 33)
        Me.txt_code.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txt_code.Name = "txt_code"
        Me.txt_code.ReadOnly = True
        Me.txt_code.Size = New System.Drawing.Size(317, 22)
        Me.txt_code.TabIndex = 134
        Me.txt_code.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(31, 38)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 17)
        Me.Label14.TabIndex = 135
        Me.Label14.Text = "Code"
        '
        'btn_agent
        '
        Me.btn_agent.Image = My.Resources.Resources.add16x16
        Me.btn_agent.Location = New System.Drawing.Point(468, 193)
        Me.btn_agent.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_agent.Name = "btn_agent"
        Me.btn_agent.Size = New System.Drawing.Size(36, 32)
        Me.btn_agent.TabIndex = 7
        Me.btn_agent.UseVisualStyleBackColor = True
        '
        'btn_nationality
        '
        Me.btn_nationality.Image = My.Resources.Resources.add16x16
        Me.btn_nationality.Location = New System.Drawing.Point(468, 160)
        Me.btn_nationality.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_nationality.Name = "btn_nationality"
        Me.btn_nationality.Size = New System.Drawing.Size(36, 32)
        Me.btn_nationality.TabIndex = 5
        Me.btn_nationality.UseVisualStyleBackColor = True
        '
        'Agent
        '
        Me.Agent.AutoSize = True
        Me.Agent.Location = New System.Drawing.Point(31, 202)
        Me.Agent.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Agent.Name = "Agent"
        Me.Agent.Size = New System.Drawing.Size(45, 17)
        Me.Agent.TabIndex = 126
        Me.Agent.Text = "Agent"
        '
        'cmb_agent
        '
        Me.cmb_agent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_agent.FormattingEnabled = True
        Me.cmb_agent.Location = New System.Drawing.Point(144, 197)
        Me.cmb_agent.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmb_agent.Name = "cmb_agent"
        Me.cmb_agent.Size = New System.Drawing.Size(320, 24)
        Me.cmb_agent.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(31, 169)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 17)
        Me.Label3.TabIndex = 124
        Me.Label3.Text = "Nationality"
        '
        'cmb_nationality
        '
        Me.cmb_nationality.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmb_nationality.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_nationality.FormattingEnabled = True
        Me.cmb_nationality.Location = New System.Drawing.Point(144, 164)
        Me.cmb_nationality.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmb_nationality.Name = "cmb_nationality"
        Me.cmb_nationality.Size = New System.Drawing.Size(320, 24)
        Me.cmb_nationality.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(31, 235)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 17)
        Me.Label2.TabIndex = 122
        Me.Label2.Text = "Type"
        '
        'cmb_service_type
        '
        Me.cmb_service_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_service_type.FormattingEnabled = True
        Me.cmb_service_type.Location = New System.Drawing.Point(144, 230)
        Me.cmb_service_type.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmb_service_type.Name = "cmb_service_type"
        Me.cmb_service_type.Size = New System.Drawing.Size(320, 24)
        Me.cmb_service_type.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 135)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 17)
        Me.Label1.TabIndex = 120
        Me.Label1.Text = "Description"
        '
        'cmb_description
        '
        Me.cmb_description.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_description.FormattingEnabled = True
        Me.cmb_description.Items.AddRange(New Object() {"Supply House Maid", "Clearance"})
        Me.cmb_description.Location = New System.Drawing.Point(144, 130)
        Me.cmb_description.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmb_description.Name = "cmb_description"
        Me.cmb_description.Size = New System.Drawing.Size(320, 24)
        Me.cmb_description.TabIndex = 2
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(469, 93)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(36, 32)
        Me.Button3.TabIndex = 1
        Me.Button3.UseVisualStyleBackColor = True
        '
        'amt_refund
        '
        Me.amt_refund.Location = New System.Drawing.Point(336, 318)
        Me.amt_refund.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.amt_refund.Name = "amt_refund"
        Me.amt_refund.Size = New System.Drawing.Size(125, 22)
        Me.amt_refund.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(29, 321)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(160, 17)
        Me.Label7.TabIndex = 133
        Me.Label7.Text = "Gurantee(Refund Price)"
        '
        'txt_cust_code
        '
        Me.txt_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_cust_code.ForeColor = System.Drawing.Color.Black
        Me.txt_cust_code.Location = New System.Drawing.Point(144, 98)
        Me.txt_cust_code.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.Size = New System.Drawing.Size(91, 22)
        Me.txt_cust_code.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(31, 101)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 17)
        Me.Label8.TabIndex = 116
        Me.Label8.Text = "Customer"
        '
        'txt_cust_name
        '
        Me.txt_cust_name.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_cust_name.Location = New System.Drawing.Point(240, 98)
        Me.txt_cust_name.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.ReadOnly = True
        Me.txt_cust_name.Size = New System.Drawing.Size(226, 22)
        Me.txt_cust_name.TabIndex = 117
        Me.txt_cust_name.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(24, 28)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 17)
        Me.Label4.TabIndex = 127
        Me.Label4.Text = "Agent Charge"
        '
        'amt_agent_charge
        '
        Me.amt_agent_charge.Location = New System.Drawing.Point(224, 23)
        Me.amt_agent_charge.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.amt_agent_charge.Name = "amt_agent_charge"
        Me.amt_agent_charge.Size = New System.Drawing.Size(125, 22)
        Me.amt_agent_charge.TabIndex = 0
        Me.amt_agent_charge.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'amt_work_visa
        '
        Me.amt_work_visa.Location = New System.Drawing.Point(224, 55)
        Me.amt_work_visa.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.amt_work_visa.Name = "amt_work_visa"
        Me.amt_work_visa.Size = New System.Drawing.Size(125, 22)
        Me.amt_work_visa.TabIndex = 1
        Me.amt_work_visa.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(24, 60)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 17)
        Me.Label5.TabIndex = 129
        Me.Label5.Text = "Work Visa"
        '
        'amt_insurance
        '
        Me.amt_insurance.Location = New System.Drawing.Point(336, 393)
        Me.amt_insurance.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.amt_insurance.Name = "amt_insurance"
        Me.amt_insurance.Size = New System.Drawing.Size(125, 22)
        Me.amt_insurance.TabIndex = 2
        Me.amt_insurance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.amt_insurance.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(136, 396)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(70, 17)
        Me.Label6.TabIndex = 131
        Me.Label6.Text = "Insurance"
        Me.Label6.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox5)
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(434, 549)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.amt_total_exempt_amount)
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.amt_net)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.amt_vat)
        Me.GroupBox5.Controls.Add(Me.Label11)
        Me.GroupBox5.Controls.Add(Me.amt_total_vated_amount)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Location = New System.Drawing.Point(17, 287)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox5.Size = New System.Drawing.Size(402, 175)
        Me.GroupBox5.TabIndex = 151
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Total"
        '
        'amt_total_exempt_amount
        '
        Me.amt_total_exempt_amount.Location = New System.Drawing.Point(225, 22)
        Me.amt_total_exempt_amount.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.amt_total_exempt_amount.Name = "amt_total_exempt_amount"
        Me.amt_total_exempt_amount.ReadOnly = True
        Me.amt_total_exempt_amount.Size = New System.Drawing.Size(125, 22)
        Me.amt_total_exempt_amount.TabIndex = 149
        Me.amt_total_exempt_amount.TabStop = False
        Me.amt_total_exempt_amount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(26, 27)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(146, 17)
        Me.Label17.TabIndex = 150
        Me.Label17.Text = "Non Taxable Services"
        '
        'amt_net
        '
        Me.amt_net.Location = New System.Drawing.Point(225, 118)
        Me.amt_net.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.amt_net.Name = "amt_net"
        Me.amt_net.Size = New System.Drawing.Size(125, 22)
        Me.amt_net.TabIndex = 143
        Me.amt_net.TabStop = False
        Me.amt_net.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(26, 123)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(82, 17)
        Me.Label12.TabIndex = 142
        Me.Label12.Text = "Net Amount"
        '
        'amt_vat
        '
        Me.amt_vat.Location = New System.Drawing.Point(225, 86)
        Me.amt_vat.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.amt_vat.Name = "amt_vat"
        Me.amt_vat.ReadOnly = True
        Me.amt_vat.Size = New System.Drawing.Size(125, 22)
        Me.amt_vat.TabIndex = 141
        Me.amt_vat.TabStop = False
        Me.amt_vat.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(26, 91)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(87, 17)
        Me.Label11.TabIndex = 140
        Me.Label11.Text = "VAT Amount"
        '
        'amt_total_vated_amount
        '
        Me.amt_total_vated_amount.Location = New System.Drawing.Point(225, 54)
        Me.amt_total_vated_amount.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.amt_total_vated_amount.Name = "amt_total_vated_amount"
        Me.amt_total_vated_amount.ReadOnly = True
        Me.amt_total_vated_amount.Size = New System.Drawing.Size(125, 22)
        Me.amt_total_vated_amount.TabIndex = 4
        Me.amt_total_vated_amount.TabStop = False
        Me.amt_total_vated_amount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(26, 57)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(144, 17)
        Me.Label9.TabIndex = 136
        Me.Label9.Text = "Total Vatable Amount"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txt_net_profit)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.txt_gross_profit)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.amt_discount)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Location = New System.Drawing.Point(17, 155)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox4.Size = New System.Drawing.Size(402, 124)
        Me.GroupBox4.TabIndex = 148
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Vatable Amount"
        '
        'txt_gross_profit
        '
        Me.txt_gross_profit.Location = New System.Drawing.Point(226, 23)
        Me.txt_gross_profit.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txt_gross_profit.Name = "txt_gross_profit"
        Me.txt_gross_profit.ReadOnly = True
        Me.txt_gross_profit.Size = New System.Drawing.Size(125, 22)
        Me.txt_gross_profit.TabIndex = 4
        Me.txt_gross_profit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(26, 26)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(83, 17)
        Me.Label16.TabIndex = 146
        Me.Label16.Text = "Gross Profit"
        '
        'amt_discount
        '
        Me.amt_discount.Location = New System.Drawing.Point(226, 55)
        Me.amt_discount.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.amt_discount.Name = "amt_discount"
        Me.amt_discount.Size = New System.Drawing.Size(125, 22)
        Me.amt_discount.TabIndex = 5
        Me.amt_discount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(26, 58)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 17)
        Me.Label10.TabIndex = 138
        Me.Label10.Text = "Discount"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.amt_corona)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.amt_work_visa)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.amt_agent_charge)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Location = New System.Drawing.Point(19, 23)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox3.Size = New System.Drawing.Size(402, 127)
        Me.GroupBox3.TabIndex = 147
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Non Taxable"
        '
        'amt_corona
        '
        Me.amt_corona.Location = New System.Drawing.Point(224, 87)
        Me.amt_corona.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.amt_corona.Name = "amt_corona"
        Me.amt_corona.Size = New System.Drawing.Size(125, 22)
        Me.amt_corona.TabIndex = 3
        Me.amt_corona.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(24, 92)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(86, 17)
        Me.Label13.TabIndex = 144
        Me.Label13.Text = "Corona Test"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 66)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Size = New System.Drawing.Size(961, 549)
        Me.SplitContainer1.SplitterDistance = 522
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 136
        '
        'txt_net_profit
        '
        Me.txt_net_profit.Location = New System.Drawing.Point(226, 85)
        Me.txt_net_profit.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_net_profit.Name = "txt_net_profit"
        Me.txt_net_profit.ReadOnly = True
        Me.txt_net_profit.Size = New System.Drawing.Size(125, 22)
        Me.txt_net_profit.TabIndex = 147
        Me.txt_net_profit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(26, 88)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(67, 17)
        Me.Label18.TabIndex = 148
        Me.Label18.Text = "Net Profit"
        '
        'frm_manpower_register
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(961, 615)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.Name = "frm_manpower_register"
        Me.Text = "Registeration"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btn_new As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_save As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmb_description As System.Windows.Forms.ComboBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txt_cust_code As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_cust_name As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmb_service_type As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmb_nationality As System.Windows.Forms.ComboBox
    Friend WithEvents Agent As System.Windows.Forms.Label
    Friend WithEvents cmb_agent As System.Windows.Forms.ComboBox
    Friend WithEvents amt_agent_charge As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents amt_work_visa As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents amt_refund As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents amt_insurance As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents amt_discount As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents amt_total_vated_amount As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents amt_vat As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents amt_net As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents amt_corona As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btn_agent As System.Windows.Forms.Button
    Friend WithEvents btn_nationality As System.Windows.Forms.Button
    Friend WithEvents txt_code As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents txt_gross_profit As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Button15 As ToolStripButton
    Friend WithEvents Button9 As ToolStripButton
    Friend WithEvents amt_total_exempt_amount As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents txt_net_profit As TextBox
    Friend WithEvents Label18 As Label
End Class
