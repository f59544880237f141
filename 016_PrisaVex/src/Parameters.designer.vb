Partial Class Parameters
    Inherits MyFrmStyle

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim DataGridViewCellStyle1 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As DataGridViewCellStyle = New DataGridViewCellStyle()
        MainLayout = New TableLayoutPanel()
        ToolStrip1 = New ToolStrip()
        HeaderTitleLabel = New ToolStripLabel()
        HeaderSubtitleLabel = New ToolStripLabel()
        Button10 = New ToolStripButton()
        closebutton = New ToolStripButton()
        GroupBox2 = New GroupBox()
        DetailsLayout = New TableLayoutPanel()
        Label10 = New Label()
        TextBox10 = New TextBox()
        Label1 = New Label()
        txt_param_code = New TextBox()
        Label13 = New Label()
        Label2 = New Label()
        TextBox1 = New TextBox()
        Label3 = New Label()
        ValueLayout = New TableLayoutPanel()
        cmb_values = New ComboBox()
        ValueActionsPanel = New FlowLayoutPanel()
        pnl_close_day = New Panel()
        DateTimePicker1 = New DateTimePicker()
        btn_sms_configuration = New Button()
        pnl_item = New Panel()
        txt_item_name = New TextBox()
        btn_find_item = New Button()
        btn_find_acc = New Button()
        btn_medical_signature_import = New Button()
        btn_medical_signature_test = New Button()
        lbl_medical_signature_client_status = New Label()
        FlowLayoutPanel1 = New FlowLayoutPanel()
        RadioButton1 = New RadioButton()
        RadioButton3 = New RadioButton()
        RadioButton4 = New RadioButton()
        RadioButton6 = New RadioButton()
        RadioButton5 = New RadioButton()
        RadioButton2 = New RadioButton()
        RadioButton7 = New RadioButton()
        RadioButton8 = New RadioButton()
        RadioButton9 = New RadioButton()
        DataGridView1 = New DataGridView()
        ToolTip1 = New ToolTip(components)
        MainLayout.SuspendLayout()
        ToolStrip1.SuspendLayout()
        GroupBox2.SuspendLayout()
        DetailsLayout.SuspendLayout()
        ValueLayout.SuspendLayout()
        ValueActionsPanel.SuspendLayout()
        pnl_close_day.SuspendLayout()
        pnl_item.SuspendLayout()
        FlowLayoutPanel1.SuspendLayout()
        CType(DataGridView1, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' MainLayout
        ' 
        MainLayout.BackColor = Color.FromArgb(CByte(245), CByte(247), CByte(251))
        MainLayout.ColumnCount = 1
        MainLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        MainLayout.Controls.Add(ToolStrip1, 0, 0)
        MainLayout.Controls.Add(GroupBox2, 0, 1)
        MainLayout.Controls.Add(FlowLayoutPanel1, 0, 2)
        MainLayout.Controls.Add(DataGridView1, 0, 3)
        MainLayout.Dock = DockStyle.Fill
        MainLayout.Location = New Point(0, 0)
        MainLayout.Margin = New Padding(0)
        MainLayout.Name = "MainLayout"
        MainLayout.Padding = New Padding(12)
        MainLayout.RowCount = 4
        MainLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 84F))
        MainLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 190F))
        MainLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 76F))
        MainLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        MainLayout.Size = New Size(1275, 657)
        MainLayout.TabIndex = 0
        ' 
        ' ToolStrip1
        ' 
        ToolStrip1.AutoSize = False
        ToolStrip1.BackColor = Color.FromArgb(CByte(23), CByte(50), CByte(77))
        ToolStrip1.Dock = DockStyle.Fill
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
        ToolStrip1.ImageScalingSize = New Size(20, 20)
        ToolStrip1.Items.AddRange(New ToolStripItem() {HeaderTitleLabel, HeaderSubtitleLabel, Button10, closebutton})
        ToolStrip1.Location = New Point(12, 12)
        ToolStrip1.Margin = New Padding(0, 0, 0, 8)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Padding = New Padding(24, 0, 16, 0)
        ToolStrip1.RenderMode = ToolStripRenderMode.Professional
        ToolStrip1.Size = New Size(1251, 76)
        ToolStrip1.TabIndex = 57
        ToolStrip1.Text = "ToolStrip1"
        ' 
        ' HeaderTitleLabel
        ' 
        HeaderTitleLabel.AutoSize = False
        HeaderTitleLabel.Font = New Font("Tahoma", 15F, FontStyle.Bold)
        HeaderTitleLabel.ForeColor = Color.White
        HeaderTitleLabel.Name = "HeaderTitleLabel"
        HeaderTitleLabel.Size = New Size(190, 56)
        HeaderTitleLabel.Text = "Parameters"
        HeaderTitleLabel.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' HeaderSubtitleLabel
        ' 
        HeaderSubtitleLabel.AutoSize = False
        HeaderSubtitleLabel.Font = New Font("Tahoma", 8.5F)
        HeaderSubtitleLabel.ForeColor = Color.FromArgb(CByte(219), CByte(231), CByte(243))
        HeaderSubtitleLabel.Name = "HeaderSubtitleLabel"
        HeaderSubtitleLabel.Size = New Size(650, 56)
        HeaderSubtitleLabel.Text = "Module settings editor with safe value controls and keyboard-first grid selection"
        HeaderSubtitleLabel.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Button10
        ' 
        Button10.Alignment = ToolStripItemAlignment.Right
        Button10.AutoSize = False
        Button10.BackColor = Color.FromArgb(CByte(22), CByte(119), CByte(201))
        Button10.BackgroundImageLayout = ImageLayout.Stretch
        Button10.Font = New Font("Tahoma", 9F, FontStyle.Bold)
        Button10.ForeColor = Color.White
        Button10.Image = My.Resources.Resources.Save
        Button10.ImageAlign = ContentAlignment.MiddleLeft
        Button10.ImageScaling = ToolStripItemImageScaling.None
        Button10.ImageTransparentColor = Color.Magenta
        Button10.Name = "Button10"
        Button10.Size = New Size(86, 44)
        Button10.Text = "Save"
        Button10.TextAlign = ContentAlignment.MiddleLeft
        Button10.ToolTipText = "Save selected parameter value"
        ' 
        ' closebutton
        ' 
        closebutton.Alignment = ToolStripItemAlignment.Right
        closebutton.BackColor = Color.White
        closebutton.BackgroundImageLayout = ImageLayout.Stretch
        closebutton.Font = New Font("Tahoma", 9F)
        closebutton.ForeColor = Color.FromArgb(CByte(31), CByte(41), CByte(55))
        closebutton.Image = My.Resources.Resources.Closeing
        closebutton.ImageAlign = ContentAlignment.MiddleRight
        closebutton.ImageScaling = ToolStripItemImageScaling.None
        closebutton.ImageTransparentColor = Color.Magenta
        closebutton.Name = "closebutton"
        closebutton.Size = New Size(63, 73)
        closebutton.Text = "Close"
        closebutton.TextAlign = ContentAlignment.MiddleLeft
        closebutton.ToolTipText = "Close parameters"
        ' 
        ' GroupBox2
        ' 
        GroupBox2.BackColor = Color.White
        GroupBox2.BackgroundImageLayout = ImageLayout.Stretch
        GroupBox2.Controls.Add(DetailsLayout)
        GroupBox2.Dock = DockStyle.Fill
        GroupBox2.Font = New Font("Tahoma", 9F, FontStyle.Bold)
        GroupBox2.ForeColor = Color.FromArgb(CByte(65), CByte(81), CByte(102))
        GroupBox2.Location = New Point(16, 100)
        GroupBox2.Margin = New Padding(4, 4, 4, 8)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Padding = New Padding(18, 30, 18, 16)
        GroupBox2.Size = New Size(1243, 178)
        GroupBox2.TabIndex = 35
        GroupBox2.TabStop = False
        GroupBox2.Text = "PARAMETER DETAILS"
        ' 
        ' DetailsLayout
        ' 
        DetailsLayout.BackColor = Color.White
        DetailsLayout.ColumnCount = 6
        DetailsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 78F))
        DetailsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 180F))
        DetailsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 74F))
        DetailsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 260F))
        DetailsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70F))
        DetailsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        DetailsLayout.Controls.Add(Label10, 0, 0)
        DetailsLayout.Controls.Add(TextBox10, 1, 0)
        DetailsLayout.Controls.Add(Label1, 2, 0)
        DetailsLayout.Controls.Add(txt_param_code, 3, 0)
        DetailsLayout.Controls.Add(Label13, 5, 0)
        DetailsLayout.Controls.Add(Label2, 0, 1)
        DetailsLayout.Controls.Add(TextBox1, 1, 1)
        DetailsLayout.Controls.Add(Label3, 4, 1)
        DetailsLayout.Controls.Add(ValueLayout, 5, 1)
        DetailsLayout.Dock = DockStyle.Fill
        DetailsLayout.Location = New Point(18, 45)
        DetailsLayout.Margin = New Padding(0)
        DetailsLayout.Name = "DetailsLayout"
        DetailsLayout.RowCount = 2
        DetailsLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 44F))
        DetailsLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        DetailsLayout.Size = New Size(1207, 117)
        DetailsLayout.TabIndex = 0
        ' 
        ' Label10
        ' 
        Label10.BackColor = Color.Transparent
        Label10.Dock = DockStyle.Fill
        Label10.Font = New Font("Tahoma", 8.5F, FontStyle.Bold)
        Label10.ForeColor = Color.FromArgb(CByte(65), CByte(81), CByte(102))
        Label10.Location = New Point(4, 0)
        Label10.Margin = New Padding(4, 0, 4, 0)
        Label10.Name = "Label10"
        Label10.Size = New Size(70, 44)
        Label10.TabIndex = 22
        Label10.Text = "Mod"
        Label10.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' TextBox10
        ' 
        TextBox10.BackColor = Color.FromArgb(CByte(241), CByte(245), CByte(249))
        TextBox10.BorderStyle = BorderStyle.FixedSingle
        TextBox10.Dock = DockStyle.Fill
        TextBox10.Font = New Font("Tahoma", 9F)
        TextBox10.Location = New Point(82, 4)
        TextBox10.Margin = New Padding(4)
        TextBox10.Name = "TextBox10"
        TextBox10.ReadOnly = True
        TextBox10.Size = New Size(172, 22)
        TextBox10.TabIndex = 1
        TextBox10.TextAlign = HorizontalAlignment.Center
        ' 
        ' Label1
        ' 
        Label1.BackColor = Color.Transparent
        Label1.Dock = DockStyle.Fill
        Label1.Font = New Font("Tahoma", 8.5F, FontStyle.Bold)
        Label1.ForeColor = Color.FromArgb(CByte(65), CByte(81), CByte(102))
        Label1.Location = New Point(262, 0)
        Label1.Margin = New Padding(4, 0, 4, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(66, 44)
        Label1.TabIndex = 23
        Label1.Text = "Code"
        Label1.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' txt_param_code
        ' 
        txt_param_code.BackColor = Color.FromArgb(CByte(241), CByte(245), CByte(249))
        txt_param_code.BorderStyle = BorderStyle.FixedSingle
        txt_param_code.Dock = DockStyle.Fill
        txt_param_code.Font = New Font("Tahoma", 9F)
        txt_param_code.Location = New Point(336, 4)
        txt_param_code.Margin = New Padding(4)
        txt_param_code.Name = "txt_param_code"
        txt_param_code.ReadOnly = True
        txt_param_code.Size = New Size(252, 22)
        txt_param_code.TabIndex = 2
        ' 
        ' Label13
        ' 
        Label13.BackColor = Color.Transparent
        Label13.Dock = DockStyle.Fill
        Label13.Font = New Font("Tahoma", 8.5F)
        Label13.ForeColor = Color.FromArgb(CByte(65), CByte(81), CByte(102))
        Label13.Location = New Point(666, 0)
        Label13.Margin = New Padding(4, 0, 4, 0)
        Label13.Name = "Label13"
        Label13.Size = New Size(537, 44)
        Label13.TabIndex = 34
        Label13.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label2
        ' 
        Label2.BackColor = Color.Transparent
        Label2.Dock = DockStyle.Fill
        Label2.Font = New Font("Tahoma", 8.5F, FontStyle.Bold)
        Label2.ForeColor = Color.FromArgb(CByte(65), CByte(81), CByte(102))
        Label2.Location = New Point(4, 44)
        Label2.Margin = New Padding(4, 0, 4, 0)
        Label2.Name = "Label2"
        Label2.Size = New Size(70, 73)
        Label2.TabIndex = 31
        Label2.Text = "Descr"
        Label2.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' TextBox1
        ' 
        TextBox1.BackColor = Color.FromArgb(CByte(241), CByte(245), CByte(249))
        TextBox1.BorderStyle = BorderStyle.FixedSingle
        DetailsLayout.SetColumnSpan(TextBox1, 3)
        TextBox1.Dock = DockStyle.Fill
        TextBox1.Font = New Font("Tahoma", 9F)
        TextBox1.Location = New Point(82, 48)
        TextBox1.Margin = New Padding(4)
        TextBox1.Multiline = True
        TextBox1.Name = "TextBox1"
        TextBox1.ReadOnly = True
        TextBox1.ScrollBars = ScrollBars.Vertical
        TextBox1.Size = New Size(506, 65)
        TextBox1.TabIndex = 3
        ' 
        ' Label3
        ' 
        Label3.BackColor = Color.Transparent
        Label3.Dock = DockStyle.Fill
        Label3.Font = New Font("Tahoma", 8.5F, FontStyle.Bold)
        Label3.ForeColor = Color.FromArgb(CByte(65), CByte(81), CByte(102))
        Label3.Location = New Point(596, 44)
        Label3.Margin = New Padding(4, 0, 4, 0)
        Label3.Name = "Label3"
        Label3.Size = New Size(62, 73)
        Label3.TabIndex = 33
        Label3.Text = "Value"
        Label3.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' ValueLayout
        ' 
        ValueLayout.ColumnCount = 1
        ValueLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        ValueLayout.Controls.Add(cmb_values, 0, 0)
        ValueLayout.Controls.Add(ValueActionsPanel, 0, 1)
        ValueLayout.Dock = DockStyle.Fill
        ValueLayout.Location = New Point(662, 44)
        ValueLayout.Margin = New Padding(0)
        ValueLayout.Name = "ValueLayout"
        ValueLayout.RowCount = 2
        ValueLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 32F))
        ValueLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        ValueLayout.Size = New Size(545, 73)
        ValueLayout.TabIndex = 35
        ' 
        ' cmb_values
        ' 
        cmb_values.AutoCompleteMode = AutoCompleteMode.Suggest
        cmb_values.AutoCompleteSource = AutoCompleteSource.ListItems
        cmb_values.BackColor = Color.White
        cmb_values.Dock = DockStyle.Fill
        cmb_values.Font = New Font("Tahoma", 9F)
        cmb_values.FormattingEnabled = True
        cmb_values.Location = New Point(0, 3)
        cmb_values.Margin = New Padding(0, 3, 0, 4)
        cmb_values.Name = "cmb_values"
        cmb_values.Size = New Size(545, 22)
        cmb_values.TabIndex = 35
        ToolTip1.SetToolTip(cmb_values, "Edit the selected parameter value.")
        ' 
        ' ValueActionsPanel
        ' 
        ValueActionsPanel.AutoScroll = True
        ValueActionsPanel.Controls.Add(pnl_close_day)
        ValueActionsPanel.Controls.Add(btn_sms_configuration)
        ValueActionsPanel.Controls.Add(pnl_item)
        ValueActionsPanel.Controls.Add(btn_find_acc)
        ValueActionsPanel.Controls.Add(btn_medical_signature_import)
        ValueActionsPanel.Controls.Add(btn_medical_signature_test)
        ValueActionsPanel.Controls.Add(lbl_medical_signature_client_status)
        ValueActionsPanel.Dock = DockStyle.Fill
        ValueActionsPanel.Location = New Point(0, 32)
        ValueActionsPanel.Margin = New Padding(0)
        ValueActionsPanel.Name = "ValueActionsPanel"
        ValueActionsPanel.Size = New Size(545, 41)
        ValueActionsPanel.TabIndex = 1
        ValueActionsPanel.WrapContents = False
        ' 
        ' pnl_close_day
        ' 
        pnl_close_day.Controls.Add(DateTimePicker1)
        pnl_close_day.Location = New Point(4, 2)
        pnl_close_day.Margin = New Padding(4, 2, 4, 2)
        pnl_close_day.MinimumSize = New Size(120, 30)
        pnl_close_day.Name = "pnl_close_day"
        pnl_close_day.Size = New Size(120, 30)
        pnl_close_day.TabIndex = 36
        pnl_close_day.Visible = False
        ' 
        ' DateTimePicker1
        ' 
        DateTimePicker1.CustomFormat = "H:mm"
        DateTimePicker1.Dock = DockStyle.Fill
        DateTimePicker1.Font = New Font("Microsoft Sans Serif", 10F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DateTimePicker1.Format = DateTimePickerFormat.Custom
        DateTimePicker1.Location = New Point(0, 0)
        DateTimePicker1.Margin = New Padding(4)
        DateTimePicker1.Name = "DateTimePicker1"
        DateTimePicker1.ShowUpDown = True
        DateTimePicker1.Size = New Size(120, 23)
        DateTimePicker1.TabIndex = 0
        ToolTip1.SetToolTip(DateTimePicker1, "Automatic day close time.")
        ' 
        ' btn_sms_configuration
        ' 
        btn_sms_configuration.AccessibleDescription = "Open SMS configuration for the selected SMS status parameter."
        btn_sms_configuration.AccessibleName = "SMS Configuration"
        btn_sms_configuration.BackColor = Color.White
        btn_sms_configuration.FlatAppearance.BorderColor = Color.FromArgb(CByte(174), CByte(187), CByte(208))
        btn_sms_configuration.FlatStyle = FlatStyle.Flat
        btn_sms_configuration.Font = New Font("Tahoma", 8.5F, FontStyle.Bold)
        btn_sms_configuration.ForeColor = Color.FromArgb(CByte(31), CByte(41), CByte(55))
        btn_sms_configuration.Location = New Point(132, 2)
        btn_sms_configuration.Margin = New Padding(4, 2, 4, 2)
        btn_sms_configuration.MinimumSize = New Size(168, 30)
        btn_sms_configuration.Name = "btn_sms_configuration"
        btn_sms_configuration.Size = New Size(168, 30)
        btn_sms_configuration.TabIndex = 38
        btn_sms_configuration.Text = "SMS Configuration"
        ToolTip1.SetToolTip(btn_sms_configuration, "Edit SMS auto-send URLs and options.")
        btn_sms_configuration.UseVisualStyleBackColor = True
        ' 
        ' pnl_item
        ' 
        pnl_item.Controls.Add(txt_item_name)
        pnl_item.Controls.Add(btn_find_item)
        pnl_item.Location = New Point(308, 2)
        pnl_item.Margin = New Padding(4, 2, 4, 2)
        pnl_item.MinimumSize = New Size(320, 30)
        pnl_item.Name = "pnl_item"
        pnl_item.Size = New Size(320, 30)
        pnl_item.TabIndex = 37
        pnl_item.Visible = False
        ' 
        ' txt_item_name
        ' 
        txt_item_name.BackColor = Color.FromArgb(CByte(241), CByte(245), CByte(249))
        txt_item_name.BorderStyle = BorderStyle.FixedSingle
        txt_item_name.Dock = DockStyle.Fill
        txt_item_name.Location = New Point(0, 0)
        txt_item_name.Margin = New Padding(4)
        txt_item_name.Name = "txt_item_name"
        txt_item_name.ReadOnly = True
        txt_item_name.Size = New Size(277, 22)
        txt_item_name.TabIndex = 0
        ToolTip1.SetToolTip(txt_item_name, "Selected item name.")
        ' 
        ' btn_find_item
        ' 
        btn_find_item.BackColor = Color.White
        btn_find_item.Dock = DockStyle.Right
        btn_find_item.FlatAppearance.BorderColor = Color.FromArgb(CByte(174), CByte(187), CByte(208))
        btn_find_item.FlatStyle = FlatStyle.Flat
        btn_find_item.Location = New Point(277, 0)
        btn_find_item.Margin = New Padding(4)
        btn_find_item.Name = "btn_find_item"
        btn_find_item.Size = New Size(43, 30)
        btn_find_item.TabIndex = 1
        btn_find_item.Text = "..."
        ToolTip1.SetToolTip(btn_find_item, "Find item.")
        btn_find_item.UseVisualStyleBackColor = True
        ' 
        ' btn_find_acc
        ' 
        btn_find_acc.AccessibleDescription = "Open account lookup for account parameter values."
        btn_find_acc.AccessibleName = "Find Account"
        btn_find_acc.BackColor = Color.White
        btn_find_acc.FlatAppearance.BorderColor = Color.FromArgb(CByte(174), CByte(187), CByte(208))
        btn_find_acc.FlatStyle = FlatStyle.Flat
        btn_find_acc.Font = New Font("Tahoma", 8.5F, FontStyle.Bold)
        btn_find_acc.ForeColor = Color.FromArgb(CByte(31), CByte(41), CByte(55))
        btn_find_acc.Location = New Point(636, 2)
        btn_find_acc.Margin = New Padding(4, 2, 4, 2)
        btn_find_acc.MinimumSize = New Size(112, 30)
        btn_find_acc.Name = "btn_find_acc"
        btn_find_acc.Size = New Size(124, 30)
        btn_find_acc.TabIndex = 39
        btn_find_acc.Text = "Find Account"
        ToolTip1.SetToolTip(btn_find_acc, "Choose an account reference.")
        btn_find_acc.UseVisualStyleBackColor = True
        btn_find_acc.Visible = False
        ' 
        ' btn_medical_signature_import
        ' 
        btn_medical_signature_import.AccessibleDescription = "Legacy medical signature ERP credential import control."
        btn_medical_signature_import.AccessibleName = "Legacy ERP Credential Import"
        btn_medical_signature_import.BackColor = Color.White
        btn_medical_signature_import.FlatAppearance.BorderColor = Color.FromArgb(CByte(174), CByte(187), CByte(208))
        btn_medical_signature_import.FlatStyle = FlatStyle.Flat
        btn_medical_signature_import.Font = New Font("Tahoma", 8.5F, FontStyle.Bold)
        btn_medical_signature_import.ForeColor = Color.FromArgb(CByte(31), CByte(41), CByte(55))
        btn_medical_signature_import.Location = New Point(768, 2)
        btn_medical_signature_import.Margin = New Padding(4, 2, 4, 2)
        btn_medical_signature_import.MinimumSize = New Size(176, 30)
        btn_medical_signature_import.Name = "btn_medical_signature_import"
        btn_medical_signature_import.Size = New Size(184, 30)
        btn_medical_signature_import.TabIndex = 41
        btn_medical_signature_import.Text = "Install Credentials"
        ToolTip1.SetToolTip(btn_medical_signature_import, "ERP credentials are installed by the deployment credential installer; branch identity uses Company Master CR No.")
        btn_medical_signature_import.UseVisualStyleBackColor = True
        btn_medical_signature_import.Visible = False
        ' 
        ' btn_medical_signature_test
        ' 
        btn_medical_signature_test.AccessibleDescription = "Test HTTPS health, ERP credentials, request signing, encrypted responses, and Company Master CR registration."
        btn_medical_signature_test.AccessibleName = "Test Medical Signature Service"
        btn_medical_signature_test.BackColor = Color.White
        btn_medical_signature_test.FlatAppearance.BorderColor = Color.FromArgb(CByte(174), CByte(187), CByte(208))
        btn_medical_signature_test.FlatStyle = FlatStyle.Flat
        btn_medical_signature_test.Font = New Font("Tahoma", 8.5F, FontStyle.Bold)
        btn_medical_signature_test.ForeColor = Color.FromArgb(CByte(31), CByte(41), CByte(55))
        btn_medical_signature_test.Location = New Point(960, 2)
        btn_medical_signature_test.Margin = New Padding(4, 2, 4, 2)
        btn_medical_signature_test.MinimumSize = New Size(116, 30)
        btn_medical_signature_test.Name = "btn_medical_signature_test"
        btn_medical_signature_test.Size = New Size(124, 30)
        btn_medical_signature_test.TabIndex = 42
        btn_medical_signature_test.Text = "Test Service"
        ToolTip1.SetToolTip(btn_medical_signature_test, "Run HTTPS, credential, signing, encryption, and Company Master CR backend registration test.")
        btn_medical_signature_test.UseVisualStyleBackColor = True
        btn_medical_signature_test.Visible = False
        ' 
        ' lbl_medical_signature_client_status
        ' 
        lbl_medical_signature_client_status.AccessibleName = "Medical Signature Client Status"
        lbl_medical_signature_client_status.AutoEllipsis = True
        lbl_medical_signature_client_status.Font = New Font("Tahoma", 8.5F, FontStyle.Bold)
        lbl_medical_signature_client_status.ForeColor = Color.FromArgb(CByte(185), CByte(28), CByte(28))
        lbl_medical_signature_client_status.Location = New Point(1096, 2)
        lbl_medical_signature_client_status.Margin = New Padding(8, 2, 4, 2)
        lbl_medical_signature_client_status.Name = "lbl_medical_signature_client_status"
        lbl_medical_signature_client_status.Size = New Size(330, 30)
        lbl_medical_signature_client_status.TabIndex = 43
        lbl_medical_signature_client_status.TextAlign = ContentAlignment.MiddleLeft
        lbl_medical_signature_client_status.Visible = False
        ' 
        ' FlowLayoutPanel1
        ' 
        FlowLayoutPanel1.AutoScroll = True
        FlowLayoutPanel1.BackColor = Color.FromArgb(CByte(238), CByte(243), CByte(249))
        FlowLayoutPanel1.Controls.Add(RadioButton1)
        FlowLayoutPanel1.Controls.Add(RadioButton3)
        FlowLayoutPanel1.Controls.Add(RadioButton4)
        FlowLayoutPanel1.Controls.Add(RadioButton6)
        FlowLayoutPanel1.Controls.Add(RadioButton5)
        FlowLayoutPanel1.Controls.Add(RadioButton2)
        FlowLayoutPanel1.Controls.Add(RadioButton7)
        FlowLayoutPanel1.Controls.Add(RadioButton8)
        FlowLayoutPanel1.Controls.Add(RadioButton9)
        FlowLayoutPanel1.Dock = DockStyle.Fill
        FlowLayoutPanel1.Location = New Point(16, 292)
        FlowLayoutPanel1.Margin = New Padding(4, 6, 4, 6)
        FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        FlowLayoutPanel1.Padding = New Padding(12, 10, 12, 8)
        FlowLayoutPanel1.Size = New Size(1243, 64)
        FlowLayoutPanel1.TabIndex = 41
        ' 
        ' RadioButton1
        ' 
        RadioButton1.Appearance = Appearance.Button
        RadioButton1.BackColor = Color.FromArgb(CByte(22), CByte(119), CByte(201))
        RadioButton1.Checked = True
        RadioButton1.FlatAppearance.BorderColor = Color.FromArgb(CByte(22), CByte(119), CByte(201))
        RadioButton1.FlatStyle = FlatStyle.Flat
        RadioButton1.Font = New Font("Tahoma", 8.5F, FontStyle.Bold)
        RadioButton1.ForeColor = Color.White
        RadioButton1.Location = New Point(14, 12)
        RadioButton1.Margin = New Padding(2, 2, 4, 2)
        RadioButton1.Name = "RadioButton1"
        RadioButton1.Size = New Size(128, 34)
        RadioButton1.TabIndex = 0
        RadioButton1.TabStop = True
        RadioButton1.Tag = "POS"
        RadioButton1.Text = "POS"
        RadioButton1.TextAlign = ContentAlignment.MiddleCenter
        RadioButton1.UseVisualStyleBackColor = False
        ' 
        ' RadioButton3
        ' 
        RadioButton3.Appearance = Appearance.Button
        RadioButton3.BackColor = Color.FromArgb(CByte(238), CByte(242), CByte(247))
        RadioButton3.FlatAppearance.BorderColor = Color.FromArgb(CByte(185), CByte(197), CByte(214))
        RadioButton3.FlatStyle = FlatStyle.Flat
        RadioButton3.Font = New Font("Tahoma", 8.5F, FontStyle.Bold)
        RadioButton3.ForeColor = Color.FromArgb(CByte(51), CByte(65), CByte(85))
        RadioButton3.Location = New Point(148, 12)
        RadioButton3.Margin = New Padding(2, 2, 4, 2)
        RadioButton3.Name = "RadioButton3"
        RadioButton3.Size = New Size(128, 34)
        RadioButton3.TabIndex = 2
        RadioButton3.Tag = "SC"
        RadioButton3.Text = "Inventory"
        RadioButton3.TextAlign = ContentAlignment.MiddleCenter
        RadioButton3.UseVisualStyleBackColor = False
        ' 
        ' RadioButton4
        ' 
        RadioButton4.Appearance = Appearance.Button
        RadioButton4.BackColor = Color.FromArgb(CByte(238), CByte(242), CByte(247))
        RadioButton4.FlatAppearance.BorderColor = Color.FromArgb(CByte(185), CByte(197), CByte(214))
        RadioButton4.FlatStyle = FlatStyle.Flat
        RadioButton4.Font = New Font("Tahoma", 8.5F, FontStyle.Bold)
        RadioButton4.ForeColor = Color.FromArgb(CByte(51), CByte(65), CByte(85))
        RadioButton4.Location = New Point(282, 12)
        RadioButton4.Margin = New Padding(2, 2, 4, 2)
        RadioButton4.Name = "RadioButton4"
        RadioButton4.Size = New Size(128, 34)
        RadioButton4.TabIndex = 3
        RadioButton4.Tag = "PO"
        RadioButton4.Text = "Purchase"
        RadioButton4.TextAlign = ContentAlignment.MiddleCenter
        RadioButton4.UseVisualStyleBackColor = False
        ' 
        ' RadioButton6
        ' 
        RadioButton6.Appearance = Appearance.Button
        RadioButton6.Location = New Point(415, 11)
        RadioButton6.Margin = New Padding(1, 1, 0, 0)
        RadioButton6.Name = "RadioButton6"
        RadioButton6.Size = New Size(139, 43)
        RadioButton6.TabIndex = 5
        RadioButton6.Tag = "SA"
        RadioButton6.Text = "Sales"
        RadioButton6.TextAlign = ContentAlignment.MiddleCenter
        RadioButton6.UseVisualStyleBackColor = True
        ' 
        ' RadioButton5
        ' 
        RadioButton5.Appearance = Appearance.Button
        RadioButton5.Location = New Point(555, 11)
        RadioButton5.Margin = New Padding(1, 1, 0, 0)
        RadioButton5.Name = "RadioButton5"
        RadioButton5.Size = New Size(139, 43)
        RadioButton5.TabIndex = 4
        RadioButton5.Tag = "GL"
        RadioButton5.Text = "Account"
        RadioButton5.TextAlign = ContentAlignment.MiddleCenter
        RadioButton5.UseVisualStyleBackColor = True
        ' 
        ' RadioButton2
        ' 
        RadioButton2.Appearance = Appearance.Button
        RadioButton2.Location = New Point(695, 11)
        RadioButton2.Margin = New Padding(1, 1, 0, 0)
        RadioButton2.Name = "RadioButton2"
        RadioButton2.Size = New Size(139, 43)
        RadioButton2.TabIndex = 1
        RadioButton2.Tag = "HR"
        RadioButton2.Text = "HR"
        RadioButton2.TextAlign = ContentAlignment.MiddleCenter
        RadioButton2.UseVisualStyleBackColor = True
        ' 
        ' RadioButton7
        ' 
        RadioButton7.Appearance = Appearance.Button
        RadioButton7.Location = New Point(835, 11)
        RadioButton7.Margin = New Padding(1, 1, 0, 0)
        RadioButton7.Name = "RadioButton7"
        RadioButton7.Size = New Size(160, 43)
        RadioButton7.TabIndex = 6
        RadioButton7.Tag = "SM"
        RadioButton7.Text = "System Management"
        RadioButton7.TextAlign = ContentAlignment.MiddleCenter
        RadioButton7.UseVisualStyleBackColor = True
        ' 
        ' RadioButton8
        ' 
        RadioButton8.Appearance = Appearance.Button
        RadioButton8.Location = New Point(996, 11)
        RadioButton8.Margin = New Padding(1, 1, 0, 0)
        RadioButton8.Name = "RadioButton8"
        RadioButton8.Size = New Size(105, 43)
        RadioButton8.TabIndex = 7
        RadioButton8.Tag = "LAB"
        RadioButton8.Text = "Laboratory"
        RadioButton8.TextAlign = ContentAlignment.MiddleCenter
        RadioButton8.UseVisualStyleBackColor = True
        ' 
        ' RadioButton9
        ' 
        RadioButton9.Appearance = Appearance.Button
        RadioButton9.Location = New Point(1102, 11)
        RadioButton9.Margin = New Padding(1, 1, 0, 0)
        RadioButton9.Name = "RadioButton9"
        RadioButton9.Size = New Size(105, 43)
        RadioButton9.TabIndex = 8
        RadioButton9.Tag = "DC"
        RadioButton9.Text = "Dental Clinic"
        RadioButton9.TextAlign = ContentAlignment.MiddleCenter
        RadioButton9.UseVisualStyleBackColor = True
        ' 
        ' DataGridView1
        ' 
        DataGridView1.AllowUserToAddRows = False
        DataGridView1.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = Color.FromArgb(CByte(224), CByte(224), CByte(224))
        DataGridViewCellStyle1.ForeColor = Color.Black
        DataGridViewCellStyle1.SelectionBackColor = Color.FromArgb(CByte(219), CByte(234), CByte(254))
        DataGridViewCellStyle1.SelectionForeColor = Color.FromArgb(CByte(31), CByte(41), CByte(55))
        DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView1.BackgroundColor = Color.White
        DataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = Color.FromArgb(CByte(238), CByte(243), CByte(249))
        DataGridViewCellStyle2.Font = New Font("Tahoma", 9F, FontStyle.Bold)
        DataGridViewCellStyle2.ForeColor = Color.Black
        DataGridViewCellStyle2.SelectionBackColor = Color.FromArgb(CByte(238), CByte(243), CByte(249))
        DataGridViewCellStyle2.SelectionForeColor = Color.Black
        DataGridViewCellStyle2.WrapMode = DataGridViewTriState.True
        DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        DataGridView1.ColumnHeadersHeight = 34
        DataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridView1.Dock = DockStyle.Fill
        DataGridView1.EnableHeadersVisualStyles = False
        DataGridView1.GridColor = Color.FromArgb(CByte(226), CByte(232), CByte(240))
        DataGridView1.Location = New Point(16, 368)
        DataGridView1.Margin = New Padding(4, 6, 4, 4)
        DataGridView1.MultiSelect = False
        DataGridView1.Name = "DataGridView1"
        DataGridView1.ReadOnly = True
        DataGridView1.RowHeadersVisible = False
        DataGridView1.RowTemplate.Height = 28
        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DataGridView1.Size = New Size(1243, 273)
        DataGridView1.TabIndex = 39
        ToolTip1.SetToolTip(DataGridView1, "Select a parameter row to edit its value.")
        ' 
        ' Parameters
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1275, 657)
        Controls.Add(MainLayout)
        Margin = New Padding(5)
        MinimumSize = New Size(980, 620)
        Name = "Parameters"
        Text = "Parameters"
        WindowState = FormWindowState.Maximized
        MainLayout.ResumeLayout(False)
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        GroupBox2.ResumeLayout(False)
        DetailsLayout.ResumeLayout(False)
        DetailsLayout.PerformLayout()
        ValueLayout.ResumeLayout(False)
        ValueActionsPanel.ResumeLayout(False)
        pnl_close_day.ResumeLayout(False)
        pnl_item.ResumeLayout(False)
        pnl_item.PerformLayout()
        FlowLayoutPanel1.ResumeLayout(False)
        CType(DataGridView1, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

End Class
