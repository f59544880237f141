<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_patient_sick_leave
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
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cmb_appointment = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_attend_time = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ch_p_n_e_c = New System.Windows.Forms.CheckBox()
        Me.ch_a_l_d = New System.Windows.Forms.CheckBox()
        Me.ch_p_u_f_d = New System.Windows.Forms.CheckBox()
        Me.ch_p_f_f_d = New System.Windows.Forms.CheckBox()
        Me.ch_a_p = New System.Windows.Forms.CheckBox()
        Me.ch_r_s = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.dt_c_o = New System.Windows.Forms.DateTimePicker()
        Me.cmb_day_off = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_description = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txt_cpr = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_patient_name = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_file_no = New System.Windows.Forms.TextBox()
        Me.btn_find_patient = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dt_doc_date = New System.Windows.Forms.DateTimePicker()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btn_clear_record = New System.Windows.Forms.ToolStripButton()
        Me.btn_update_record = New System.Windows.Forms.ToolStripButton()
        Me.btn_print = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.dt_doc_date)
        Me.GroupBox1.Controls.Add(Me.txt_doc_ref)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 82)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(976, 517)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Document header"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.cmb_appointment)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.txt_attend_time)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.ch_p_n_e_c)
        Me.GroupBox4.Controls.Add(Me.ch_a_l_d)
        Me.GroupBox4.Controls.Add(Me.ch_p_u_f_d)
        Me.GroupBox4.Controls.Add(Me.ch_p_f_f_d)
        Me.GroupBox4.Controls.Add(Me.ch_a_p)
        Me.GroupBox4.Controls.Add(Me.ch_r_s)
        Me.GroupBox4.Location = New System.Drawing.Point(13, 155)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(949, 134)
        Me.GroupBox4.TabIndex = 23
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Sick Leave Options"
        '
        'cmb_appointment
        '
        Me.cmb_appointment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_appointment.FormattingEnabled = True
        Me.cmb_appointment.Location = New System.Drawing.Point(196, 92)
        Me.cmb_appointment.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_appointment.Name = "cmb_appointment"
        Me.cmb_appointment.Size = New System.Drawing.Size(259, 24)
        Me.cmb_appointment.TabIndex = 24
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(40, 96)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(102, 17)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Date Of Attend"
        '
        'txt_attend_time
        '
        Me.txt_attend_time.Location = New System.Drawing.Point(672, 93)
        Me.txt_attend_time.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_attend_time.Name = "txt_attend_time"
        Me.txt_attend_time.ReadOnly = True
        Me.txt_attend_time.Size = New System.Drawing.Size(259, 22)
        Me.txt_attend_time.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(527, 96)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(84, 17)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Attend Time"
        '
        'ch_p_n_e_c
        '
        Me.ch_p_n_e_c.AutoSize = True
        Me.ch_p_n_e_c.Location = New System.Drawing.Point(604, 58)
        Me.ch_p_n_e_c.Margin = New System.Windows.Forms.Padding(4)
        Me.ch_p_n_e_c.Name = "ch_p_n_e_c"
        Me.ch_p_n_e_c.Size = New System.Drawing.Size(214, 21)
        Me.ch_p_n_e_c.TabIndex = 5
        Me.ch_p_n_e_c.Text = "Patient needs employee care"
        Me.ch_p_n_e_c.UseVisualStyleBackColor = True
        '
        'ch_a_l_d
        '
        Me.ch_a_l_d.AutoSize = True
        Me.ch_a_l_d.Location = New System.Drawing.Point(327, 58)
        Me.ch_a_l_d.Margin = New System.Windows.Forms.Padding(4)
        Me.ch_a_l_d.Name = "ch_a_l_d"
        Me.ch_a_l_d.Size = New System.Drawing.Size(148, 21)
        Me.ch_a_l_d.TabIndex = 4
        Me.ch_a_l_d.Text = "Advised Light Duty"
        Me.ch_a_l_d.UseVisualStyleBackColor = True
        '
        'ch_p_u_f_d
        '
        Me.ch_p_u_f_d.AutoSize = True
        Me.ch_p_u_f_d.Checked = True
        Me.ch_p_u_f_d.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ch_p_u_f_d.Location = New System.Drawing.Point(327, 26)
        Me.ch_p_u_f_d.Margin = New System.Windows.Forms.Padding(4)
        Me.ch_p_u_f_d.Name = "ch_p_u_f_d"
        Me.ch_p_u_f_d.Size = New System.Drawing.Size(161, 21)
        Me.ch_p_u_f_d.TabIndex = 1
        Me.ch_p_u_f_d.Text = "Patient Unfit for Duty"
        Me.ch_p_u_f_d.UseVisualStyleBackColor = True
        '
        'ch_p_f_f_d
        '
        Me.ch_p_f_f_d.AutoSize = True
        Me.ch_p_f_f_d.Location = New System.Drawing.Point(604, 26)
        Me.ch_p_f_f_d.Margin = New System.Windows.Forms.Padding(4)
        Me.ch_p_f_f_d.Name = "ch_p_f_f_d"
        Me.ch_p_f_f_d.Size = New System.Drawing.Size(147, 21)
        Me.ch_p_f_f_d.TabIndex = 2
        Me.ch_p_f_f_d.Text = "Patient Fit for Duty"
        Me.ch_p_f_f_d.UseVisualStyleBackColor = True
        '
        'ch_a_p
        '
        Me.ch_a_p.AutoSize = True
        Me.ch_a_p.Location = New System.Drawing.Point(40, 58)
        Me.ch_a_p.Margin = New System.Windows.Forms.Padding(4)
        Me.ch_a_p.Name = "ch_a_p"
        Me.ch_a_p.Size = New System.Drawing.Size(170, 21)
        Me.ch_a_p.TabIndex = 3
        Me.ch_a_p.Text = "Accompanying Patient"
        Me.ch_a_p.UseVisualStyleBackColor = True
        '
        'ch_r_s
        '
        Me.ch_r_s.AutoSize = True
        Me.ch_r_s.Checked = True
        Me.ch_r_s.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ch_r_s.Location = New System.Drawing.Point(40, 26)
        Me.ch_r_s.Margin = New System.Windows.Forms.Padding(4)
        Me.ch_r_s.Name = "ch_r_s"
        Me.ch_r_s.Size = New System.Drawing.Size(119, 21)
        Me.ch_r_s.TabIndex = 0
        Me.ch_r_s.Text = "Reported Sick"
        Me.ch_r_s.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.dt_c_o)
        Me.GroupBox3.Controls.Add(Me.cmb_day_off)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.txt_description)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(13, 297)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(949, 210)
        Me.GroupBox3.TabIndex = 22
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Sick Leave Options"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(527, 28)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(112, 17)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Commencing On"
        '
        'dt_c_o
        '
        Me.dt_c_o.Location = New System.Drawing.Point(672, 23)
        Me.dt_c_o.Margin = New System.Windows.Forms.Padding(4)
        Me.dt_c_o.Name = "dt_c_o"
        Me.dt_c_o.Size = New System.Drawing.Size(259, 22)
        Me.dt_c_o.TabIndex = 1
        '
        'cmb_day_off
        '
        Me.cmb_day_off.FormattingEnabled = True
        Me.cmb_day_off.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cmb_day_off.Location = New System.Drawing.Point(184, 23)
        Me.cmb_day_off.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_day_off.Name = "cmb_day_off"
        Me.cmb_day_off.Size = New System.Drawing.Size(221, 24)
        Me.cmb_day_off.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(39, 28)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 17)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Day.Off."
        '
        'txt_description
        '
        Me.txt_description.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_description.Location = New System.Drawing.Point(184, 57)
        Me.txt_description.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_description.Multiline = True
        Me.txt_description.Name = "txt_description"
        Me.txt_description.Size = New System.Drawing.Size(747, 142)
        Me.txt_description.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(39, 62)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Diagnosis"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.txt_cpr)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txt_patient_name)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txt_file_no)
        Me.GroupBox2.Controls.Add(Me.btn_find_patient)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 52)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(949, 96)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Patient Details"
        '
        'txt_cpr
        '
        Me.txt_cpr.Location = New System.Drawing.Point(184, 59)
        Me.txt_cpr.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cpr.Name = "txt_cpr"
        Me.txt_cpr.ReadOnly = True
        Me.txt_cpr.Size = New System.Drawing.Size(259, 22)
        Me.txt_cpr.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(39, 62)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(108, 17)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "CPR \ Passport."
        '
        'txt_patient_name
        '
        Me.txt_patient_name.Location = New System.Drawing.Point(672, 59)
        Me.txt_patient_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_patient_name.Name = "txt_patient_name"
        Me.txt_patient_name.ReadOnly = True
        Me.txt_patient_name.Size = New System.Drawing.Size(259, 22)
        Me.txt_patient_name.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(527, 62)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(93, 17)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Patient Name"
        '
        'txt_file_no
        '
        Me.txt_file_no.Location = New System.Drawing.Point(184, 23)
        Me.txt_file_no.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_file_no.Name = "txt_file_no"
        Me.txt_file_no.Size = New System.Drawing.Size(221, 22)
        Me.txt_file_no.TabIndex = 0
        '
        'btn_find_patient
        '
        Me.btn_find_patient.Image = My.Resources.Resources.filefind
        Me.btn_find_patient.Location = New System.Drawing.Point(411, 19)
        Me.btn_find_patient.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_find_patient.Name = "btn_find_patient"
        Me.btn_find_patient.Size = New System.Drawing.Size(33, 30)
        Me.btn_find_patient.TabIndex = 20
        Me.btn_find_patient.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(39, 26)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 17)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "File No."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(540, 26)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Doc. Date"
        '
        'dt_doc_date
        '
        Me.dt_doc_date.Enabled = False
        Me.dt_doc_date.Location = New System.Drawing.Point(685, 23)
        Me.dt_doc_date.Margin = New System.Windows.Forms.Padding(4)
        Me.dt_doc_date.Name = "dt_doc_date"
        Me.dt_doc_date.Size = New System.Drawing.Size(259, 22)
        Me.dt_doc_date.TabIndex = 1
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.Location = New System.Drawing.Point(197, 23)
        Me.txt_doc_ref.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.ReadOnly = True
        Me.txt_doc_ref.Size = New System.Drawing.Size(259, 22)
        Me.txt_doc_ref.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(49, 26)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Doc. Ref."
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.soft
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_clear_record, Me.btn_update_record, Me.btn_print})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1567, 63)
        Me.ToolStrip1.TabIndex = 17
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btn_clear_record
        '
        Me.btn_clear_record.AutoSize = False
        Me.btn_clear_record.Image = My.Resources.Resources._new1
        Me.btn_clear_record.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_clear_record.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_clear_record.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_clear_record.Name = "btn_clear_record"
        Me.btn_clear_record.Size = New System.Drawing.Size(80, 60)
        Me.btn_clear_record.Text = "&New"
        Me.btn_clear_record.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn_clear_record.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'btn_update_record
        '
        Me.btn_update_record.AutoSize = False
        Me.btn_update_record.Image = My.Resources.Resources.Save
        Me.btn_update_record.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_update_record.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_update_record.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_update_record.Name = "btn_update_record"
        Me.btn_update_record.Size = New System.Drawing.Size(80, 60)
        Me.btn_update_record.Text = "&Save"
        Me.btn_update_record.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn_update_record.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'btn_print
        '
        Me.btn_print.AutoSize = False
        Me.btn_print.Image = My.Resources.Resources.Printer
        Me.btn_print.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_print.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Size = New System.Drawing.Size(80, 60)
        Me.btn_print.Text = "&Preview"
        Me.btn_print.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn_print.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.DataGridView1)
        Me.GroupBox5.Location = New System.Drawing.Point(1000, 82)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox5.Size = New System.Drawing.Size(561, 517)
        Me.GroupBox5.TabIndex = 18
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Patient SickLeave History"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(4, 19)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.Size = New System.Drawing.Size(553, 494)
        Me.DataGridView1.TabIndex = 0
        '
        'frm_patient_sick_leave
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1567, 617)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frm_patient_sick_leave"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Medical Certificate"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_description As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dt_doc_date As System.Windows.Forms.DateTimePicker
    Friend WithEvents txt_doc_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btn_clear_record As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_update_record As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_print As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_find_patient As System.Windows.Forms.Button
    Friend WithEvents txt_file_no As System.Windows.Forms.TextBox
    Friend WithEvents cmb_day_off As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_patient_name As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_cpr As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_attend_time As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ch_p_n_e_c As System.Windows.Forms.CheckBox
    Friend WithEvents ch_a_l_d As System.Windows.Forms.CheckBox
    Friend WithEvents ch_p_u_f_d As System.Windows.Forms.CheckBox
    Friend WithEvents ch_p_f_f_d As System.Windows.Forms.CheckBox
    Friend WithEvents ch_a_p As System.Windows.Forms.CheckBox
    Friend WithEvents ch_r_s As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents dt_c_o As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmb_appointment As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
End Class
