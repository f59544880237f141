<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_dental_appointment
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
        Me.components = New System.ComponentModel.Container()
        Me.mainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.mnuAppointmentActions = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btn_find_patient = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintActions = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btn_chk_patient_attend = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn_autorized_letter = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn_allignment_authorize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClinicalActions = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.LaserConsentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InformedConsentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsultationReferralToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InformedConsentForMedicalPhotographyAndXraysToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.filterLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmb_doctor = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmb_minutes = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.contentLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox2 = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.statusFlow = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnl_opened_invoices = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbl_open_invoices = New System.Windows.Forms.Label()
        Me.pnl_cancled = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lbl_cancled = New System.Windows.Forms.Label()
        Me.pnl_appintment = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lbl_opened_appointment = New System.Windows.Forms.Label()
        Me.pnl_checked_in = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lbl_checked_in = New System.Windows.Forms.Label()
        Me.statusHeader = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.mainLayout.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.BodyPanel.SuspendLayout()
        Me.filterLayout.SuspendLayout()
        Me.contentLayout.SuspendLayout()
        Me.GroupBox2.BodyPanel.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.statusFlow.SuspendLayout()
        Me.pnl_opened_invoices.SuspendLayout()
        Me.pnl_cancled.SuspendLayout()
        Me.pnl_appintment.SuspendLayout()
        Me.pnl_checked_in.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainLayout
        '
        Me.mainLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.mainLayout.ColumnCount = 1
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.mainLayout.Controls.Add(Me.GroupBox1, 0, 1)
        Me.mainLayout.Controls.Add(Me.contentLayout, 0, 2)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(0, 0)
        Me.mainLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.Padding = New System.Windows.Forms.Padding(9, 10, 9, 10)
        Me.mainLayout.RowCount = 3
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Size = New System.Drawing.Size(990, 618)
        Me.mainLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "Dental appointment actions"
        Me.actionBar.BackColor = System.Drawing.Color.White
        Me.actionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.actionBar.Location = New System.Drawing.Point(9, 10)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0, 0, 0, 6)
        Me.actionBar.MinimumSize = New System.Drawing.Size(570, 46)
        Me.actionBar.Name = "actionBar"
        Me.actionBar.Size = New System.Drawing.Size(972, 46)
        Me.actionBar.TabIndex = 0
        Me.actionBar.LeftPanel.Controls.Add(Me.ToolStrip1)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleName = "Dental appointment toolbar"
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppointmentActions, Me.mnuPrintActions, Me.mnuClinicalActions, Me.ToolStripDropDownButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.MinimumSize = New System.Drawing.Size(520, 46)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(8, 5, 8, 5)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(520, 46)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "Dental appointment toolbar"
        '
        'mnuAppointmentActions
        '
        Me.mnuAppointmentActions.AccessibleName = "Appointment actions menu"
        Me.mnuAppointmentActions.AutoSize = False
        Me.mnuAppointmentActions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_find_patient, Me.ToolStripButton1})
        Me.mnuAppointmentActions.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.mnuAppointmentActions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.mnuAppointmentActions.Image = My.Resources.Resources.filefind
        Me.mnuAppointmentActions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuAppointmentActions.Name = "mnuAppointmentActions"
        Me.mnuAppointmentActions.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.mnuAppointmentActions.Size = New System.Drawing.Size(132, 34)
        Me.mnuAppointmentActions.Text = "Appointment"
        Me.mnuAppointmentActions.ToolTipText = "Open appointment search and report actions"
        '
        'btn_find_patient
        '
        Me.btn_find_patient.AccessibleName = "Find patient"
        Me.btn_find_patient.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_find_patient.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btn_find_patient.Image = My.Resources.Resources.filefind
        Me.btn_find_patient.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_find_patient.Name = "btn_find_patient"
        Me.btn_find_patient.Size = New System.Drawing.Size(139, 22)
        Me.btn_find_patient.Text = "Find Patient"
        Me.btn_find_patient.ToolTipText = "Find a patient and jump to the last appointment"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.AccessibleName = "Open dental reports"
        Me.ToolStripButton1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ToolStripButton1.Image = My.Resources.Resources.icons8_Currency_Exchange_241
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripButton1.Text = "Reports"
        Me.ToolStripButton1.ToolTipText = "Open dental appointment reports"
        '
        'mnuPrintActions
        '
        Me.mnuPrintActions.AccessibleName = "Print actions menu"
        Me.mnuPrintActions.AutoSize = False
        Me.mnuPrintActions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_chk_patient_attend, Me.btn_autorized_letter, Me.btn_allignment_authorize})
        Me.mnuPrintActions.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.mnuPrintActions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.mnuPrintActions.Image = My.Resources.Resources.creaditcustomer24
        Me.mnuPrintActions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuPrintActions.Name = "mnuPrintActions"
        Me.mnuPrintActions.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.mnuPrintActions.Size = New System.Drawing.Size(96, 34)
        Me.mnuPrintActions.Text = "Print"
        Me.mnuPrintActions.ToolTipText = "Print appointment documents"
        '
        'btn_chk_patient_attend
        '
        Me.btn_chk_patient_attend.AccessibleName = "Print patient attendance"
        Me.btn_chk_patient_attend.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_chk_patient_attend.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btn_chk_patient_attend.Image = My.Resources.Resources.creaditcustomer24
        Me.btn_chk_patient_attend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_chk_patient_attend.Name = "btn_chk_patient_attend"
        Me.btn_chk_patient_attend.Size = New System.Drawing.Size(205, 22)
        Me.btn_chk_patient_attend.Text = "Print Attend"
        Me.btn_chk_patient_attend.ToolTipText = "Print attendance for the selected appointment"
        '
        'btn_autorized_letter
        '
        Me.btn_autorized_letter.AccessibleName = "Print authorization letter"
        Me.btn_autorized_letter.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_autorized_letter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btn_autorized_letter.Image = My.Resources.Resources.cancelbill24
        Me.btn_autorized_letter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_autorized_letter.Name = "btn_autorized_letter"
        Me.btn_autorized_letter.Size = New System.Drawing.Size(205, 22)
        Me.btn_autorized_letter.Text = "Authorize Letter"
        Me.btn_autorized_letter.ToolTipText = "Print authorization letter for the selected appointment"
        '
        'btn_allignment_authorize
        '
        Me.btn_allignment_authorize.AccessibleName = "Print alignment authorization"
        Me.btn_allignment_authorize.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_allignment_authorize.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btn_allignment_authorize.Image = My.Resources.Resources.editline
        Me.btn_allignment_authorize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_allignment_authorize.Name = "btn_allignment_authorize"
        Me.btn_allignment_authorize.Size = New System.Drawing.Size(205, 22)
        Me.btn_allignment_authorize.Text = "Alignment Authorization"
        Me.btn_allignment_authorize.ToolTipText = "Print alignment authorization for the selected appointment"
        '
        'mnuClinicalActions
        '
        Me.mnuClinicalActions.AccessibleName = "Clinical actions menu"
        Me.mnuClinicalActions.AutoSize = False
        Me.mnuClinicalActions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripButton4})
        Me.mnuClinicalActions.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.mnuClinicalActions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.mnuClinicalActions.Image = My.Resources.Resources.icons8_Exchange_241
        Me.mnuClinicalActions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuClinicalActions.Name = "mnuClinicalActions"
        Me.mnuClinicalActions.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.mnuClinicalActions.Size = New System.Drawing.Size(108, 34)
        Me.mnuClinicalActions.Text = "Clinical"
        Me.mnuClinicalActions.ToolTipText = "Open clinical actions for the selected patient"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.AccessibleName = "Open sick leave"
        Me.ToolStripButton2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ToolStripButton2.Image = My.Resources.Resources.cancelbill24
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(154, 22)
        Me.ToolStripButton2.Text = "Sick Leave"
        Me.ToolStripButton2.ToolTipText = "Create sick leave for the selected patient"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.AccessibleName = "Open prescription"
        Me.ToolStripButton3.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ToolStripButton3.Image = My.Resources.Resources.icons8_Currency_Exchange_241
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(154, 22)
        Me.ToolStripButton3.Text = "Prescription"
        Me.ToolStripButton3.ToolTipText = "Open prescription for the selected appointment"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.AccessibleName = "Open patient history"
        Me.ToolStripButton4.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ToolStripButton4.Image = My.Resources.Resources.icons8_Exchange_241
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(154, 22)
        Me.ToolStripButton4.Text = "Patient History"
        Me.ToolStripButton4.ToolTipText = "Open full history for the selected patient"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.AccessibleName = "Open dental documents"
        Me.ToolStripDropDownButton1.AutoSize = False
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LaserConsentToolStripMenuItem, Me.InformedConsentToolStripMenuItem, Me.ConsultationReferralToolStripMenuItem, Me.InformedConsentForMedicalPhotographyAndXraysToolStripMenuItem})
        Me.ToolStripDropDownButton1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.folder_customer_icon
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(124, 34)
        Me.ToolStripDropDownButton1.Text = "Documents"
        Me.ToolStripDropDownButton1.ToolTipText = "Print or request appointment documents"
        '
        'LaserConsentToolStripMenuItem
        '
        Me.LaserConsentToolStripMenuItem.Name = "LaserConsentToolStripMenuItem"
        Me.LaserConsentToolStripMenuItem.Size = New System.Drawing.Size(376, 22)
        Me.LaserConsentToolStripMenuItem.Text = "Laser Consent"
        '
        'InformedConsentToolStripMenuItem
        '
        Me.InformedConsentToolStripMenuItem.Name = "InformedConsentToolStripMenuItem"
        Me.InformedConsentToolStripMenuItem.Size = New System.Drawing.Size(376, 22)
        Me.InformedConsentToolStripMenuItem.Text = "Informed Consent"
        AddHandler Me.InformedConsentToolStripMenuItem.Click, AddressOf Me.InformedConsentToolStripMenuItem_Click_1
        '
        'ConsultationReferralToolStripMenuItem
        '
        Me.ConsultationReferralToolStripMenuItem.Name = "ConsultationReferralToolStripMenuItem"
        Me.ConsultationReferralToolStripMenuItem.Size = New System.Drawing.Size(376, 22)
        Me.ConsultationReferralToolStripMenuItem.Text = "Consultation/Referral"
        '
        'InformedConsentForMedicalPhotographyAndXraysToolStripMenuItem
        '
        Me.InformedConsentForMedicalPhotographyAndXraysToolStripMenuItem.Name = "InformedConsentForMedicalPhotographyAndXraysToolStripMenuItem"
        Me.InformedConsentForMedicalPhotographyAndXraysToolStripMenuItem.Size = New System.Drawing.Size(376, 22)
        Me.InformedConsentForMedicalPhotographyAndXraysToolStripMenuItem.Text = "Informed Consent For Medical Photography And X-Rays"
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleName = "Dental appointment filters"
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.BodyBackColor = System.Drawing.Color.White
        '
        'GroupBox1.BodyPanel
        '
        Me.GroupBox1.BodyPanel.BackColor = System.Drawing.Color.White
        Me.GroupBox1.BodyPanel.Controls.Add(Me.filterLayout)
        Me.GroupBox1.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.BodyPanel.Location = New System.Drawing.Point(6, 26)
        Me.GroupBox1.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.BodyPanel.Name = "contentPanel"
        Me.GroupBox1.BodyPanel.Size = New System.Drawing.Size(958, 38)
        Me.GroupBox1.BodyPanel.TabIndex = 1
        Me.GroupBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GroupBox1.CardBackColor = System.Drawing.Color.White
        Me.GroupBox1.CompactMode = True
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 62)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(0, 0, 0, 6)
        Me.GroupBox1.MinimumSize = New System.Drawing.Size(570, 70)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(972, 72)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.Title = "Filters"
        Me.GroupBox1.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'filterLayout
        '
        Me.filterLayout.ColumnCount = 12
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.filterLayout.Controls.Add(Me.Label3, 0, 0)
        Me.filterLayout.Controls.Add(Me.DateTimePicker1, 1, 0)
        Me.filterLayout.Controls.Add(Me.Label1, 4, 0)
        Me.filterLayout.Controls.Add(Me.cmb_doctor, 5, 0)
        Me.filterLayout.Controls.Add(Me.Label4, 9, 0)
        Me.filterLayout.Controls.Add(Me.cmb_minutes, 10, 0)
        Me.filterLayout.Controls.Add(Me.Label5, 11, 0)
        Me.filterLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterLayout.Location = New System.Drawing.Point(0, 0)
        Me.filterLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.filterLayout.Name = "filterLayout"
        Me.filterLayout.RowCount = 1
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.filterLayout.Size = New System.Drawing.Size(958, 38)
        Me.filterLayout.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoEllipsis = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 38)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Date"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.AccessibleName = "Appointment date"
        Me.DateTimePicker1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DateTimePicker1.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.filterLayout.SetColumnSpan(Me.DateTimePicker1, 3)
        Me.DateTimePicker1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.DateTimePicker1.Location = New System.Drawing.Point(82, 8)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(231, 22)
        Me.DateTimePicker1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoEllipsis = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(319, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 38)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Doctor"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_doctor
        '
        Me.cmb_doctor.AccessibleName = "Doctor"
        Me.cmb_doctor.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.filterLayout.SetColumnSpan(Me.cmb_doctor, 4)
        Me.cmb_doctor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_doctor.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmb_doctor.FormattingEnabled = True
        Me.cmb_doctor.Location = New System.Drawing.Point(398, 8)
        Me.cmb_doctor.Name = "cmb_doctor"
        Me.cmb_doctor.Size = New System.Drawing.Size(310, 22)
        Me.cmb_doctor.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoEllipsis = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(714, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 38)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Slot"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_minutes
        '
        Me.cmb_minutes.AccessibleName = "Appointment slot length in minutes"
        Me.cmb_minutes.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_minutes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_minutes.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmb_minutes.FormattingEnabled = True
        Me.cmb_minutes.Items.AddRange(New Object() {"10", "15", "20", "30", "45", "60", "90", "120"})
        Me.cmb_minutes.Location = New System.Drawing.Point(793, 8)
        Me.cmb_minutes.Name = "cmb_minutes"
        Me.cmb_minutes.Size = New System.Drawing.Size(73, 22)
        Me.cmb_minutes.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoEllipsis = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(872, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 38)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Minutes"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'contentLayout
        '
        Me.contentLayout.ColumnCount = 2
        Me.contentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.contentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 142.0!))
        Me.contentLayout.Controls.Add(Me.GroupBox2, 0, 0)
        Me.contentLayout.Controls.Add(Me.Panel1, 1, 0)
        Me.contentLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.contentLayout.Location = New System.Drawing.Point(9, 140)
        Me.contentLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.contentLayout.Name = "contentLayout"
        Me.contentLayout.RowCount = 1
        Me.contentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.contentLayout.Size = New System.Drawing.Size(972, 468)
        Me.contentLayout.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.AccessibleName = "Daily dental appointment schedule"
        Me.GroupBox2.BackColor = System.Drawing.Color.White
        Me.GroupBox2.BodyPanel.BackColor = System.Drawing.Color.White
        Me.GroupBox2.BodyPanel.Controls.Add(Me.DataGridView1)
        Me.GroupBox2.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.BodyPanel.Location = New System.Drawing.Point(1, 43)
        Me.GroupBox2.BodyPanel.Margin = New System.Windows.Forms.Padding(1)
        Me.GroupBox2.BodyPanel.Name = "contentPanel"
        Me.GroupBox2.BodyPanel.Size = New System.Drawing.Size(818, 422)
        Me.GroupBox2.BodyPanel.TabIndex = 1
        Me.GroupBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.GroupBox2.MinimumSize = New System.Drawing.Size(480, 260)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(822, 468)
        Me.GroupBox2.SummaryText = "Double-click an empty time slot to add an appointment."
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.Title = "Daily Schedule"
        '
        'DataGridView1
        '
        Me.DataGridView1.AccessibleName = "Daily appointment schedule grid"
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.DataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGridView1.ColumnHeadersHeight = 34
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.GridColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 32
        Me.DataGridView1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(818, 422)
        Me.DataGridView1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.AccessibleName = "Dental appointment status summary"
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.statusFlow)
        Me.Panel1.Controls.Add(Me.statusHeader)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(830, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.MinimumSize = New System.Drawing.Size(128, 260)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(8, 8, 8, 8)
        Me.Panel1.Size = New System.Drawing.Size(142, 468)
        Me.Panel1.TabIndex = 1
        '
        'statusFlow
        '
        Me.statusFlow.AutoScroll = True
        Me.statusFlow.Controls.Add(Me.pnl_opened_invoices)
        Me.statusFlow.Controls.Add(Me.pnl_cancled)
        Me.statusFlow.Controls.Add(Me.pnl_appintment)
        Me.statusFlow.Controls.Add(Me.pnl_checked_in)
        Me.statusFlow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.statusFlow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.statusFlow.Location = New System.Drawing.Point(8, 34)
        Me.statusFlow.Margin = New System.Windows.Forms.Padding(0)
        Me.statusFlow.Name = "statusFlow"
        Me.statusFlow.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.statusFlow.Size = New System.Drawing.Size(126, 426)
        Me.statusFlow.TabIndex = 1
        Me.statusFlow.WrapContents = False
        '
        'pnl_opened_invoices
        '
        Me.pnl_opened_invoices.AccessibleName = "Opened invoices count"
        Me.pnl_opened_invoices.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.pnl_opened_invoices.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_opened_invoices.Controls.Add(Me.Label2)
        Me.pnl_opened_invoices.Controls.Add(Me.lbl_open_invoices)
        Me.pnl_opened_invoices.Location = New System.Drawing.Point(0, 6)
        Me.pnl_opened_invoices.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.pnl_opened_invoices.MinimumSize = New System.Drawing.Size(112, 69)
        Me.pnl_opened_invoices.Name = "pnl_opened_invoices"
        Me.pnl_opened_invoices.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.pnl_opened_invoices.Size = New System.Drawing.Size(120, 69)
        Me.pnl_opened_invoices.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(6, 42)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(106, 19)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Opened Invoice"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_open_invoices
        '
        Me.lbl_open_invoices.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_open_invoices.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_open_invoices.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.lbl_open_invoices.Location = New System.Drawing.Point(6, 6)
        Me.lbl_open_invoices.Margin = New System.Windows.Forms.Padding(0)
        Me.lbl_open_invoices.Name = "lbl_open_invoices"
        Me.lbl_open_invoices.Size = New System.Drawing.Size(106, 36)
        Me.lbl_open_invoices.TabIndex = 0
        Me.lbl_open_invoices.Text = "0"
        Me.lbl_open_invoices.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_cancled
        '
        Me.pnl_cancled.AccessibleName = "Canceled appointments count"
        Me.pnl_cancled.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.pnl_cancled.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_cancled.Controls.Add(Me.Label7)
        Me.pnl_cancled.Controls.Add(Me.lbl_cancled)
        Me.pnl_cancled.Location = New System.Drawing.Point(0, 83)
        Me.pnl_cancled.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.pnl_cancled.MinimumSize = New System.Drawing.Size(112, 69)
        Me.pnl_cancled.Name = "pnl_cancled"
        Me.pnl_cancled.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.pnl_cancled.Size = New System.Drawing.Size(120, 69)
        Me.pnl_cancled.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(6, 42)
        Me.Label7.Margin = New System.Windows.Forms.Padding(0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(106, 19)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Canceled"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_cancled
        '
        Me.lbl_cancled.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_cancled.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_cancled.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(29, Byte), Integer))
        Me.lbl_cancled.Location = New System.Drawing.Point(6, 6)
        Me.lbl_cancled.Margin = New System.Windows.Forms.Padding(0)
        Me.lbl_cancled.Name = "lbl_cancled"
        Me.lbl_cancled.Size = New System.Drawing.Size(106, 36)
        Me.lbl_cancled.TabIndex = 0
        Me.lbl_cancled.Text = "0"
        Me.lbl_cancled.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_appintment
        '
        Me.pnl_appintment.AccessibleName = "Opened appointments count"
        Me.pnl_appintment.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(252, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.pnl_appintment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_appintment.Controls.Add(Me.Label9)
        Me.pnl_appintment.Controls.Add(Me.lbl_opened_appointment)
        Me.pnl_appintment.Location = New System.Drawing.Point(0, 160)
        Me.pnl_appintment.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.pnl_appintment.MinimumSize = New System.Drawing.Size(112, 69)
        Me.pnl_appintment.Name = "pnl_appintment"
        Me.pnl_appintment.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.pnl_appintment.Size = New System.Drawing.Size(120, 69)
        Me.pnl_appintment.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(6, 42)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(106, 19)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Appointments"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_opened_appointment
        '
        Me.lbl_opened_appointment.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_opened_appointment.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_opened_appointment.ForeColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(52, Byte), Integer))
        Me.lbl_opened_appointment.Location = New System.Drawing.Point(6, 6)
        Me.lbl_opened_appointment.Margin = New System.Windows.Forms.Padding(0)
        Me.lbl_opened_appointment.Name = "lbl_opened_appointment"
        Me.lbl_opened_appointment.Size = New System.Drawing.Size(106, 36)
        Me.lbl_opened_appointment.TabIndex = 0
        Me.lbl_opened_appointment.Text = "0"
        Me.lbl_opened_appointment.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_checked_in
        '
        Me.pnl_checked_in.AccessibleName = "Checked in patients count"
        Me.pnl_checked_in.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.pnl_checked_in.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_checked_in.Controls.Add(Me.Label6)
        Me.pnl_checked_in.Controls.Add(Me.lbl_checked_in)
        Me.pnl_checked_in.Location = New System.Drawing.Point(0, 237)
        Me.pnl_checked_in.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.pnl_checked_in.MinimumSize = New System.Drawing.Size(112, 69)
        Me.pnl_checked_in.Name = "pnl_checked_in"
        Me.pnl_checked_in.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.pnl_checked_in.Size = New System.Drawing.Size(120, 69)
        Me.pnl_checked_in.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(6, 42)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(106, 19)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Checked In"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_checked_in
        '
        Me.lbl_checked_in.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_checked_in.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_checked_in.ForeColor = System.Drawing.Color.FromArgb(CType(CType(113, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(18, Byte), Integer))
        Me.lbl_checked_in.Location = New System.Drawing.Point(6, 6)
        Me.lbl_checked_in.Margin = New System.Windows.Forms.Padding(0)
        Me.lbl_checked_in.Name = "lbl_checked_in"
        Me.lbl_checked_in.Size = New System.Drawing.Size(106, 36)
        Me.lbl_checked_in.TabIndex = 0
        Me.lbl_checked_in.Text = "0"
        Me.lbl_checked_in.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'statusHeader
        '
        Me.statusHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.statusHeader.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.statusHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.statusHeader.Location = New System.Drawing.Point(8, 8)
        Me.statusHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.statusHeader.Name = "statusHeader"
        Me.statusHeader.Size = New System.Drawing.Size(126, 26)
        Me.statusHeader.TabIndex = 0
        Me.statusHeader.Text = "Today Status"
        Me.statusHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 3000
        '
        'frm_dental_appointment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(990, 618)
        Me.Controls.Add(Me.mainLayout)
        Me.MinimumSize = New System.Drawing.Size(772, 576)
        Me.Name = "frm_dental_appointment"
        Me.Text = "Appointment System"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.mainLayout.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.BodyPanel.ResumeLayout(False)
        Me.filterLayout.ResumeLayout(False)
        Me.contentLayout.ResumeLayout(False)
        Me.GroupBox2.BodyPanel.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.statusFlow.ResumeLayout(False)
        Me.pnl_opened_invoices.ResumeLayout(False)
        Me.pnl_cancled.ResumeLayout(False)
        Me.pnl_appintment.ResumeLayout(False)
        Me.pnl_checked_in.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents mainLayout As TableLayoutPanel
    Friend WithEvents actionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents mnuAppointmentActions As ToolStripDropDownButton
    Friend WithEvents mnuPrintActions As ToolStripDropDownButton
    Friend WithEvents mnuClinicalActions As ToolStripDropDownButton
    Friend WithEvents GroupBox1 As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents filterLayout As TableLayoutPanel
    Friend WithEvents Label1 As Label
    Friend WithEvents cmb_doctor As ComboBox
    Friend WithEvents GroupBox2 As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents Label3 As Label
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents cmb_minutes As ComboBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btn_chk_patient_attend As ToolStripMenuItem
    Friend WithEvents btn_find_patient As ToolStripMenuItem
    Friend WithEvents btn_allignment_authorize As ToolStripMenuItem
    Friend WithEvents btn_autorized_letter As ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As ToolStripMenuItem
    Friend WithEvents Timer1 As Timer
    Friend WithEvents contentLayout As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents statusHeader As Label
    Friend WithEvents statusFlow As FlowLayoutPanel
    Friend WithEvents pnl_opened_invoices As Panel
    Friend WithEvents lbl_open_invoices As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents pnl_appintment As Panel
    Friend WithEvents Label9 As Label
    Friend WithEvents lbl_opened_appointment As Label
    Friend WithEvents pnl_cancled As Panel
    Friend WithEvents Label7 As Label
    Friend WithEvents lbl_cancled As Label
    Friend WithEvents ToolStripButton2 As ToolStripMenuItem
    Friend WithEvents ToolStripButton3 As ToolStripMenuItem
    Friend WithEvents ToolStripButton4 As ToolStripMenuItem
    Friend WithEvents pnl_checked_in As Panel
    Friend WithEvents Label6 As Label
    Friend WithEvents lbl_checked_in As Label
    Friend WithEvents ToolStripDropDownButton1 As ToolStripDropDownButton
    Friend WithEvents InformedConsentToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ConsultationReferralToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents InformedConsentForMedicalPhotographyAndXraysToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LaserConsentToolStripMenuItem As ToolStripMenuItem
End Class
