Partial Class frmEmployeeMstr
    Inherits MyFrmStyle

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPagePersonal = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtFixedOTHr = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.txtLeaveA5Years = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtLeaveF5Years = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.chk_transfer_salary = New System.Windows.Forms.CheckBox()
        Me.txtWorkingHr = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.gp_bank = New System.Windows.Forms.GroupBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.txt_bank_name = New System.Windows.Forms.TextBox()
        Me.txt_iban = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cmb_division = New System.Windows.Forms.ComboBox()
        Me.cmb_department = New System.Windows.Forms.ComboBox()
        Me.cmb_employee_type = New System.Windows.Forms.ComboBox()
        Me.cmb_designation = New System.Windows.Forms.ComboBox()
        Me.cmb_locations = New System.Windows.Forms.ComboBox()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txt_basic_salary = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.dt_join = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmb_acc_ref = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.cmb_grade = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ZoomEmpPic = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmdPicEmpReset = New System.Windows.Forms.Button()
        Me.PicEmployee = New System.Windows.Forms.PictureBox()
        Me.cmdPicEmpBrowse = New System.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.cmb_nationality = New System.Windows.Forms.ComboBox()
        Me.cmb_active = New System.Windows.Forms.ComboBox()
        Me.cmb_religion = New System.Windows.Forms.ComboBox()
        Me.txt_last_name = New System.Windows.Forms.TextBox()
        Me.Label110 = New System.Windows.Forms.Label()
        Me.txtStepsName = New System.Windows.Forms.TextBox()
        Me.txtSteps = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.txt_emp_id = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dt_birth = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label133 = New System.Windows.Forms.Label()
        Me.cmb_status = New System.Windows.Forms.ComboBox()
        Me.cmb_gender = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmb_category = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_full_name = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_first_name = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_emp_code = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TabPageAddress = New System.Windows.Forms.TabPage()
        Me.txtEmpAddRemarks = New System.Windows.Forms.TextBox()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtFax2 = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtArea = New System.Windows.Forms.TextBox()
        Me.txtFax1 = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtBlock = New System.Windows.Forms.TextBox()
        Me.txtEmail2 = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtBuilNo = New System.Windows.Forms.TextBox()
        Me.txtMob2 = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtAvenue = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txtFlatNo = New System.Windows.Forms.TextBox()
        Me.txtAddress2 = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txtAddress1 = New System.Windows.Forms.TextBox()
        Me.txtPh = New System.Windows.Forms.TextBox()
        Me.txtEmail1 = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtMob1 = New System.Windows.Forms.TextBox()
        Me.TabPageDependants = New System.Windows.Forms.TabPage()
        Me.dgvDependent = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label125 = New System.Windows.Forms.Label()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.ZoomDependPic = New System.Windows.Forms.Button()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.cmdPicDependReset = New System.Windows.Forms.Button()
        Me.PicDependent = New System.Windows.Forms.PictureBox()
        Me.cmdPicDependBrowse = New System.Windows.Forms.Button()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.dtpDDOF = New System.Windows.Forms.DateTimePicker()
        Me.txtDFullName = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.txtDAddrs = New System.Windows.Forms.TextBox()
        Me.txtDEmail = New System.Windows.Forms.TextBox()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.txtDMob = New System.Windows.Forms.TextBox()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.txtDPh = New System.Windows.Forms.TextBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.cmbRelation = New System.Windows.Forms.ComboBox()
        Me.txtDRemarks = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.txtDMName = New System.Windows.Forms.TextBox()
        Me.txtDepdFName = New System.Windows.Forms.TextBox()
        Me.txtDOtherRel = New System.Windows.Forms.TextBox()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.txtDLName = New System.Windows.Forms.TextBox()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.TabPageQualification = New System.Windows.Forms.TabPage()
        Me.dgvQualification = New System.Windows.Forms.DataGridView()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.cmb_qualifications = New System.Windows.Forms.ComboBox()
        Me.txtMajor = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtTotalYr = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.ZoomQualPic = New System.Windows.Forms.Button()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.cmdPicQualReset = New System.Windows.Forms.Button()
        Me.PicQual = New System.Windows.Forms.PictureBox()
        Me.cmdPicQualBrowse = New System.Windows.Forms.Button()
        Me.txtRemarksQual = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txtUniv = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtPerc = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtStudyYr = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txtPassYr = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtAbb = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.TabPageExperience = New System.Windows.Forms.TabPage()
        Me.dgvExperience = New System.Windows.Forms.DataGridView()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.btn_clear_exp = New System.Windows.Forms.Button()
        Me.btn_remove_exp = New System.Windows.Forms.Button()
        Me.btn_save_exp = New System.Windows.Forms.Button()
        Me.Label115 = New System.Windows.Forms.Label()
        Me.Label120 = New System.Windows.Forms.Label()
        Me.txtLeaveReason = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.dtpFromDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpToDate = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.ZoomExprPic = New System.Windows.Forms.Button()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.cmdPicExpeReset = New System.Windows.Forms.Button()
        Me.PicExper = New System.Windows.Forms.PictureBox()
        Me.cmdPicExpeBrowse = New System.Windows.Forms.Button()
        Me.txtWorkNature = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.txtDesigPrev = New System.Windows.Forms.TextBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.txtCountry = New System.Windows.Forms.TextBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.txtExper = New System.Windows.Forms.TextBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.TabPageDocuments = New System.Windows.Forms.TabPage()
        Me.dgvDocument = New System.Windows.Forms.DataGridView()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.dt_doc_alert_date = New System.Windows.Forms.DateTimePicker()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.chk_doc_active = New System.Windows.Forms.CheckBox()
        Me.btn_clear_doc = New System.Windows.Forms.Button()
        Me.btn_remove_doc = New System.Windows.Forms.Button()
        Me.btn_save_doc = New System.Windows.Forms.Button()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.cmb_document = New System.Windows.Forms.ComboBox()
        Me.txtTotalDoc = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.dtpIssueDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpExpireDate = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.ZoomDocPic = New System.Windows.Forms.Button()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.cmdPicDocReset = New System.Windows.Forms.Button()
        Me.PicDocument = New System.Windows.Forms.PictureBox()
        Me.cmdPicDocBrowse = New System.Windows.Forms.Button()
        Me.txtRemarksDoc = New System.Windows.Forms.TextBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.txtPlaceDesc = New System.Windows.Forms.TextBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.txtIssuePlace = New System.Windows.Forms.TextBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.txtDocNo = New System.Windows.Forms.TextBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.TabPageLanguage = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.btn_clear_language = New System.Windows.Forms.Button()
        Me.btn_remove_lang = New System.Windows.Forms.Button()
        Me.btn_save_lang = New System.Windows.Forms.Button()
        Me.cmbLanguage = New System.Windows.Forms.ComboBox()
        Me.chkS = New System.Windows.Forms.CheckBox()
        Me.chkW = New System.Windows.Forms.CheckBox()
        Me.chkR = New System.Windows.Forms.CheckBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.dgvLanguage = New System.Windows.Forms.DataGridView()
        Me.TabPageAllowance = New System.Windows.Forms.TabPage()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txt_allo_descr = New System.Windows.Forms.TextBox()
        Me.txt_allo_amt = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.btn_clear_allo = New System.Windows.Forms.Button()
        Me.btn_remove_allow = New System.Windows.Forms.Button()
        Me.btn_save_allo = New System.Windows.Forms.Button()
        Me.Label107 = New System.Windows.Forms.Label()
        Me.cmb_allow_ded = New System.Windows.Forms.ComboBox()
        Me.cmbAllowActivate = New System.Windows.Forms.ComboBox()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.cmbFrequency = New System.Windows.Forms.ComboBox()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.cmbType = New System.Windows.Forms.ComboBox()
        Me.dtpADStart = New System.Windows.Forms.DateTimePicker()
        Me.dtpADEnding = New System.Windows.Forms.DateTimePicker()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.lblAllowDed = New System.Windows.Forms.Label()
        Me.dgvAllowance = New System.Windows.Forms.DataGridView()
        Me.OpenFileEmpPic = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileQualPic = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileExperPic = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDocPic = New System.Windows.Forms.OpenFileDialog()
        Me.NewBtn = New System.Windows.Forms.ToolStripButton()
        Me.SaveBtn = New System.Windows.Forms.ToolStripButton()
        Me.DeleteBtn = New System.Windows.Forms.ToolStripButton()
        Me.SearchBtn = New System.Windows.Forms.ToolStripButton()
        Me.PrintBtn = New System.Windows.Forms.ToolStripButton()
        Me.CloseBtn = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.OpenFileDependPic = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl1.SuspendLayout()
        Me.TabPagePersonal.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.gp_bank.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.PicEmployee, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageAddress.SuspendLayout()
        Me.TabPageDependants.SuspendLayout()
        CType(Me.dgvDependent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        CType(Me.PicDependent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageQualification.SuspendLayout()
        CType(Me.dgvQualification, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        CType(Me.PicQual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageExperience.SuspendLayout()
        CType(Me.dgvExperience, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        CType(Me.PicExper, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageDocuments.SuspendLayout()
        CType(Me.dgvDocument, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        CType(Me.PicDocument, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageLanguage.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.dgvLanguage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageAllowance.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        CType(Me.dgvAllowance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPagePersonal)
        Me.TabControl1.Controls.Add(Me.TabPageAddress)
        Me.TabControl1.Controls.Add(Me.TabPageDependants)
        Me.TabControl1.Controls.Add(Me.TabPageQualification)
        Me.TabControl1.Controls.Add(Me.TabPageExperience)
        Me.TabControl1.Controls.Add(Me.TabPageDocuments)
        Me.TabControl1.Controls.Add(Me.TabPageLanguage)
        Me.TabControl1.Controls.Add(Me.TabPageAllowance)
        Me.TabControl1.ItemSize = New System.Drawing.Size(53, 18)
        Me.TabControl1.Location = New System.Drawing.Point(7, 64)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(837, 497)
        Me.TabControl1.TabIndex = 0
        '
        'TabPagePersonal
        '
        Me.TabPagePersonal.Controls.Add(Me.GroupBox2)
        Me.TabPagePersonal.Controls.Add(Me.GroupBox1)
        Me.TabPagePersonal.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePersonal.Name = "TabPagePersonal"
        Me.TabPagePersonal.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPagePersonal.Size = New System.Drawing.Size(829, 471)
        Me.TabPagePersonal.TabIndex = 0
        Me.TabPagePersonal.Text = "   Personal   "
        Me.TabPagePersonal.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.txtFixedOTHr)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.GroupBox5)
        Me.GroupBox2.Controls.Add(Me.chk_transfer_salary)
        Me.GroupBox2.Controls.Add(Me.txtWorkingHr)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.gp_bank)
        Me.GroupBox2.Controls.Add(Me.cmb_division)
        Me.GroupBox2.Controls.Add(Me.cmb_department)
        Me.GroupBox2.Controls.Add(Me.cmb_employee_type)
        Me.GroupBox2.Controls.Add(Me.cmb_designation)
        Me.GroupBox2.Controls.Add(Me.cmb_locations)
        Me.GroupBox2.Controls.Add(Me.Label108)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.txt_basic_salary)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.dt_join)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 217)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(810, 238)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Work Informations"
        '
        'txtFixedOTHr
        '
        Me.txtFixedOTHr.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtFixedOTHr.Location = New System.Drawing.Point(466, 101)
        Me.txtFixedOTHr.Name = "txtFixedOTHr"
        Me.txtFixedOTHr.Size = New System.Drawing.Size(123, 20)
        Me.txtFixedOTHr.TabIndex = 8
        Me.txtFixedOTHr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(376, 105)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(75, 13)
        Me.Label20.TabIndex = 832
        Me.Label20.Text = "Overtime Rate"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txtLeaveA5Years)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.txtLeaveF5Years)
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Location = New System.Drawing.Point(629, 23)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(188, 72)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Leave Days"
        Me.GroupBox5.Visible = False
        '
        'txtLeaveA5Years
        '
        Me.txtLeaveA5Years.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtLeaveA5Years.Location = New System.Drawing.Point(110, 44)
        Me.txtLeaveA5Years.Name = "txtLeaveA5Years"
        Me.txtLeaveA5Years.Size = New System.Drawing.Size(107, 20)
        Me.txtLeaveA5Years.TabIndex = 1
        Me.txtLeaveA5Years.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(10, 48)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(54, 13)
        Me.Label18.TabIndex = 174
        Me.Label18.Text = "Analysis 2"
        '
        'txtLeaveF5Years
        '
        Me.txtLeaveF5Years.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtLeaveF5Years.Location = New System.Drawing.Point(110, 18)
        Me.txtLeaveF5Years.Name = "txtLeaveF5Years"
        Me.txtLeaveF5Years.Size = New System.Drawing.Size(107, 20)
        Me.txtLeaveF5Years.TabIndex = 0
        Me.txtLeaveF5Years.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(10, 22)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(54, 13)
        Me.Label17.TabIndex = 671
        Me.Label17.Text = "Analysis 1"
        '
        'chk_transfer_salary
        '
        Me.chk_transfer_salary.AutoSize = True
        Me.chk_transfer_salary.Checked = True
        Me.chk_transfer_salary.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_transfer_salary.Location = New System.Drawing.Point(23, 169)
        Me.chk_transfer_salary.Name = "chk_transfer_salary"
        Me.chk_transfer_salary.Size = New System.Drawing.Size(141, 17)
        Me.chk_transfer_salary.TabIndex = 790
        Me.chk_transfer_salary.Text = "Transfer Salary To Bank"
        Me.chk_transfer_salary.UseVisualStyleBackColor = True
        '
        'txtWorkingHr
        '
        Me.txtWorkingHr.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtWorkingHr.Location = New System.Drawing.Point(466, 75)
        Me.txtWorkingHr.Name = "txtWorkingHr"
        Me.txtWorkingHr.Size = New System.Drawing.Size(123, 20)
        Me.txtWorkingHr.TabIndex = 7
        Me.txtWorkingHr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(376, 79)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(78, 13)
        Me.Label19.TabIndex = 139
        Me.Label19.Text = "Working Hours"
        '
        'gp_bank
        '
        Me.gp_bank.Controls.Add(Me.Label56)
        Me.gp_bank.Controls.Add(Me.txt_bank_name)
        Me.gp_bank.Controls.Add(Me.txt_iban)
        Me.gp_bank.Controls.Add(Me.Label15)
        Me.gp_bank.Location = New System.Drawing.Point(17, 171)
        Me.gp_bank.Name = "gp_bank"
        Me.gp_bank.Size = New System.Drawing.Size(785, 55)
        Me.gp_bank.TabIndex = 790
        Me.gp_bank.TabStop = False
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(364, 29)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(60, 13)
        Me.Label56.TabIndex = 789
        Me.Label56.Text = "Bank IBAN"
        '
        'txt_bank_name
        '
        Me.txt_bank_name.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txt_bank_name.Location = New System.Drawing.Point(102, 25)
        Me.txt_bank_name.MaxLength = 12
        Me.txt_bank_name.Name = "txt_bank_name"
        Me.txt_bank_name.Size = New System.Drawing.Size(196, 20)
        Me.txt_bank_name.TabIndex = 0
        '
        'txt_iban
        '
        Me.txt_iban.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txt_iban.Location = New System.Drawing.Point(447, 25)
        Me.txt_iban.MaxLength = 34
        Me.txt_iban.Name = "txt_iban"
        Me.txt_iban.Size = New System.Drawing.Size(325, 20)
        Me.txt_iban.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(15, 29)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(63, 13)
        Me.Label15.TabIndex = 543
        Me.Label15.Text = "Bank Name"
        '
        'cmb_division
        '
        Me.cmb_division.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_division.FormattingEnabled = True
        Me.cmb_division.Location = New System.Drawing.Point(101, 136)
        Me.cmb_division.Name = "cmb_division"
        Me.cmb_division.Size = New System.Drawing.Size(176, 21)
        Me.cmb_division.TabIndex = 4
        '
        'cmb_department
        '
        Me.cmb_department.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_department.FormattingEnabled = True
        Me.cmb_department.Location = New System.Drawing.Point(101, 107)
        Me.cmb_department.Name = "cmb_department"
        Me.cmb_department.Size = New System.Drawing.Size(176, 21)
        Me.cmb_department.TabIndex = 3
        '
        'cmb_employee_type
        '
        Me.cmb_employee_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_employee_type.FormattingEnabled = True
        Me.cmb_employee_type.Location = New System.Drawing.Point(101, 49)
        Me.cmb_employee_type.Name = "cmb_employee_type"
        Me.cmb_employee_type.Size = New System.Drawing.Size(176, 21)
        Me.cmb_employee_type.TabIndex = 1
        '
        'cmb_designation
        '
        Me.cmb_designation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_designation.FormattingEnabled = True
        Me.cmb_designation.Location = New System.Drawing.Point(101, 78)
        Me.cmb_designation.Name = "cmb_designation"
        Me.cmb_designation.Size = New System.Drawing.Size(176, 21)
        Me.cmb_designation.TabIndex = 2
        '
        'cmb_locations
        '
        Me.cmb_locations.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_locations.FormattingEnabled = True
        Me.cmb_locations.Location = New System.Drawing.Point(466, 23)
        Me.cmb_locations.Name = "cmb_locations"
        Me.cmb_locations.Size = New System.Drawing.Size(123, 21)
        Me.cmb_locations.TabIndex = 5
        '
        'Label108
        '
        Me.Label108.AutoSize = True
        Me.Label108.Location = New System.Drawing.Point(16, 53)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(55, 13)
        Me.Label108.TabIndex = 678
        Me.Label108.Text = "Emp Type"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(16, 111)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(33, 13)
        Me.Label21.TabIndex = 786
        Me.Label21.Text = "Dept."
        '
        'txt_basic_salary
        '
        Me.txt_basic_salary.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txt_basic_salary.Location = New System.Drawing.Point(466, 49)
        Me.txt_basic_salary.MaxLength = 12
        Me.txt_basic_salary.Name = "txt_basic_salary"
        Me.txt_basic_salary.Size = New System.Drawing.Size(123, 20)
        Me.txt_basic_salary.TabIndex = 6
        Me.txt_basic_salary.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(376, 53)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(65, 13)
        Me.Label16.TabIndex = 532
        Me.Label16.Text = "Basic Salary"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(16, 140)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(44, 13)
        Me.Label11.TabIndex = 761
        Me.Label11.Text = "Division"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(16, 82)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 13)
        Me.Label12.TabIndex = 357
        Me.Label12.Text = "Designation"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(376, 27)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 13)
        Me.Label10.TabIndex = 568
        Me.Label10.Text = "Location"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(16, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 13)
        Me.Label9.TabIndex = 479
        Me.Label9.Text = "Join Date"
        '
        'dt_join
        '
        Me.dt_join.CustomFormat = "ddMMMMyyyy"
        Me.dt_join.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_join.Location = New System.Drawing.Point(101, 23)
        Me.dt_join.Name = "dt_join"
        Me.dt_join.Size = New System.Drawing.Size(176, 20)
        Me.dt_join.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.cmb_acc_ref)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.cmb_grade)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.cmb_nationality)
        Me.GroupBox1.Controls.Add(Me.cmb_active)
        Me.GroupBox1.Controls.Add(Me.cmb_religion)
        Me.GroupBox1.Controls.Add(Me.txt_last_name)
        Me.GroupBox1.Controls.Add(Me.Label110)
        Me.GroupBox1.Controls.Add(Me.txtStepsName)
        Me.GroupBox1.Controls.Add(Me.txtSteps)
        Me.GroupBox1.Controls.Add(Me.Label77)
        Me.GroupBox1.Controls.Add(Me.Label87)
        Me.GroupBox1.Controls.Add(Me.txt_emp_id)
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.dt_birth)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label133)
        Me.GroupBox1.Controls.Add(Me.cmb_status)
        Me.GroupBox1.Controls.Add(Me.cmb_gender)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cmb_category)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txt_full_name)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txt_first_name)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt_emp_code)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(810, 206)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Personal Information"
        '
        'cmb_acc_ref
        '
        Me.cmb_acc_ref.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmb_acc_ref.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb_acc_ref.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_acc_ref.Enabled = False
        Me.cmb_acc_ref.FormattingEnabled = True
        Me.cmb_acc_ref.Location = New System.Drawing.Point(466, 69)
        Me.cmb_acc_ref.Name = "cmb_acc_ref"
        Me.cmb_acc_ref.Size = New System.Drawing.Size(123, 21)
        Me.cmb_acc_ref.TabIndex = 818
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(376, 73)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(49, 13)
        Me.Label27.TabIndex = 817
        Me.Label27.Text = "Acc Ref."
        '
        'cmb_grade
        '
        Me.cmb_grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_grade.FormattingEnabled = True
        Me.cmb_grade.Location = New System.Drawing.Point(101, 204)
        Me.cmb_grade.Name = "cmb_grade"
        Me.cmb_grade.Size = New System.Drawing.Size(176, 21)
        Me.cmb_grade.TabIndex = 6
        Me.cmb_grade.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ZoomEmpPic)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.cmdPicEmpReset)
        Me.GroupBox4.Controls.Add(Me.PicEmployee)
        Me.GroupBox4.Controls.Add(Me.cmdPicEmpBrowse)
        Me.GroupBox4.Location = New System.Drawing.Point(608, 18)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(190, 144)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Photo"
        '
        'ZoomEmpPic
        '
        Me.ZoomEmpPic.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZoomEmpPic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ZoomEmpPic.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ZoomEmpPic.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.ZoomEmpPic.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.ZoomEmpPic.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ZoomEmpPic.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ZoomEmpPic.Location = New System.Drawing.Point(123, 46)
        Me.ZoomEmpPic.Name = "ZoomEmpPic"
        Me.ZoomEmpPic.Size = New System.Drawing.Size(60, 24)
        Me.ZoomEmpPic.TabIndex = 1
        Me.ZoomEmpPic.Text = "Zoom"
        Me.ZoomEmpPic.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(180, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(0, 13)
        Me.Label13.TabIndex = 99
        '
        'cmdPicEmpReset
        '
        Me.cmdPicEmpReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPicEmpReset.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdPicEmpReset.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdPicEmpReset.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmdPicEmpReset.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicEmpReset.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.cmdPicEmpReset.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicEmpReset.Location = New System.Drawing.Point(123, 17)
        Me.cmdPicEmpReset.Name = "cmdPicEmpReset"
        Me.cmdPicEmpReset.Size = New System.Drawing.Size(60, 24)
        Me.cmdPicEmpReset.TabIndex = 0
        Me.cmdPicEmpReset.Text = "Reset"
        Me.cmdPicEmpReset.UseVisualStyleBackColor = True
        '
        'PicEmployee
        '
        Me.PicEmployee.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PicEmployee.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicEmployee.Location = New System.Drawing.Point(10, 18)
        Me.PicEmployee.Name = "PicEmployee"
        Me.PicEmployee.Size = New System.Drawing.Size(108, 115)
        Me.PicEmployee.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicEmployee.TabIndex = 0
        Me.PicEmployee.TabStop = False
        '
        'cmdPicEmpBrowse
        '
        Me.cmdPicEmpBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPicEmpBrowse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdPicEmpBrowse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdPicEmpBrowse.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmdPicEmpBrowse.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicEmpBrowse.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.cmdPicEmpBrowse.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicEmpBrowse.Location = New System.Drawing.Point(123, 74)
        Me.cmdPicEmpBrowse.Name = "cmdPicEmpBrowse"
        Me.cmdPicEmpBrowse.Size = New System.Drawing.Size(60, 24)
        Me.cmdPicEmpBrowse.TabIndex = 2
        Me.cmdPicEmpBrowse.Text = "Browse"
        Me.cmdPicEmpBrowse.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(376, 179)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(61, 13)
        Me.Label26.TabIndex = 763
        Me.Label26.Text = "Emp Status"
        '
        'cmb_nationality
        '
        Me.cmb_nationality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_nationality.FormattingEnabled = True
        Me.cmb_nationality.Location = New System.Drawing.Point(101, 175)
        Me.cmb_nationality.Name = "cmb_nationality"
        Me.cmb_nationality.Size = New System.Drawing.Size(176, 21)
        Me.cmb_nationality.TabIndex = 7
        '
        'cmb_active
        '
        Me.cmb_active.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_active.FormattingEnabled = True
        Me.cmb_active.Items.AddRange(New Object() {"Active", "Inactive"})
        Me.cmb_active.Location = New System.Drawing.Point(466, 175)
        Me.cmb_active.Name = "cmb_active"
        Me.cmb_active.Size = New System.Drawing.Size(123, 21)
        Me.cmb_active.TabIndex = 11
        '
        'cmb_religion
        '
        Me.cmb_religion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_religion.FormattingEnabled = True
        Me.cmb_religion.Location = New System.Drawing.Point(466, 149)
        Me.cmb_religion.Name = "cmb_religion"
        Me.cmb_religion.Size = New System.Drawing.Size(123, 21)
        Me.cmb_religion.TabIndex = 10
        '
        'txt_last_name
        '
        Me.txt_last_name.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txt_last_name.Location = New System.Drawing.Point(101, 96)
        Me.txt_last_name.Name = "txt_last_name"
        Me.txt_last_name.Size = New System.Drawing.Size(176, 20)
        Me.txt_last_name.TabIndex = 4
        '
        'Label110
        '
        Me.Label110.AutoSize = True
        Me.Label110.Location = New System.Drawing.Point(16, 100)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(58, 13)
        Me.Label110.TabIndex = 557
        Me.Label110.Text = "Last Name"
        '
        'txtStepsName
        '
        Me.txtStepsName.BackColor = System.Drawing.Color.LightGray
        Me.txtStepsName.Location = New System.Drawing.Point(547, 204)
        Me.txtStepsName.Name = "txtStepsName"
        Me.txtStepsName.ReadOnly = True
        Me.txtStepsName.Size = New System.Drawing.Size(40, 20)
        Me.txtStepsName.TabIndex = 13
        Me.txtStepsName.TabStop = False
        Me.txtStepsName.Visible = False
        '
        'txtSteps
        '
        Me.txtSteps.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txtSteps.Location = New System.Drawing.Point(466, 204)
        Me.txtSteps.Name = "txtSteps"
        Me.txtSteps.Size = New System.Drawing.Size(75, 20)
        Me.txtSteps.TabIndex = 12
        Me.txtSteps.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtSteps.Visible = False
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(381, 208)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(29, 13)
        Me.Label77.TabIndex = 776
        Me.Label77.Text = "Step"
        Me.Label77.Visible = False
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(14, 208)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(36, 13)
        Me.Label87.TabIndex = 491
        Me.Label87.Text = "Grade"
        Me.Label87.Visible = False
        '
        'txt_emp_id
        '
        Me.txt_emp_id.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txt_emp_id.Location = New System.Drawing.Point(466, 18)
        Me.txt_emp_id.Name = "txt_emp_id"
        Me.txt_emp_id.Size = New System.Drawing.Size(123, 20)
        Me.txt_emp_id.TabIndex = 1
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(376, 22)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(18, 13)
        Me.Label39.TabIndex = 289
        Me.Label39.Text = "ID"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 153)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(66, 13)
        Me.Label8.TabIndex = 813
        Me.Label8.Text = "Date of Birth"
        '
        'dt_birth
        '
        Me.dt_birth.CustomFormat = "ddMMMMyyyy"
        Me.dt_birth.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_birth.Location = New System.Drawing.Point(101, 149)
        Me.dt_birth.Name = "dt_birth"
        Me.dt_birth.Size = New System.Drawing.Size(176, 20)
        Me.dt_birth.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(376, 126)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(42, 13)
        Me.Label7.TabIndex = 446
        Me.Label7.Text = "Gender"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(376, 100)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 13)
        Me.Label6.TabIndex = 441
        Me.Label6.Text = "Marital Status"
        '
        'Label133
        '
        Me.Label133.AutoSize = True
        Me.Label133.Location = New System.Drawing.Point(621, 95)
        Me.Label133.Name = "Label133"
        Me.Label133.Size = New System.Drawing.Size(0, 13)
        Me.Label133.TabIndex = 93
        '
        'cmb_status
        '
        Me.cmb_status.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_status.FormattingEnabled = True
        Me.cmb_status.Items.AddRange(New Object() {"Married", "Single", "Divorced", "Widow"})
        Me.cmb_status.Location = New System.Drawing.Point(466, 96)
        Me.cmb_status.Name = "cmb_status"
        Me.cmb_status.Size = New System.Drawing.Size(123, 21)
        Me.cmb_status.TabIndex = 8
        '
        'cmb_gender
        '
        Me.cmb_gender.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_gender.FormattingEnabled = True
        Me.cmb_gender.Items.AddRange(New Object() {"Male", "Female"})
        Me.cmb_gender.Location = New System.Drawing.Point(466, 122)
        Me.cmb_gender.Name = "cmb_gender"
        Me.cmb_gender.Size = New System.Drawing.Size(123, 21)
        Me.cmb_gender.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 126)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 13)
        Me.Label5.TabIndex = 816
        Me.Label5.Text = "Emp Cat"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(376, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 557
        Me.Label4.Text = "Religion"
        '
        'cmb_category
        '
        Me.cmb_category.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_category.FormattingEnabled = True
        Me.cmb_category.Items.AddRange(New Object() {"Permenant", "Summer Student", "Temporary"})
        Me.cmb_category.Location = New System.Drawing.Point(101, 122)
        Me.cmb_category.Name = "cmb_category"
        Me.cmb_category.Size = New System.Drawing.Size(176, 21)
        Me.cmb_category.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 179)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 396
        Me.Label2.Text = "Nationality"
        '
        'txt_full_name
        '
        Me.txt_full_name.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txt_full_name.Location = New System.Drawing.Point(101, 44)
        Me.txt_full_name.Name = "txt_full_name"
        Me.txt_full_name.Size = New System.Drawing.Size(488, 20)
        Me.txt_full_name.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 13)
        Me.Label3.TabIndex = 342
        Me.Label3.Text = "Full  Name"
        '
        'txt_first_name
        '
        Me.txt_first_name.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txt_first_name.Location = New System.Drawing.Point(101, 70)
        Me.txt_first_name.Name = "txt_first_name"
        Me.txt_first_name.Size = New System.Drawing.Size(176, 20)
        Me.txt_first_name.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 556
        Me.Label1.Text = "First Name"
        '
        'txt_emp_code
        '
        Me.txt_emp_code.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txt_emp_code.Location = New System.Drawing.Point(101, 18)
        Me.txt_emp_code.Name = "txt_emp_code"
        Me.txt_emp_code.Size = New System.Drawing.Size(176, 20)
        Me.txt_emp_code.TabIndex = 0
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(16, 22)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(48, 13)
        Me.Label24.TabIndex = 455
        Me.Label24.Text = "Emp No."
        '
        'TabPageAddress
        '
        Me.TabPageAddress.Controls.Add(Me.txtEmpAddRemarks)
        Me.TabPageAddress.Controls.Add(Me.Label97)
        Me.TabPageAddress.Controls.Add(Me.Label28)
        Me.TabPageAddress.Controls.Add(Me.txtFax2)
        Me.TabPageAddress.Controls.Add(Me.Label45)
        Me.TabPageAddress.Controls.Add(Me.Label33)
        Me.TabPageAddress.Controls.Add(Me.txtArea)
        Me.TabPageAddress.Controls.Add(Me.txtFax1)
        Me.TabPageAddress.Controls.Add(Me.Label44)
        Me.TabPageAddress.Controls.Add(Me.Label32)
        Me.TabPageAddress.Controls.Add(Me.txtBlock)
        Me.TabPageAddress.Controls.Add(Me.txtEmail2)
        Me.TabPageAddress.Controls.Add(Me.Label43)
        Me.TabPageAddress.Controls.Add(Me.Label31)
        Me.TabPageAddress.Controls.Add(Me.txtBuilNo)
        Me.TabPageAddress.Controls.Add(Me.txtMob2)
        Me.TabPageAddress.Controls.Add(Me.Label46)
        Me.TabPageAddress.Controls.Add(Me.Label30)
        Me.TabPageAddress.Controls.Add(Me.txtAvenue)
        Me.TabPageAddress.Controls.Add(Me.Label29)
        Me.TabPageAddress.Controls.Add(Me.Label47)
        Me.TabPageAddress.Controls.Add(Me.txtFlatNo)
        Me.TabPageAddress.Controls.Add(Me.txtAddress2)
        Me.TabPageAddress.Controls.Add(Me.Label48)
        Me.TabPageAddress.Controls.Add(Me.txtAddress1)
        Me.TabPageAddress.Controls.Add(Me.txtPh)
        Me.TabPageAddress.Controls.Add(Me.txtEmail1)
        Me.TabPageAddress.Controls.Add(Me.Label37)
        Me.TabPageAddress.Controls.Add(Me.Label38)
        Me.TabPageAddress.Controls.Add(Me.txtMob1)
        Me.TabPageAddress.Location = New System.Drawing.Point(4, 22)
        Me.TabPageAddress.Name = "TabPageAddress"
        Me.TabPageAddress.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAddress.Size = New System.Drawing.Size(829, 471)
        Me.TabPageAddress.TabIndex = 1
        Me.TabPageAddress.Text = "   Address   "
        Me.TabPageAddress.UseVisualStyleBackColor = True
        '
        'txtEmpAddRemarks
        '
        Me.txtEmpAddRemarks.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtEmpAddRemarks.Location = New System.Drawing.Point(114, 246)
        Me.txtEmpAddRemarks.Multiline = True
        Me.txtEmpAddRemarks.Name = "txtEmpAddRemarks"
        Me.txtEmpAddRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtEmpAddRemarks.Size = New System.Drawing.Size(386, 44)
        Me.txtEmpAddRemarks.TabIndex = 8
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.Location = New System.Drawing.Point(32, 262)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(49, 13)
        Me.Label97.TabIndex = 109
        Me.Label97.Text = "Remarks"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(32, 41)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(51, 13)
        Me.Label28.TabIndex = 98
        Me.Label28.Text = "Address1"
        '
        'txtFax2
        '
        Me.txtFax2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtFax2.Location = New System.Drawing.Point(379, 168)
        Me.txtFax2.Name = "txtFax2"
        Me.txtFax2.Size = New System.Drawing.Size(121, 20)
        Me.txtFax2.TabIndex = 14
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(300, 120)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(29, 13)
        Me.Label45.TabIndex = 71
        Me.Label45.Text = "Area"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(300, 172)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(50, 13)
        Me.Label33.TabIndex = 107
        Me.Label33.Text = "Fax-No.2"
        '
        'txtArea
        '
        Me.txtArea.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtArea.Location = New System.Drawing.Point(379, 116)
        Me.txtArea.Name = "txtArea"
        Me.txtArea.Size = New System.Drawing.Size(121, 20)
        Me.txtArea.TabIndex = 12
        '
        'txtFax1
        '
        Me.txtFax1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtFax1.Location = New System.Drawing.Point(113, 168)
        Me.txtFax1.Name = "txtFax1"
        Me.txtFax1.Size = New System.Drawing.Size(121, 20)
        Me.txtFax1.TabIndex = 5
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(32, 120)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(34, 13)
        Me.Label44.TabIndex = 71
        Me.Label44.Text = "Block"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(32, 172)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(50, 13)
        Me.Label32.TabIndex = 105
        Me.Label32.Text = "Fax-No.1"
        '
        'txtBlock
        '
        Me.txtBlock.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtBlock.Location = New System.Drawing.Point(113, 116)
        Me.txtBlock.Name = "txtBlock"
        Me.txtBlock.Size = New System.Drawing.Size(121, 20)
        Me.txtBlock.TabIndex = 3
        '
        'txtEmail2
        '
        Me.txtEmail2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtEmail2.Location = New System.Drawing.Point(113, 220)
        Me.txtEmail2.Name = "txtEmail2"
        Me.txtEmail2.Size = New System.Drawing.Size(387, 20)
        Me.txtEmail2.TabIndex = 7
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(300, 91)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(64, 13)
        Me.Label43.TabIndex = 75
        Me.Label43.Text = "Building No."
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(32, 224)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(41, 13)
        Me.Label31.TabIndex = 103
        Me.Label31.Text = "e-Mail2"
        '
        'txtBuilNo
        '
        Me.txtBuilNo.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtBuilNo.Location = New System.Drawing.Point(379, 89)
        Me.txtBuilNo.Name = "txtBuilNo"
        Me.txtBuilNo.Size = New System.Drawing.Size(121, 20)
        Me.txtBuilNo.TabIndex = 11
        '
        'txtMob2
        '
        Me.txtMob2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtMob2.Location = New System.Drawing.Point(113, 322)
        Me.txtMob2.Name = "txtMob2"
        Me.txtMob2.Size = New System.Drawing.Size(121, 20)
        Me.txtMob2.TabIndex = 10
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(32, 298)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(44, 13)
        Me.Label46.TabIndex = 87
        Me.Label46.Text = "Avenue"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(32, 324)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(44, 13)
        Me.Label30.TabIndex = 101
        Me.Label30.Text = "Mobile2"
        '
        'txtAvenue
        '
        Me.txtAvenue.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtAvenue.Location = New System.Drawing.Point(114, 296)
        Me.txtAvenue.Name = "txtAvenue"
        Me.txtAvenue.Size = New System.Drawing.Size(121, 20)
        Me.txtAvenue.TabIndex = 9
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(32, 67)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(51, 13)
        Me.Label29.TabIndex = 99
        Me.Label29.Text = "Address2"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(32, 91)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(44, 13)
        Me.Label47.TabIndex = 89
        Me.Label47.Text = "Flat No."
        '
        'txtFlatNo
        '
        Me.txtFlatNo.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtFlatNo.Location = New System.Drawing.Point(113, 89)
        Me.txtFlatNo.Name = "txtFlatNo"
        Me.txtFlatNo.Size = New System.Drawing.Size(121, 20)
        Me.txtFlatNo.TabIndex = 2
        '
        'txtAddress2
        '
        Me.txtAddress2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtAddress2.Location = New System.Drawing.Point(113, 63)
        Me.txtAddress2.MaxLength = 300
        Me.txtAddress2.Multiline = True
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(387, 20)
        Me.txtAddress2.TabIndex = 1
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(32, 146)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(59, 13)
        Me.Label48.TabIndex = 91
        Me.Label48.Text = "Tel. Phone"
        '
        'txtAddress1
        '
        Me.txtAddress1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtAddress1.Location = New System.Drawing.Point(113, 37)
        Me.txtAddress1.MaxLength = 300
        Me.txtAddress1.Multiline = True
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(387, 20)
        Me.txtAddress1.TabIndex = 0
        '
        'txtPh
        '
        Me.txtPh.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtPh.Location = New System.Drawing.Point(113, 142)
        Me.txtPh.Name = "txtPh"
        Me.txtPh.Size = New System.Drawing.Size(121, 20)
        Me.txtPh.TabIndex = 4
        '
        'txtEmail1
        '
        Me.txtEmail1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtEmail1.Location = New System.Drawing.Point(113, 194)
        Me.txtEmail1.Name = "txtEmail1"
        Me.txtEmail1.Size = New System.Drawing.Size(387, 20)
        Me.txtEmail1.TabIndex = 6
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(300, 146)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(44, 13)
        Me.Label37.TabIndex = 93
        Me.Label37.Text = "Mobile1"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(32, 198)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(41, 13)
        Me.Label38.TabIndex = 95
        Me.Label38.Text = "e-Mail1"
        '
        'txtMob1
        '
        Me.txtMob1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtMob1.Location = New System.Drawing.Point(379, 142)
        Me.txtMob1.Name = "txtMob1"
        Me.txtMob1.Size = New System.Drawing.Size(121, 20)
        Me.txtMob1.TabIndex = 13
        '
        'TabPageDependants
        '
        Me.TabPageDependants.Controls.Add(Me.dgvDependent)
        Me.TabPageDependants.Controls.Add(Me.GroupBox3)
        Me.TabPageDependants.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDependants.Name = "TabPageDependants"
        Me.TabPageDependants.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDependants.Size = New System.Drawing.Size(829, 471)
        Me.TabPageDependants.TabIndex = 6
        Me.TabPageDependants.Text = "Dependants"
        Me.TabPageDependants.UseVisualStyleBackColor = True
        '
        'dgvDependent
        '
        Me.dgvDependent.AllowUserToAddRows = False
        Me.dgvDependent.AllowUserToDeleteRows = False
        Me.dgvDependent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvDependent.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDependent.Location = New System.Drawing.Point(9, 297)
        Me.dgvDependent.Name = "dgvDependent"
        Me.dgvDependent.ReadOnly = True
        Me.dgvDependent.Size = New System.Drawing.Size(811, 92)
        Me.dgvDependent.TabIndex = 16
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.Button3)
        Me.GroupBox3.Controls.Add(Me.Button2)
        Me.GroupBox3.Controls.Add(Me.Button1)
        Me.GroupBox3.Controls.Add(Me.Label125)
        Me.GroupBox3.Controls.Add(Me.GroupBox17)
        Me.GroupBox3.Controls.Add(Me.Label98)
        Me.GroupBox3.Controls.Add(Me.dtpDDOF)
        Me.GroupBox3.Controls.Add(Me.txtDFullName)
        Me.GroupBox3.Controls.Add(Me.Label34)
        Me.GroupBox3.Controls.Add(Me.Label89)
        Me.GroupBox3.Controls.Add(Me.txtDAddrs)
        Me.GroupBox3.Controls.Add(Me.txtDEmail)
        Me.GroupBox3.Controls.Add(Me.Label90)
        Me.GroupBox3.Controls.Add(Me.txtDMob)
        Me.GroupBox3.Controls.Add(Me.Label91)
        Me.GroupBox3.Controls.Add(Me.txtDPh)
        Me.GroupBox3.Controls.Add(Me.Label92)
        Me.GroupBox3.Controls.Add(Me.cmbRelation)
        Me.GroupBox3.Controls.Add(Me.txtDRemarks)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Label93)
        Me.GroupBox3.Controls.Add(Me.Label94)
        Me.GroupBox3.Controls.Add(Me.txtDMName)
        Me.GroupBox3.Controls.Add(Me.txtDepdFName)
        Me.GroupBox3.Controls.Add(Me.txtDOtherRel)
        Me.GroupBox3.Controls.Add(Me.Label100)
        Me.GroupBox3.Controls.Add(Me.txtDLName)
        Me.GroupBox3.Controls.Add(Me.Label102)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 7)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(811, 284)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(694, 116)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(96, 23)
        Me.Button3.TabIndex = 11
        Me.Button3.Text = "Clear"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(694, 171)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(96, 23)
        Me.Button2.TabIndex = 13
        Me.Button2.Text = "Remove"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(694, 144)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(96, 23)
        Me.Button1.TabIndex = 12
        Me.Button1.Text = "Save"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label125
        '
        Me.Label125.AutoSize = True
        Me.Label125.BackColor = System.Drawing.Color.Transparent
        Me.Label125.ForeColor = System.Drawing.Color.Red
        Me.Label125.Location = New System.Drawing.Point(680, 31)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(11, 13)
        Me.Label125.TabIndex = 127
        Me.Label125.Text = "*"
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.ZoomDependPic)
        Me.GroupBox17.Controls.Add(Me.Label109)
        Me.GroupBox17.Controls.Add(Me.cmdPicDependReset)
        Me.GroupBox17.Controls.Add(Me.PicDependent)
        Me.GroupBox17.Controls.Add(Me.cmdPicDependBrowse)
        Me.GroupBox17.Location = New System.Drawing.Point(457, 83)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(216, 164)
        Me.GroupBox17.TabIndex = 14
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Image File"
        '
        'ZoomDependPic
        '
        Me.ZoomDependPic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ZoomDependPic.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ZoomDependPic.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.ZoomDependPic.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.ZoomDependPic.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ZoomDependPic.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ZoomDependPic.Location = New System.Drawing.Point(76, 135)
        Me.ZoomDependPic.Name = "ZoomDependPic"
        Me.ZoomDependPic.Size = New System.Drawing.Size(65, 24)
        Me.ZoomDependPic.TabIndex = 14
        Me.ZoomDependPic.Text = "Zoom"
        Me.ZoomDependPic.UseVisualStyleBackColor = True
        '
        'Label109
        '
        Me.Label109.AutoSize = True
        Me.Label109.Location = New System.Drawing.Point(180, 0)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(0, 13)
        Me.Label109.TabIndex = 99
        '
        'cmdPicDependReset
        '
        Me.cmdPicDependReset.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdPicDependReset.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdPicDependReset.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmdPicDependReset.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicDependReset.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.cmdPicDependReset.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicDependReset.Location = New System.Drawing.Point(11, 135)
        Me.cmdPicDependReset.Name = "cmdPicDependReset"
        Me.cmdPicDependReset.Size = New System.Drawing.Size(65, 24)
        Me.cmdPicDependReset.TabIndex = 13
        Me.cmdPicDependReset.Text = "Reset"
        Me.cmdPicDependReset.UseVisualStyleBackColor = True
        '
        'PicDependent
        '
        Me.PicDependent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicDependent.Location = New System.Drawing.Point(9, 19)
        Me.PicDependent.Name = "PicDependent"
        Me.PicDependent.Size = New System.Drawing.Size(199, 109)
        Me.PicDependent.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicDependent.TabIndex = 0
        Me.PicDependent.TabStop = False
        '
        'cmdPicDependBrowse
        '
        Me.cmdPicDependBrowse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdPicDependBrowse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdPicDependBrowse.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmdPicDependBrowse.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicDependBrowse.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.cmdPicDependBrowse.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicDependBrowse.Location = New System.Drawing.Point(141, 135)
        Me.cmdPicDependBrowse.Name = "cmdPicDependBrowse"
        Me.cmdPicDependBrowse.Size = New System.Drawing.Size(65, 24)
        Me.cmdPicDependBrowse.TabIndex = 15
        Me.cmdPicDependBrowse.Text = "Browse"
        Me.cmdPicDependBrowse.UseVisualStyleBackColor = True
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.Location = New System.Drawing.Point(23, 116)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(66, 13)
        Me.Label98.TabIndex = 122
        Me.Label98.Text = "Date of Birth"
        '
        'dtpDDOF
        '
        Me.dtpDDOF.CustomFormat = "ddMMMMyyyy"
        Me.dtpDDOF.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDDOF.Location = New System.Drawing.Point(110, 112)
        Me.dtpDDOF.Name = "dtpDDOF"
        Me.dtpDDOF.Size = New System.Drawing.Size(212, 20)
        Me.dtpDDOF.TabIndex = 3
        '
        'txtDFullName
        '
        Me.txtDFullName.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtDFullName.Location = New System.Drawing.Point(110, 27)
        Me.txtDFullName.Name = "txtDFullName"
        Me.txtDFullName.Size = New System.Drawing.Size(563, 20)
        Me.txtDFullName.TabIndex = 0
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(23, 31)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(57, 13)
        Me.Label34.TabIndex = 120
        Me.Label34.Text = "Full  Name"
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(23, 142)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(45, 13)
        Me.Label89.TabIndex = 118
        Me.Label89.Text = "Address"
        '
        'txtDAddrs
        '
        Me.txtDAddrs.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtDAddrs.Location = New System.Drawing.Point(110, 138)
        Me.txtDAddrs.MaxLength = 300
        Me.txtDAddrs.Multiline = True
        Me.txtDAddrs.Name = "txtDAddrs"
        Me.txtDAddrs.Size = New System.Drawing.Size(331, 20)
        Me.txtDAddrs.TabIndex = 4
        '
        'txtDEmail
        '
        Me.txtDEmail.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtDEmail.Location = New System.Drawing.Point(110, 216)
        Me.txtDEmail.Name = "txtDEmail"
        Me.txtDEmail.Size = New System.Drawing.Size(331, 20)
        Me.txtDEmail.TabIndex = 7
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.Location = New System.Drawing.Point(23, 220)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(77, 13)
        Me.Label90.TabIndex = 116
        Me.Label90.Text = "E-Mail Address"
        '
        'txtDMob
        '
        Me.txtDMob.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtDMob.Location = New System.Drawing.Point(110, 190)
        Me.txtDMob.MaxLength = 50
        Me.txtDMob.Name = "txtDMob"
        Me.txtDMob.Size = New System.Drawing.Size(121, 20)
        Me.txtDMob.TabIndex = 6
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(23, 194)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(54, 13)
        Me.Label91.TabIndex = 115
        Me.Label91.Text = "Mob. No. "
        '
        'txtDPh
        '
        Me.txtDPh.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtDPh.Location = New System.Drawing.Point(110, 164)
        Me.txtDPh.MaxLength = 50
        Me.txtDPh.Name = "txtDPh"
        Me.txtDPh.Size = New System.Drawing.Size(121, 20)
        Me.txtDPh.TabIndex = 5
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(23, 168)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(58, 13)
        Me.Label92.TabIndex = 114
        Me.Label92.Text = "Phone No."
        '
        'cmbRelation
        '
        Me.cmbRelation.FormattingEnabled = True
        Me.cmbRelation.Items.AddRange(New Object() {"Father", "Mother", "Sister", "Brother", "Uncle", "Other"})
        Me.cmbRelation.Location = New System.Drawing.Point(110, 79)
        Me.cmbRelation.Name = "cmbRelation"
        Me.cmbRelation.Size = New System.Drawing.Size(159, 21)
        Me.cmbRelation.TabIndex = 2
        '
        'txtDRemarks
        '
        Me.txtDRemarks.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtDRemarks.Location = New System.Drawing.Point(110, 242)
        Me.txtDRemarks.Multiline = True
        Me.txtDRemarks.Name = "txtDRemarks"
        Me.txtDRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDRemarks.Size = New System.Drawing.Size(331, 19)
        Me.txtDRemarks.TabIndex = 8
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(23, 242)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(49, 13)
        Me.Label14.TabIndex = 109
        Me.Label14.Text = "Remarks"
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(293, 56)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(38, 13)
        Me.Label93.TabIndex = 99
        Me.Label93.Text = "Middle"
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Location = New System.Drawing.Point(23, 57)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(57, 13)
        Me.Label94.TabIndex = 98
        Me.Label94.Text = "First Name"
        '
        'txtDMName
        '
        Me.txtDMName.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtDMName.Location = New System.Drawing.Point(337, 53)
        Me.txtDMName.MaxLength = 50
        Me.txtDMName.Multiline = True
        Me.txtDMName.Name = "txtDMName"
        Me.txtDMName.Size = New System.Drawing.Size(134, 20)
        Me.txtDMName.TabIndex = 9
        '
        'txtDepdFName
        '
        Me.txtDepdFName.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtDepdFName.Location = New System.Drawing.Point(110, 53)
        Me.txtDepdFName.MaxLength = 50
        Me.txtDepdFName.Multiline = True
        Me.txtDepdFName.Name = "txtDepdFName"
        Me.txtDepdFName.Size = New System.Drawing.Size(134, 20)
        Me.txtDepdFName.TabIndex = 1
        '
        'txtDOtherRel
        '
        Me.txtDOtherRel.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtDOtherRel.Location = New System.Drawing.Point(275, 79)
        Me.txtDOtherRel.MaxLength = 50
        Me.txtDOtherRel.Name = "txtDOtherRel"
        Me.txtDOtherRel.Size = New System.Drawing.Size(51, 20)
        Me.txtDOtherRel.TabIndex = 7
        Me.txtDOtherRel.Visible = False
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.Location = New System.Drawing.Point(23, 83)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(46, 13)
        Me.Label100.TabIndex = 75
        Me.Label100.Text = "Relation"
        '
        'txtDLName
        '
        Me.txtDLName.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtDLName.Location = New System.Drawing.Point(539, 53)
        Me.txtDLName.MaxLength = 50
        Me.txtDLName.Name = "txtDLName"
        Me.txtDLName.Size = New System.Drawing.Size(134, 20)
        Me.txtDLName.TabIndex = 10
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.Location = New System.Drawing.Point(506, 57)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(27, 13)
        Me.Label102.TabIndex = 71
        Me.Label102.Text = "Last"
        '
        'TabPageQualification
        '
        Me.TabPageQualification.Controls.Add(Me.dgvQualification)
        Me.TabPageQualification.Controls.Add(Me.GroupBox9)
        Me.TabPageQualification.Location = New System.Drawing.Point(4, 22)
        Me.TabPageQualification.Name = "TabPageQualification"
        Me.TabPageQualification.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageQualification.Size = New System.Drawing.Size(829, 471)
        Me.TabPageQualification.TabIndex = 2
        Me.TabPageQualification.Text = "Qualification"
        Me.TabPageQualification.UseVisualStyleBackColor = True
        '
        'dgvQualification
        '
        Me.dgvQualification.AllowUserToAddRows = False
        Me.dgvQualification.AllowUserToDeleteRows = False
        Me.dgvQualification.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvQualification.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvQualification.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvQualification.Location = New System.Drawing.Point(10, 280)
        Me.dgvQualification.Name = "dgvQualification"
        Me.dgvQualification.ReadOnly = True
        Me.dgvQualification.Size = New System.Drawing.Size(807, 119)
        Me.dgvQualification.TabIndex = 14
        '
        'GroupBox9
        '
        Me.GroupBox9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox9.Controls.Add(Me.Button4)
        Me.GroupBox9.Controls.Add(Me.Button5)
        Me.GroupBox9.Controls.Add(Me.Button6)
        Me.GroupBox9.Controls.Add(Me.cmb_qualifications)
        Me.GroupBox9.Controls.Add(Me.txtMajor)
        Me.GroupBox9.Controls.Add(Me.Label36)
        Me.GroupBox9.Controls.Add(Me.txtTotalYr)
        Me.GroupBox9.Controls.Add(Me.Label35)
        Me.GroupBox9.Controls.Add(Me.GroupBox10)
        Me.GroupBox9.Controls.Add(Me.txtRemarksQual)
        Me.GroupBox9.Controls.Add(Me.Label50)
        Me.GroupBox9.Controls.Add(Me.txtUniv)
        Me.GroupBox9.Controls.Add(Me.Label40)
        Me.GroupBox9.Controls.Add(Me.txtPerc)
        Me.GroupBox9.Controls.Add(Me.Label41)
        Me.GroupBox9.Controls.Add(Me.txtStudyYr)
        Me.GroupBox9.Controls.Add(Me.Label42)
        Me.GroupBox9.Controls.Add(Me.txtPassYr)
        Me.GroupBox9.Controls.Add(Me.Label49)
        Me.GroupBox9.Controls.Add(Me.txtAbb)
        Me.GroupBox9.Controls.Add(Me.Label51)
        Me.GroupBox9.Controls.Add(Me.Label53)
        Me.GroupBox9.Location = New System.Drawing.Point(10, 9)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(807, 265)
        Me.GroupBox9.TabIndex = 0
        Me.GroupBox9.TabStop = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(139, 230)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(96, 23)
        Me.Button4.TabIndex = 8
        Me.Button4.Text = "Clear"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(343, 230)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(96, 23)
        Me.Button5.TabIndex = 10
        Me.Button5.Text = "Remove"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(241, 230)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(96, 23)
        Me.Button6.TabIndex = 9
        Me.Button6.Text = "Save"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'cmb_qualifications
        '
        Me.cmb_qualifications.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_qualifications.FormattingEnabled = True
        Me.cmb_qualifications.Items.AddRange(New Object() {"Permenant", "Summer Student", "Temporary"})
        Me.cmb_qualifications.Location = New System.Drawing.Point(139, 19)
        Me.cmb_qualifications.Name = "cmb_qualifications"
        Me.cmb_qualifications.Size = New System.Drawing.Size(384, 21)
        Me.cmb_qualifications.TabIndex = 0
        '
        'txtMajor
        '
        Me.txtMajor.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtMajor.Location = New System.Drawing.Point(139, 125)
        Me.txtMajor.Multiline = True
        Me.txtMajor.Name = "txtMajor"
        Me.txtMajor.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMajor.Size = New System.Drawing.Size(384, 39)
        Me.txtMajor.TabIndex = 4
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(19, 125)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(95, 13)
        Me.Label36.TabIndex = 107
        Me.Label36.Text = "Major during Study"
        '
        'txtTotalYr
        '
        Me.txtTotalYr.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtTotalYr.Location = New System.Drawing.Point(440, 73)
        Me.txtTotalYr.Name = "txtTotalYr"
        Me.txtTotalYr.Size = New System.Drawing.Size(83, 20)
        Me.txtTotalYr.TabIndex = 8
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(328, 77)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(91, 13)
        Me.Label35.TabIndex = 105
        Me.Label35.Text = "No. of Year Study"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.ZoomQualPic)
        Me.GroupBox10.Controls.Add(Me.Label57)
        Me.GroupBox10.Controls.Add(Me.cmdPicQualReset)
        Me.GroupBox10.Controls.Add(Me.PicQual)
        Me.GroupBox10.Controls.Add(Me.cmdPicQualBrowse)
        Me.GroupBox10.Location = New System.Drawing.Point(541, 58)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(234, 164)
        Me.GroupBox10.TabIndex = 7
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Image File"
        '
        'ZoomQualPic
        '
        Me.ZoomQualPic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ZoomQualPic.Cursor = System.Windows.Forms.Cursors.Default
        Me.ZoomQualPic.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.ZoomQualPic.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.ZoomQualPic.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ZoomQualPic.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ZoomQualPic.Location = New System.Drawing.Point(83, 134)
        Me.ZoomQualPic.Name = "ZoomQualPic"
        Me.ZoomQualPic.Size = New System.Drawing.Size(71, 24)
        Me.ZoomQualPic.TabIndex = 12
        Me.ZoomQualPic.Text = "Zoom"
        Me.ZoomQualPic.UseVisualStyleBackColor = True
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(180, 0)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(0, 13)
        Me.Label57.TabIndex = 99
        '
        'cmdPicQualReset
        '
        Me.cmdPicQualReset.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdPicQualReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPicQualReset.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmdPicQualReset.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicQualReset.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.cmdPicQualReset.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicQualReset.Location = New System.Drawing.Point(6, 135)
        Me.cmdPicQualReset.Name = "cmdPicQualReset"
        Me.cmdPicQualReset.Size = New System.Drawing.Size(71, 24)
        Me.cmdPicQualReset.TabIndex = 11
        Me.cmdPicQualReset.Text = "Reset"
        Me.cmdPicQualReset.UseVisualStyleBackColor = True
        '
        'PicQual
        '
        Me.PicQual.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicQual.Location = New System.Drawing.Point(6, 19)
        Me.PicQual.Name = "PicQual"
        Me.PicQual.Size = New System.Drawing.Size(222, 110)
        Me.PicQual.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicQual.TabIndex = 0
        Me.PicQual.TabStop = False
        '
        'cmdPicQualBrowse
        '
        Me.cmdPicQualBrowse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdPicQualBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPicQualBrowse.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmdPicQualBrowse.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicQualBrowse.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.cmdPicQualBrowse.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicQualBrowse.Location = New System.Drawing.Point(157, 135)
        Me.cmdPicQualBrowse.Name = "cmdPicQualBrowse"
        Me.cmdPicQualBrowse.Size = New System.Drawing.Size(71, 24)
        Me.cmdPicQualBrowse.TabIndex = 13
        Me.cmdPicQualBrowse.Text = "Browse"
        Me.cmdPicQualBrowse.UseVisualStyleBackColor = True
        '
        'txtRemarksQual
        '
        Me.txtRemarksQual.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtRemarksQual.Location = New System.Drawing.Point(139, 170)
        Me.txtRemarksQual.Multiline = True
        Me.txtRemarksQual.Name = "txtRemarksQual"
        Me.txtRemarksQual.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemarksQual.Size = New System.Drawing.Size(384, 56)
        Me.txtRemarksQual.TabIndex = 5
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(19, 192)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(49, 13)
        Me.Label50.TabIndex = 96
        Me.Label50.Text = "Remarks"
        '
        'txtUniv
        '
        Me.txtUniv.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtUniv.Location = New System.Drawing.Point(139, 99)
        Me.txtUniv.MaxLength = 50
        Me.txtUniv.Name = "txtUniv"
        Me.txtUniv.Size = New System.Drawing.Size(384, 20)
        Me.txtUniv.TabIndex = 3
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(19, 103)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(95, 13)
        Me.Label40.TabIndex = 95
        Me.Label40.Text = "University/Institute"
        '
        'txtPerc
        '
        Me.txtPerc.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtPerc.Location = New System.Drawing.Point(139, 73)
        Me.txtPerc.MaxLength = 50
        Me.txtPerc.Name = "txtPerc"
        Me.txtPerc.Size = New System.Drawing.Size(134, 20)
        Me.txtPerc.TabIndex = 2
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(19, 77)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(62, 13)
        Me.Label41.TabIndex = 93
        Me.Label41.Text = "Percentage"
        '
        'txtStudyYr
        '
        Me.txtStudyYr.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtStudyYr.Location = New System.Drawing.Point(613, 19)
        Me.txtStudyYr.MaxLength = 50
        Me.txtStudyYr.Name = "txtStudyYr"
        Me.txtStudyYr.Size = New System.Drawing.Size(121, 20)
        Me.txtStudyYr.TabIndex = 6
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(538, 23)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(59, 13)
        Me.Label42.TabIndex = 91
        Me.Label42.Text = "Study Year"
        '
        'txtPassYr
        '
        Me.txtPassYr.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtPassYr.Location = New System.Drawing.Point(402, 47)
        Me.txtPassYr.MaxLength = 50
        Me.txtPassYr.Name = "txtPassYr"
        Me.txtPassYr.Size = New System.Drawing.Size(121, 20)
        Me.txtPassYr.TabIndex = 4
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(328, 51)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(55, 13)
        Me.Label49.TabIndex = 89
        Me.Label49.Text = "Pass Year"
        '
        'txtAbb
        '
        Me.txtAbb.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtAbb.Location = New System.Drawing.Point(139, 47)
        Me.txtAbb.MaxLength = 50
        Me.txtAbb.Name = "txtAbb"
        Me.txtAbb.Size = New System.Drawing.Size(134, 20)
        Me.txtAbb.TabIndex = 1
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(19, 51)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(66, 13)
        Me.Label51.TabIndex = 75
        Me.Label51.Text = "Abbreviation"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(19, 23)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(65, 13)
        Me.Label53.TabIndex = 71
        Me.Label53.Text = "Qualification"
        '
        'TabPageExperience
        '
        Me.TabPageExperience.Controls.Add(Me.dgvExperience)
        Me.TabPageExperience.Controls.Add(Me.GroupBox11)
        Me.TabPageExperience.Location = New System.Drawing.Point(4, 22)
        Me.TabPageExperience.Name = "TabPageExperience"
        Me.TabPageExperience.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageExperience.Size = New System.Drawing.Size(829, 471)
        Me.TabPageExperience.TabIndex = 3
        Me.TabPageExperience.Text = " Experience "
        Me.TabPageExperience.UseVisualStyleBackColor = True
        '
        'dgvExperience
        '
        Me.dgvExperience.AllowUserToAddRows = False
        Me.dgvExperience.AllowUserToDeleteRows = False
        Me.dgvExperience.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvExperience.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvExperience.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvExperience.Location = New System.Drawing.Point(10, 280)
        Me.dgvExperience.Name = "dgvExperience"
        Me.dgvExperience.ReadOnly = True
        Me.dgvExperience.Size = New System.Drawing.Size(808, 118)
        Me.dgvExperience.TabIndex = 12
        '
        'GroupBox11
        '
        Me.GroupBox11.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox11.Controls.Add(Me.btn_clear_exp)
        Me.GroupBox11.Controls.Add(Me.btn_remove_exp)
        Me.GroupBox11.Controls.Add(Me.btn_save_exp)
        Me.GroupBox11.Controls.Add(Me.Label115)
        Me.GroupBox11.Controls.Add(Me.Label120)
        Me.GroupBox11.Controls.Add(Me.txtLeaveReason)
        Me.GroupBox11.Controls.Add(Me.Label76)
        Me.GroupBox11.Controls.Add(Me.dtpFromDate)
        Me.GroupBox11.Controls.Add(Me.dtpToDate)
        Me.GroupBox11.Controls.Add(Me.GroupBox13)
        Me.GroupBox11.Controls.Add(Me.txtWorkNature)
        Me.GroupBox11.Controls.Add(Me.Label68)
        Me.GroupBox11.Controls.Add(Me.txtDesigPrev)
        Me.GroupBox11.Controls.Add(Me.Label69)
        Me.GroupBox11.Controls.Add(Me.txtCountry)
        Me.GroupBox11.Controls.Add(Me.Label70)
        Me.GroupBox11.Controls.Add(Me.Label71)
        Me.GroupBox11.Controls.Add(Me.Label72)
        Me.GroupBox11.Controls.Add(Me.txtCompany)
        Me.GroupBox11.Controls.Add(Me.Label73)
        Me.GroupBox11.Controls.Add(Me.txtExper)
        Me.GroupBox11.Controls.Add(Me.Label75)
        Me.GroupBox11.Location = New System.Drawing.Point(10, 6)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(808, 268)
        Me.GroupBox11.TabIndex = 0
        Me.GroupBox11.TabStop = False
        '
        'btn_clear_exp
        '
        Me.btn_clear_exp.Location = New System.Drawing.Point(105, 230)
        Me.btn_clear_exp.Name = "btn_clear_exp"
        Me.btn_clear_exp.Size = New System.Drawing.Size(96, 23)
        Me.btn_clear_exp.TabIndex = 8
        Me.btn_clear_exp.Text = "Clear"
        Me.btn_clear_exp.UseVisualStyleBackColor = True
        '
        'btn_remove_exp
        '
        Me.btn_remove_exp.Location = New System.Drawing.Point(309, 230)
        Me.btn_remove_exp.Name = "btn_remove_exp"
        Me.btn_remove_exp.Size = New System.Drawing.Size(96, 23)
        Me.btn_remove_exp.TabIndex = 10
        Me.btn_remove_exp.Text = "Remove"
        Me.btn_remove_exp.UseVisualStyleBackColor = True
        '
        'btn_save_exp
        '
        Me.btn_save_exp.Location = New System.Drawing.Point(207, 230)
        Me.btn_save_exp.Name = "btn_save_exp"
        Me.btn_save_exp.Size = New System.Drawing.Size(96, 23)
        Me.btn_save_exp.TabIndex = 9
        Me.btn_save_exp.Text = "Save"
        Me.btn_save_exp.UseVisualStyleBackColor = True
        '
        'Label115
        '
        Me.Label115.AutoSize = True
        Me.Label115.BackColor = System.Drawing.Color.Transparent
        Me.Label115.ForeColor = System.Drawing.Color.Red
        Me.Label115.Location = New System.Drawing.Point(293, 46)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(11, 13)
        Me.Label115.TabIndex = 127
        Me.Label115.Text = "*"
        '
        'Label120
        '
        Me.Label120.AutoSize = True
        Me.Label120.BackColor = System.Drawing.Color.Transparent
        Me.Label120.ForeColor = System.Drawing.Color.Red
        Me.Label120.Location = New System.Drawing.Point(293, 20)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(11, 13)
        Me.Label120.TabIndex = 126
        Me.Label120.Text = "*"
        '
        'txtLeaveReason
        '
        Me.txtLeaveReason.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtLeaveReason.Location = New System.Drawing.Point(105, 130)
        Me.txtLeaveReason.Multiline = True
        Me.txtLeaveReason.Name = "txtLeaveReason"
        Me.txtLeaveReason.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLeaveReason.Size = New System.Drawing.Size(326, 31)
        Me.txtLeaveReason.TabIndex = 4
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(20, 133)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(71, 13)
        Me.Label76.TabIndex = 107
        Me.Label76.Text = "Leave Reson"
        '
        'dtpFromDate
        '
        Me.dtpFromDate.CustomFormat = "ddMMMMyyyy"
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFromDate.Location = New System.Drawing.Point(465, 16)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(171, 20)
        Me.dtpFromDate.TabIndex = 5
        '
        'dtpToDate
        '
        Me.dtpToDate.CustomFormat = "ddMMMMyyyy"
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDate.Location = New System.Drawing.Point(465, 42)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(171, 20)
        Me.dtpToDate.TabIndex = 6
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.ZoomExprPic)
        Me.GroupBox13.Controls.Add(Me.Label67)
        Me.GroupBox13.Controls.Add(Me.cmdPicExpeReset)
        Me.GroupBox13.Controls.Add(Me.PicExper)
        Me.GroupBox13.Controls.Add(Me.cmdPicExpeBrowse)
        Me.GroupBox13.Location = New System.Drawing.Point(465, 92)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(245, 164)
        Me.GroupBox13.TabIndex = 11
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Image File"
        '
        'ZoomExprPic
        '
        Me.ZoomExprPic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ZoomExprPic.Cursor = System.Windows.Forms.Cursors.Default
        Me.ZoomExprPic.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.ZoomExprPic.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.ZoomExprPic.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ZoomExprPic.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ZoomExprPic.Location = New System.Drawing.Point(85, 133)
        Me.ZoomExprPic.Name = "ZoomExprPic"
        Me.ZoomExprPic.Size = New System.Drawing.Size(71, 24)
        Me.ZoomExprPic.TabIndex = 1
        Me.ZoomExprPic.Text = "Zoom"
        Me.ZoomExprPic.UseVisualStyleBackColor = True
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(180, 0)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(0, 13)
        Me.Label67.TabIndex = 99
        '
        'cmdPicExpeReset
        '
        Me.cmdPicExpeReset.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdPicExpeReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPicExpeReset.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmdPicExpeReset.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicExpeReset.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.cmdPicExpeReset.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicExpeReset.Location = New System.Drawing.Point(11, 133)
        Me.cmdPicExpeReset.Name = "cmdPicExpeReset"
        Me.cmdPicExpeReset.Size = New System.Drawing.Size(71, 24)
        Me.cmdPicExpeReset.TabIndex = 0
        Me.cmdPicExpeReset.Text = "Reset"
        Me.cmdPicExpeReset.UseVisualStyleBackColor = True
        '
        'PicExper
        '
        Me.PicExper.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicExper.Location = New System.Drawing.Point(11, 17)
        Me.PicExper.Name = "PicExper"
        Me.PicExper.Size = New System.Drawing.Size(222, 110)
        Me.PicExper.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicExper.TabIndex = 0
        Me.PicExper.TabStop = False
        '
        'cmdPicExpeBrowse
        '
        Me.cmdPicExpeBrowse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdPicExpeBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPicExpeBrowse.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmdPicExpeBrowse.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicExpeBrowse.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.cmdPicExpeBrowse.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicExpeBrowse.Location = New System.Drawing.Point(162, 133)
        Me.cmdPicExpeBrowse.Name = "cmdPicExpeBrowse"
        Me.cmdPicExpeBrowse.Size = New System.Drawing.Size(71, 24)
        Me.cmdPicExpeBrowse.TabIndex = 2
        Me.cmdPicExpeBrowse.Text = "Browse"
        Me.cmdPicExpeBrowse.UseVisualStyleBackColor = True
        '
        'txtWorkNature
        '
        Me.txtWorkNature.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtWorkNature.Location = New System.Drawing.Point(105, 94)
        Me.txtWorkNature.Multiline = True
        Me.txtWorkNature.Name = "txtWorkNature"
        Me.txtWorkNature.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtWorkNature.Size = New System.Drawing.Size(326, 30)
        Me.txtWorkNature.TabIndex = 3
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(20, 94)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(68, 13)
        Me.Label68.TabIndex = 96
        Me.Label68.Text = "Work Nature"
        '
        'txtDesigPrev
        '
        Me.txtDesigPrev.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtDesigPrev.Location = New System.Drawing.Point(465, 68)
        Me.txtDesigPrev.Name = "txtDesigPrev"
        Me.txtDesigPrev.Size = New System.Drawing.Size(171, 20)
        Me.txtDesigPrev.TabIndex = 7
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(375, 72)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(63, 13)
        Me.Label69.TabIndex = 95
        Me.Label69.Text = "Designation"
        '
        'txtCountry
        '
        Me.txtCountry.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtCountry.Location = New System.Drawing.Point(105, 68)
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.Size = New System.Drawing.Size(121, 20)
        Me.txtCountry.TabIndex = 2
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(20, 72)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(43, 13)
        Me.Label70.TabIndex = 93
        Me.Label70.Text = "Country"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(375, 46)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(46, 13)
        Me.Label71.TabIndex = 91
        Me.Label71.Text = "To Date"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(375, 20)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(56, 13)
        Me.Label72.TabIndex = 89
        Me.Label72.Text = "From Date"
        '
        'txtCompany
        '
        Me.txtCompany.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtCompany.Location = New System.Drawing.Point(105, 42)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(184, 20)
        Me.txtCompany.TabIndex = 1
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(20, 46)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(51, 13)
        Me.Label73.TabIndex = 75
        Me.Label73.Text = "Company"
        '
        'txtExper
        '
        Me.txtExper.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtExper.Location = New System.Drawing.Point(105, 16)
        Me.txtExper.Name = "txtExper"
        Me.txtExper.Size = New System.Drawing.Size(184, 20)
        Me.txtExper.TabIndex = 0
        Me.txtExper.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(20, 20)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(60, 13)
        Me.Label75.TabIndex = 71
        Me.Label75.Text = "Experience"
        '
        'TabPageDocuments
        '
        Me.TabPageDocuments.Controls.Add(Me.dgvDocument)
        Me.TabPageDocuments.Controls.Add(Me.GroupBox14)
        Me.TabPageDocuments.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDocuments.Name = "TabPageDocuments"
        Me.TabPageDocuments.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDocuments.Size = New System.Drawing.Size(829, 471)
        Me.TabPageDocuments.TabIndex = 4
        Me.TabPageDocuments.Text = " Documents "
        Me.TabPageDocuments.UseVisualStyleBackColor = True
        '
        'dgvDocument
        '
        Me.dgvDocument.AllowUserToAddRows = False
        Me.dgvDocument.AllowUserToDeleteRows = False
        Me.dgvDocument.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvDocument.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDocument.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDocument.Location = New System.Drawing.Point(6, 295)
        Me.dgvDocument.Name = "dgvDocument"
        Me.dgvDocument.ReadOnly = True
        Me.dgvDocument.Size = New System.Drawing.Size(813, 160)
        Me.dgvDocument.TabIndex = 23
        '
        'GroupBox14
        '
        Me.GroupBox14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox14.Controls.Add(Me.dt_doc_alert_date)
        Me.GroupBox14.Controls.Add(Me.Label25)
        Me.GroupBox14.Controls.Add(Me.chk_doc_active)
        Me.GroupBox14.Controls.Add(Me.btn_clear_doc)
        Me.GroupBox14.Controls.Add(Me.btn_remove_doc)
        Me.GroupBox14.Controls.Add(Me.btn_save_doc)
        Me.GroupBox14.Controls.Add(Me.Label52)
        Me.GroupBox14.Controls.Add(Me.cmb_document)
        Me.GroupBox14.Controls.Add(Me.txtTotalDoc)
        Me.GroupBox14.Controls.Add(Me.Label55)
        Me.GroupBox14.Controls.Add(Me.dtpIssueDate)
        Me.GroupBox14.Controls.Add(Me.dtpExpireDate)
        Me.GroupBox14.Controls.Add(Me.GroupBox15)
        Me.GroupBox14.Controls.Add(Me.txtRemarksDoc)
        Me.GroupBox14.Controls.Add(Me.Label79)
        Me.GroupBox14.Controls.Add(Me.txtPlaceDesc)
        Me.GroupBox14.Controls.Add(Me.Label80)
        Me.GroupBox14.Controls.Add(Me.txtIssuePlace)
        Me.GroupBox14.Controls.Add(Me.Label81)
        Me.GroupBox14.Controls.Add(Me.Label82)
        Me.GroupBox14.Controls.Add(Me.Label83)
        Me.GroupBox14.Controls.Add(Me.txtDocNo)
        Me.GroupBox14.Controls.Add(Me.Label84)
        Me.GroupBox14.Location = New System.Drawing.Point(7, 6)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(813, 267)
        Me.GroupBox14.TabIndex = 0
        Me.GroupBox14.TabStop = False
        '
        'dt_doc_alert_date
        '
        Me.dt_doc_alert_date.CustomFormat = "ddMMMMyyyy"
        Me.dt_doc_alert_date.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_doc_alert_date.Location = New System.Drawing.Point(414, 73)
        Me.dt_doc_alert_date.Name = "dt_doc_alert_date"
        Me.dt_doc_alert_date.Size = New System.Drawing.Size(147, 20)
        Me.dt_doc_alert_date.TabIndex = 131
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(321, 77)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(54, 13)
        Me.Label25.TabIndex = 132
        Me.Label25.Text = "Alert Date"
        '
        'chk_doc_active
        '
        Me.chk_doc_active.AutoSize = True
        Me.chk_doc_active.Location = New System.Drawing.Point(111, 151)
        Me.chk_doc_active.Name = "chk_doc_active"
        Me.chk_doc_active.Size = New System.Drawing.Size(56, 17)
        Me.chk_doc_active.TabIndex = 130
        Me.chk_doc_active.Text = "Active"
        Me.chk_doc_active.UseVisualStyleBackColor = True
        '
        'btn_clear_doc
        '
        Me.btn_clear_doc.Location = New System.Drawing.Point(111, 238)
        Me.btn_clear_doc.Name = "btn_clear_doc"
        Me.btn_clear_doc.Size = New System.Drawing.Size(96, 23)
        Me.btn_clear_doc.TabIndex = 8
        Me.btn_clear_doc.Text = "Clear"
        Me.btn_clear_doc.UseVisualStyleBackColor = True
        '
        'btn_remove_doc
        '
        Me.btn_remove_doc.Location = New System.Drawing.Point(315, 238)
        Me.btn_remove_doc.Name = "btn_remove_doc"
        Me.btn_remove_doc.Size = New System.Drawing.Size(96, 23)
        Me.btn_remove_doc.TabIndex = 10
        Me.btn_remove_doc.Text = "Remove"
        Me.btn_remove_doc.UseVisualStyleBackColor = True
        '
        'btn_save_doc
        '
        Me.btn_save_doc.Location = New System.Drawing.Point(213, 238)
        Me.btn_save_doc.Name = "btn_save_doc"
        Me.btn_save_doc.Size = New System.Drawing.Size(96, 23)
        Me.btn_save_doc.TabIndex = 9
        Me.btn_save_doc.Text = "Save"
        Me.btn_save_doc.UseVisualStyleBackColor = True
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(13, 24)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(56, 13)
        Me.Label52.TabIndex = 129
        Me.Label52.Text = "Document"
        '
        'cmb_document
        '
        Me.cmb_document.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_document.FormattingEnabled = True
        Me.cmb_document.Location = New System.Drawing.Point(111, 20)
        Me.cmb_document.Name = "cmb_document"
        Me.cmb_document.Size = New System.Drawing.Size(145, 21)
        Me.cmb_document.TabIndex = 0
        '
        'txtTotalDoc
        '
        Me.txtTotalDoc.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtTotalDoc.Location = New System.Drawing.Point(111, 99)
        Me.txtTotalDoc.MaxLength = 3
        Me.txtTotalDoc.Name = "txtTotalDoc"
        Me.txtTotalDoc.Size = New System.Drawing.Size(145, 20)
        Me.txtTotalDoc.TabIndex = 3
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(13, 103)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(62, 13)
        Me.Label55.TabIndex = 15
        Me.Label55.Text = "No. of Doc."
        '
        'dtpIssueDate
        '
        Me.dtpIssueDate.CustomFormat = "ddMMMMyyyy"
        Me.dtpIssueDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpIssueDate.Location = New System.Drawing.Point(414, 20)
        Me.dtpIssueDate.Name = "dtpIssueDate"
        Me.dtpIssueDate.Size = New System.Drawing.Size(147, 20)
        Me.dtpIssueDate.TabIndex = 5
        '
        'dtpExpireDate
        '
        Me.dtpExpireDate.CustomFormat = "ddMMMMyyyy"
        Me.dtpExpireDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpExpireDate.Location = New System.Drawing.Point(414, 47)
        Me.dtpExpireDate.Name = "dtpExpireDate"
        Me.dtpExpireDate.Size = New System.Drawing.Size(147, 20)
        Me.dtpExpireDate.TabIndex = 6
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.ZoomDocPic)
        Me.GroupBox15.Controls.Add(Me.Label78)
        Me.GroupBox15.Controls.Add(Me.cmdPicDocReset)
        Me.GroupBox15.Controls.Add(Me.PicDocument)
        Me.GroupBox15.Controls.Add(Me.cmdPicDocBrowse)
        Me.GroupBox15.Location = New System.Drawing.Point(568, 19)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(234, 164)
        Me.GroupBox15.TabIndex = 11
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Image File"
        '
        'ZoomDocPic
        '
        Me.ZoomDocPic.Cursor = System.Windows.Forms.Cursors.Default
        Me.ZoomDocPic.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.ZoomDocPic.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.ZoomDocPic.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ZoomDocPic.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.ZoomDocPic.Location = New System.Drawing.Point(80, 134)
        Me.ZoomDocPic.Name = "ZoomDocPic"
        Me.ZoomDocPic.Size = New System.Drawing.Size(71, 24)
        Me.ZoomDocPic.TabIndex = 21
        Me.ZoomDocPic.Text = "Zoom"
        Me.ZoomDocPic.UseVisualStyleBackColor = True
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(180, 0)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(0, 13)
        Me.Label78.TabIndex = 99
        '
        'cmdPicDocReset
        '
        Me.cmdPicDocReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPicDocReset.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmdPicDocReset.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicDocReset.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.cmdPicDocReset.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicDocReset.Location = New System.Drawing.Point(6, 135)
        Me.cmdPicDocReset.Name = "cmdPicDocReset"
        Me.cmdPicDocReset.Size = New System.Drawing.Size(71, 24)
        Me.cmdPicDocReset.TabIndex = 20
        Me.cmdPicDocReset.Text = "Reset"
        Me.cmdPicDocReset.UseVisualStyleBackColor = True
        '
        'PicDocument
        '
        Me.PicDocument.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicDocument.Location = New System.Drawing.Point(6, 19)
        Me.PicDocument.Name = "PicDocument"
        Me.PicDocument.Size = New System.Drawing.Size(222, 110)
        Me.PicDocument.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicDocument.TabIndex = 0
        Me.PicDocument.TabStop = False
        '
        'cmdPicDocBrowse
        '
        Me.cmdPicDocBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPicDocBrowse.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmdPicDocBrowse.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicDocBrowse.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.cmdPicDocBrowse.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdPicDocBrowse.Location = New System.Drawing.Point(157, 135)
        Me.cmdPicDocBrowse.Name = "cmdPicDocBrowse"
        Me.cmdPicDocBrowse.Size = New System.Drawing.Size(71, 24)
        Me.cmdPicDocBrowse.TabIndex = 22
        Me.cmdPicDocBrowse.Text = "Browse"
        Me.cmdPicDocBrowse.UseVisualStyleBackColor = True
        '
        'txtRemarksDoc
        '
        Me.txtRemarksDoc.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtRemarksDoc.Location = New System.Drawing.Point(111, 173)
        Me.txtRemarksDoc.Multiline = True
        Me.txtRemarksDoc.Name = "txtRemarksDoc"
        Me.txtRemarksDoc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemarksDoc.Size = New System.Drawing.Size(451, 59)
        Me.txtRemarksDoc.TabIndex = 4
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(13, 176)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(49, 13)
        Me.Label79.TabIndex = 17
        Me.Label79.Text = "Remarks"
        '
        'txtPlaceDesc
        '
        Me.txtPlaceDesc.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtPlaceDesc.Location = New System.Drawing.Point(111, 125)
        Me.txtPlaceDesc.Name = "txtPlaceDesc"
        Me.txtPlaceDesc.Size = New System.Drawing.Size(145, 20)
        Me.txtPlaceDesc.TabIndex = 7
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(13, 129)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(60, 13)
        Me.Label80.TabIndex = 13
        Me.Label80.Text = "Description"
        '
        'txtIssuePlace
        '
        Me.txtIssuePlace.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtIssuePlace.Location = New System.Drawing.Point(111, 73)
        Me.txtIssuePlace.Name = "txtIssuePlace"
        Me.txtIssuePlace.Size = New System.Drawing.Size(145, 20)
        Me.txtIssuePlace.TabIndex = 2
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(13, 77)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(62, 13)
        Me.Label81.TabIndex = 11
        Me.Label81.Text = "Issue Place"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(320, 51)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(62, 13)
        Me.Label82.TabIndex = 9
        Me.Label82.Text = "Expire Date"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(320, 24)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(58, 13)
        Me.Label83.TabIndex = 7
        Me.Label83.Text = "Issue Date"
        '
        'txtDocNo
        '
        Me.txtDocNo.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtDocNo.Location = New System.Drawing.Point(111, 47)
        Me.txtDocNo.Name = "txtDocNo"
        Me.txtDocNo.Size = New System.Drawing.Size(145, 20)
        Me.txtDocNo.TabIndex = 1
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Location = New System.Drawing.Point(13, 51)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(47, 13)
        Me.Label84.TabIndex = 5
        Me.Label84.Text = "Doc No."
        '
        'TabPageLanguage
        '
        Me.TabPageLanguage.Controls.Add(Me.GroupBox6)
        Me.TabPageLanguage.Controls.Add(Me.dgvLanguage)
        Me.TabPageLanguage.Location = New System.Drawing.Point(4, 22)
        Me.TabPageLanguage.Name = "TabPageLanguage"
        Me.TabPageLanguage.Size = New System.Drawing.Size(829, 471)
        Me.TabPageLanguage.TabIndex = 7
        Me.TabPageLanguage.Text = "Language"
        Me.TabPageLanguage.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.btn_clear_language)
        Me.GroupBox6.Controls.Add(Me.btn_remove_lang)
        Me.GroupBox6.Controls.Add(Me.btn_save_lang)
        Me.GroupBox6.Controls.Add(Me.cmbLanguage)
        Me.GroupBox6.Controls.Add(Me.chkS)
        Me.GroupBox6.Controls.Add(Me.chkW)
        Me.GroupBox6.Controls.Add(Me.chkR)
        Me.GroupBox6.Controls.Add(Me.Label54)
        Me.GroupBox6.Location = New System.Drawing.Point(13, 15)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(804, 94)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.TabStop = False
        '
        'btn_clear_language
        '
        Me.btn_clear_language.Location = New System.Drawing.Point(135, 65)
        Me.btn_clear_language.Name = "btn_clear_language"
        Me.btn_clear_language.Size = New System.Drawing.Size(96, 23)
        Me.btn_clear_language.TabIndex = 4
        Me.btn_clear_language.Text = "Clear"
        Me.btn_clear_language.UseVisualStyleBackColor = True
        '
        'btn_remove_lang
        '
        Me.btn_remove_lang.Location = New System.Drawing.Point(339, 65)
        Me.btn_remove_lang.Name = "btn_remove_lang"
        Me.btn_remove_lang.Size = New System.Drawing.Size(96, 23)
        Me.btn_remove_lang.TabIndex = 6
        Me.btn_remove_lang.Text = "Remove"
        Me.btn_remove_lang.UseVisualStyleBackColor = True
        '
        'btn_save_lang
        '
        Me.btn_save_lang.Location = New System.Drawing.Point(237, 65)
        Me.btn_save_lang.Name = "btn_save_lang"
        Me.btn_save_lang.Size = New System.Drawing.Size(96, 23)
        Me.btn_save_lang.TabIndex = 5
        Me.btn_save_lang.Text = "Save"
        Me.btn_save_lang.UseVisualStyleBackColor = True
        '
        'cmbLanguage
        '
        Me.cmbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLanguage.FormattingEnabled = True
        Me.cmbLanguage.Items.AddRange(New Object() {"Arabic", "Bengali", "Chinese", "Danish", "Dutch", "English", "Farsi(Persian)", "French", "German", "Greek", "Hindi", "Indonesian", "Italian", "Japanese", "Korean", "Latin", "Malayalam ", "Marathi", "Russian", "Spanish", "Swedish", "Tamil", "Telugu", "Thai", "Urdu", "Other"})
        Me.cmbLanguage.Location = New System.Drawing.Point(135, 19)
        Me.cmbLanguage.Name = "cmbLanguage"
        Me.cmbLanguage.Size = New System.Drawing.Size(178, 21)
        Me.cmbLanguage.TabIndex = 0
        '
        'chkS
        '
        Me.chkS.AutoSize = True
        Me.chkS.Location = New System.Drawing.Point(548, 21)
        Me.chkS.Name = "chkS"
        Me.chkS.Size = New System.Drawing.Size(57, 17)
        Me.chkS.TabIndex = 3
        Me.chkS.Text = "Speak"
        Me.chkS.UseVisualStyleBackColor = True
        '
        'chkW
        '
        Me.chkW.AutoSize = True
        Me.chkW.Location = New System.Drawing.Point(473, 21)
        Me.chkW.Name = "chkW"
        Me.chkW.Size = New System.Drawing.Size(51, 17)
        Me.chkW.TabIndex = 2
        Me.chkW.Text = "Write"
        Me.chkW.UseVisualStyleBackColor = True
        '
        'chkR
        '
        Me.chkR.AutoSize = True
        Me.chkR.Location = New System.Drawing.Point(397, 21)
        Me.chkR.Name = "chkR"
        Me.chkR.Size = New System.Drawing.Size(52, 17)
        Me.chkR.TabIndex = 1
        Me.chkR.Text = "Read"
        Me.chkR.UseVisualStyleBackColor = True
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(48, 23)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(55, 13)
        Me.Label54.TabIndex = 119
        Me.Label54.Text = "Language"
        '
        'dgvLanguage
        '
        Me.dgvLanguage.AllowUserToAddRows = False
        Me.dgvLanguage.AllowUserToDeleteRows = False
        Me.dgvLanguage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvLanguage.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvLanguage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLanguage.Location = New System.Drawing.Point(13, 124)
        Me.dgvLanguage.Name = "dgvLanguage"
        Me.dgvLanguage.ReadOnly = True
        Me.dgvLanguage.Size = New System.Drawing.Size(804, 267)
        Me.dgvLanguage.TabIndex = 5
        '
        'TabPageAllowance
        '
        Me.TabPageAllowance.Controls.Add(Me.GroupBox16)
        Me.TabPageAllowance.Location = New System.Drawing.Point(4, 22)
        Me.TabPageAllowance.Name = "TabPageAllowance"
        Me.TabPageAllowance.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAllowance.Size = New System.Drawing.Size(829, 471)
        Me.TabPageAllowance.TabIndex = 5
        Me.TabPageAllowance.Text = "  Allowance/Deduction  "
        Me.TabPageAllowance.UseVisualStyleBackColor = True
        '
        'GroupBox16
        '
        Me.GroupBox16.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox16.Controls.Add(Me.Label23)
        Me.GroupBox16.Controls.Add(Me.txt_allo_descr)
        Me.GroupBox16.Controls.Add(Me.txt_allo_amt)
        Me.GroupBox16.Controls.Add(Me.Label22)
        Me.GroupBox16.Controls.Add(Me.btn_clear_allo)
        Me.GroupBox16.Controls.Add(Me.btn_remove_allow)
        Me.GroupBox16.Controls.Add(Me.btn_save_allo)
        Me.GroupBox16.Controls.Add(Me.Label107)
        Me.GroupBox16.Controls.Add(Me.cmb_allow_ded)
        Me.GroupBox16.Controls.Add(Me.cmbAllowActivate)
        Me.GroupBox16.Controls.Add(Me.Label96)
        Me.GroupBox16.Controls.Add(Me.cmbFrequency)
        Me.GroupBox16.Controls.Add(Me.Label95)
        Me.GroupBox16.Controls.Add(Me.cmbType)
        Me.GroupBox16.Controls.Add(Me.dtpADStart)
        Me.GroupBox16.Controls.Add(Me.dtpADEnding)
        Me.GroupBox16.Controls.Add(Me.Label59)
        Me.GroupBox16.Controls.Add(Me.Label60)
        Me.GroupBox16.Controls.Add(Me.lblAllowDed)
        Me.GroupBox16.Controls.Add(Me.dgvAllowance)
        Me.GroupBox16.Location = New System.Drawing.Point(9, 6)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(811, 385)
        Me.GroupBox16.TabIndex = 0
        Me.GroupBox16.TabStop = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(12, 138)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(60, 13)
        Me.Label23.TabIndex = 20
        Me.Label23.Text = "Description"
        '
        'txt_allo_descr
        '
        Me.txt_allo_descr.Location = New System.Drawing.Point(105, 134)
        Me.txt_allo_descr.Multiline = True
        Me.txt_allo_descr.Name = "txt_allo_descr"
        Me.txt_allo_descr.Size = New System.Drawing.Size(600, 40)
        Me.txt_allo_descr.TabIndex = 19
        '
        'txt_allo_amt
        '
        Me.txt_allo_amt.Location = New System.Drawing.Point(105, 108)
        Me.txt_allo_amt.Name = "txt_allo_amt"
        Me.txt_allo_amt.Size = New System.Drawing.Size(198, 20)
        Me.txt_allo_amt.TabIndex = 18
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(12, 112)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(43, 13)
        Me.Label22.TabIndex = 17
        Me.Label22.Text = "Amount"
        '
        'btn_clear_allo
        '
        Me.btn_clear_allo.Location = New System.Drawing.Point(105, 176)
        Me.btn_clear_allo.Name = "btn_clear_allo"
        Me.btn_clear_allo.Size = New System.Drawing.Size(96, 23)
        Me.btn_clear_allo.TabIndex = 6
        Me.btn_clear_allo.Text = "Clear"
        Me.btn_clear_allo.UseVisualStyleBackColor = True
        '
        'btn_remove_allow
        '
        Me.btn_remove_allow.Location = New System.Drawing.Point(309, 176)
        Me.btn_remove_allow.Name = "btn_remove_allow"
        Me.btn_remove_allow.Size = New System.Drawing.Size(96, 23)
        Me.btn_remove_allow.TabIndex = 8
        Me.btn_remove_allow.Text = "Remove"
        Me.btn_remove_allow.UseVisualStyleBackColor = True
        '
        'btn_save_allo
        '
        Me.btn_save_allo.Location = New System.Drawing.Point(207, 176)
        Me.btn_save_allo.Name = "btn_save_allo"
        Me.btn_save_allo.Size = New System.Drawing.Size(96, 23)
        Me.btn_save_allo.TabIndex = 7
        Me.btn_save_allo.Text = "Save"
        Me.btn_save_allo.UseVisualStyleBackColor = True
        '
        'Label107
        '
        Me.Label107.AutoSize = True
        Me.Label107.Location = New System.Drawing.Point(413, 85)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(37, 13)
        Me.Label107.TabIndex = 12
        Me.Label107.Text = "Status"
        '
        'cmb_allow_ded
        '
        Me.cmb_allow_ded.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_allow_ded.FormattingEnabled = True
        Me.cmb_allow_ded.Location = New System.Drawing.Point(509, 28)
        Me.cmb_allow_ded.Name = "cmb_allow_ded"
        Me.cmb_allow_ded.Size = New System.Drawing.Size(196, 21)
        Me.cmb_allow_ded.TabIndex = 3
        '
        'cmbAllowActivate
        '
        Me.cmbAllowActivate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAllowActivate.FormattingEnabled = True
        Me.cmbAllowActivate.Items.AddRange(New Object() {"Active", "Inactive"})
        Me.cmbAllowActivate.Location = New System.Drawing.Point(509, 81)
        Me.cmbAllowActivate.Name = "cmbAllowActivate"
        Me.cmbAllowActivate.Size = New System.Drawing.Size(107, 21)
        Me.cmbAllowActivate.TabIndex = 5
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.Location = New System.Drawing.Point(12, 85)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(57, 13)
        Me.Label96.TabIndex = 14
        Me.Label96.Text = "Frequency"
        '
        'cmbFrequency
        '
        Me.cmbFrequency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFrequency.FormattingEnabled = True
        Me.cmbFrequency.Items.AddRange(New Object() {"Annually", "Semi Annually", "Quarterly", "Monthly", "Weekly", "daily"})
        Me.cmbFrequency.Location = New System.Drawing.Point(105, 81)
        Me.cmbFrequency.Name = "cmbFrequency"
        Me.cmbFrequency.Size = New System.Drawing.Size(196, 21)
        Me.cmbFrequency.TabIndex = 2
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Location = New System.Drawing.Point(12, 32)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(31, 13)
        Me.Label95.TabIndex = 1
        Me.Label95.Text = "Type"
        '
        'cmbType
        '
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Items.AddRange(New Object() {"ALLOWANCE", "DEDUCTION"})
        Me.cmbType.Location = New System.Drawing.Point(105, 28)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(196, 21)
        Me.cmbType.TabIndex = 0
        '
        'dtpADStart
        '
        Me.dtpADStart.CustomFormat = "ddMMMMyyyy"
        Me.dtpADStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpADStart.Location = New System.Drawing.Point(105, 55)
        Me.dtpADStart.Name = "dtpADStart"
        Me.dtpADStart.Size = New System.Drawing.Size(196, 20)
        Me.dtpADStart.TabIndex = 1
        '
        'dtpADEnding
        '
        Me.dtpADEnding.CustomFormat = "ddMMMMyyyy"
        Me.dtpADEnding.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpADEnding.Location = New System.Drawing.Point(509, 55)
        Me.dtpADEnding.Name = "dtpADEnding"
        Me.dtpADEnding.Size = New System.Drawing.Size(196, 20)
        Me.dtpADEnding.TabIndex = 4
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(413, 59)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(66, 13)
        Me.Label59.TabIndex = 9
        Me.Label59.Text = "Ending Date"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(12, 59)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(69, 13)
        Me.Label60.TabIndex = 7
        Me.Label60.Text = "Starting Date"
        '
        'lblAllowDed
        '
        Me.lblAllowDed.AutoSize = True
        Me.lblAllowDed.Location = New System.Drawing.Point(413, 32)
        Me.lblAllowDed.Name = "lblAllowDed"
        Me.lblAllowDed.Size = New System.Drawing.Size(63, 13)
        Me.lblAllowDed.TabIndex = 3
        Me.lblAllowDed.Text = "Allow. Code"
        '
        'dgvAllowance
        '
        Me.dgvAllowance.AllowUserToAddRows = False
        Me.dgvAllowance.AllowUserToDeleteRows = False
        Me.dgvAllowance.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvAllowance.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvAllowance.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAllowance.Location = New System.Drawing.Point(6, 200)
        Me.dgvAllowance.Name = "dgvAllowance"
        Me.dgvAllowance.ReadOnly = True
        Me.dgvAllowance.Size = New System.Drawing.Size(799, 179)
        Me.dgvAllowance.TabIndex = 16
        '
        'NewBtn
        '
        Me.NewBtn.AutoSize = False
        Me.NewBtn.BackColor = System.Drawing.Color.Transparent
        Me.NewBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.NewBtn.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.NewBtn.ForeColor = System.Drawing.Color.Black
        Me.NewBtn.Image = My.Resources.Resources._New
        Me.NewBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.NewBtn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NewBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewBtn.Name = "NewBtn"
        Me.NewBtn.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.NewBtn.Size = New System.Drawing.Size(65, 51)
        Me.NewBtn.Text = "New"
        Me.NewBtn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SaveBtn
        '
        Me.SaveBtn.AutoSize = False
        Me.SaveBtn.BackColor = System.Drawing.Color.Transparent
        Me.SaveBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.SaveBtn.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.SaveBtn.ForeColor = System.Drawing.Color.Black
        Me.SaveBtn.Image = My.Resources.Resources.Save
        Me.SaveBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SaveBtn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SaveBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveBtn.Name = "SaveBtn"
        Me.SaveBtn.Size = New System.Drawing.Size(70, 51)
        Me.SaveBtn.Text = "Save"
        Me.SaveBtn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DeleteBtn
        '
        Me.DeleteBtn.AutoSize = False
        Me.DeleteBtn.BackColor = System.Drawing.Color.Transparent
        Me.DeleteBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.DeleteBtn.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.DeleteBtn.ForeColor = System.Drawing.Color.Black
        Me.DeleteBtn.Image = My.Resources.Resources.Delete
        Me.DeleteBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DeleteBtn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DeleteBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteBtn.Name = "DeleteBtn"
        Me.DeleteBtn.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.DeleteBtn.Size = New System.Drawing.Size(70, 51)
        Me.DeleteBtn.Text = "Delete"
        Me.DeleteBtn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SearchBtn
        '
        Me.SearchBtn.AutoSize = False
        Me.SearchBtn.BackColor = System.Drawing.Color.Transparent
        Me.SearchBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.SearchBtn.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.SearchBtn.ForeColor = System.Drawing.Color.Black
        Me.SearchBtn.Image = My.Resources.Resources.filefind
        Me.SearchBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SearchBtn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SearchBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SearchBtn.Name = "SearchBtn"
        Me.SearchBtn.Size = New System.Drawing.Size(75, 51)
        Me.SearchBtn.Text = "Find"
        Me.SearchBtn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PrintBtn
        '
        Me.PrintBtn.BackColor = System.Drawing.Color.Transparent
        Me.PrintBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PrintBtn.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.PrintBtn.ForeColor = System.Drawing.Color.Black
        Me.PrintBtn.Image = My.Resources.Resources.Printer
        Me.PrintBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.PrintBtn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PrintBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintBtn.Name = "PrintBtn"
        Me.PrintBtn.Size = New System.Drawing.Size(60, 47)
        Me.PrintBtn.Text = "Print"
        Me.PrintBtn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CloseBtn
        '
        Me.CloseBtn.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.CloseBtn.BackColor = System.Drawing.Color.Transparent
        Me.CloseBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CloseBtn.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.CloseBtn.ForeColor = System.Drawing.Color.Black
        Me.CloseBtn.Image = My.Resources.Resources.Closeing
        Me.CloseBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CloseBtn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CloseBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(63, 47)
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewBtn, Me.SaveBtn, Me.DeleteBtn, Me.SearchBtn, Me.PrintBtn, Me.CloseBtn})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(852, 50)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'frmEmployeeMstr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(852, 573)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "frmEmployeeMstr"
        Me.Text = "Employee Profile"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPagePersonal.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.gp_bank.ResumeLayout(False)
        Me.gp_bank.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.PicEmployee, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageAddress.ResumeLayout(False)
        Me.TabPageAddress.PerformLayout()
        Me.TabPageDependants.ResumeLayout(False)
        CType(Me.dgvDependent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        CType(Me.PicDependent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageQualification.ResumeLayout(False)
        CType(Me.dgvQualification, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        CType(Me.PicQual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageExperience.ResumeLayout(False)
        CType(Me.dgvExperience, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        CType(Me.PicExper, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageDocuments.ResumeLayout(False)
        CType(Me.dgvDocument, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        CType(Me.PicDocument, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageLanguage.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.dgvLanguage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageAllowance.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        CType(Me.dgvAllowance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
