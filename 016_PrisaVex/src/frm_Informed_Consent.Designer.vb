Partial Class frm_Informed_Consent
    Inherits MyFrmStyle

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.mainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnFind = New System.Windows.Forms.ToolStripButton()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnRequestSignature = New System.Windows.Forms.ToolStripButton()
        Me.btnRefreshSignature = New System.Windows.Forms.ToolStripButton()
        Me.btn_send_mail = New System.Windows.Forms.ToolStripButton()
        Me.closeToolStrip = New System.Windows.Forms.ToolStrip()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.validationBanner = New System.Windows.Forms.TableLayoutPanel()
        Me.lblValidationIcon = New System.Windows.Forms.Label()
        Me.lblValidationTitle = New System.Windows.Forms.Label()
        Me.lblValidationDetails = New System.Windows.Forms.Label()
        Me.contentHost = New System.Windows.Forms.Panel()
        Me.contentGrid = New System.Windows.Forms.TableLayoutPanel()
        Me.documentCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.documentGrid = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.lblDocumentStatus = New System.Windows.Forms.Label()
        Me.patientCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.patientGrid = New System.Windows.Forms.TableLayoutPanel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_cpr = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_doctor_id = New System.Windows.Forms.TextBox()
        Me.txt_doctor_name = New System.Windows.Forms.TextBox()
        Me.signatureCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.signatureGrid = New System.Windows.Forms.TableLayoutPanel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblSignatureStatus = New System.Windows.Forms.Label()
        Me.lblSignaturePin = New System.Windows.Forms.Label()
        Me.lblSignatureExpiry = New System.Windows.Forms.Label()
        Me.signatureActions = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnResetSignatureAccess = New System.Windows.Forms.Button()
        Me.btnCancelSignatureRequest = New System.Windows.Forms.Button()
        Me.btnViewSignedPdf = New System.Windows.Forms.Button()
        Me.consentCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.consentFlow = New System.Windows.Forms.FlowLayoutPanel()
        Me.rd_surgical_procedure = New System.Windows.Forms.RadioButton()
        Me.rd_invasive_procedure = New System.Windows.Forms.RadioButton()
        Me.rd_high_risk_treatment = New System.Windows.Forms.RadioButton()
        Me.treatmentCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.treatmentGrid = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_potential_benefits = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_possible_alternatives = New System.Windows.Forms.TextBox()
        Me.guardianCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.guardianGrid = New System.Windows.Forms.TableLayoutPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_guardian_name = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_relation_to_patient = New System.Windows.Forms.TextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.signaturePollTimer = New System.Windows.Forms.Timer(Me.components)
        Me.mainLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.actionBar.RightPanel.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.closeToolStrip.SuspendLayout()
        Me.validationBanner.SuspendLayout()
        Me.contentHost.SuspendLayout()
        Me.contentGrid.SuspendLayout()
        Me.documentCard.BodyPanel.SuspendLayout()
        Me.documentGrid.SuspendLayout()
        Me.patientCard.BodyPanel.SuspendLayout()
        Me.patientGrid.SuspendLayout()
        Me.signatureCard.BodyPanel.SuspendLayout()
        Me.signatureGrid.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.signatureActions.SuspendLayout()
        Me.consentCard.BodyPanel.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.consentFlow.SuspendLayout()
        Me.treatmentCard.BodyPanel.SuspendLayout()
        Me.treatmentGrid.SuspendLayout()
        Me.guardianCard.BodyPanel.SuspendLayout()
        Me.guardianGrid.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mainLayout
        '
        Me.mainLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.mainLayout.ColumnCount = 1
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.mainLayout.Controls.Add(Me.validationBanner, 0, 1)
        Me.mainLayout.Controls.Add(Me.contentHost, 0, 2)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(0, 0)
        Me.mainLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.mainLayout.RowCount = 3
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Size = New System.Drawing.Size(1100, 820)
        Me.mainLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "Informed consent actions"
        Me.actionBar.BackColor = System.Drawing.Color.White
        Me.actionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.Font = New System.Drawing.Font("Tahoma", 9.0!)
        '
        'actionBar.LeftPanel
        '
        Me.actionBar.LeftPanel.Controls.Add(Me.ToolStrip1)
        Me.actionBar.LeftPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.actionBar.LeftPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.LeftPanel.Name = "leftFlow"
        Me.actionBar.LeftPanel.Size = New System.Drawing.Size(980, 50)
        Me.actionBar.LeftPanel.TabIndex = 0
        Me.actionBar.LeftPanel.WrapContents = False
        Me.actionBar.Location = New System.Drawing.Point(12, 12)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.actionBar.MinimumSize = New System.Drawing.Size(760, 48)
        Me.actionBar.Name = "actionBar"
        '
        'actionBar.RightPanel
        '
        Me.actionBar.RightPanel.AutoSize = True
        Me.actionBar.RightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.actionBar.RightPanel.Controls.Add(Me.closeToolStrip)
        Me.actionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionBar.RightPanel.Location = New System.Drawing.Point(980, 0)
        Me.actionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.RightPanel.Name = "rightFlow"
        Me.actionBar.RightPanel.Size = New System.Drawing.Size(96, 50)
        Me.actionBar.RightPanel.TabIndex = 1
        Me.actionBar.RightPanel.WrapContents = False
        Me.actionBar.Size = New System.Drawing.Size(1076, 50)
        Me.actionBar.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleName = "Document actions"
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnSave, Me.btnFind, Me.btnPrint, Me.btnRequestSignature, Me.btnRefreshSignature, Me.btn_send_mail})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.MinimumSize = New System.Drawing.Size(0, 46)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(980, 46)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 0
        '
        'btnNew
        '
        Me.btnNew.AccessibleName = "New informed consent"
        Me.btnNew.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnNew.Image = My.Resources.Resources._New
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.btnNew.Size = New System.Drawing.Size(66, 33)
        Me.btnNew.Text = "New"
        Me.btnNew.ToolTipText = "Start a new informed consent document"
        '
        'btnSave
        '
        Me.btnSave.AccessibleName = "Save informed consent"
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnSave.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnSave.Image = My.Resources.Resources.Save
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.btnSave.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.btnSave.Size = New System.Drawing.Size(70, 33)
        Me.btnSave.Text = "Save"
        Me.btnSave.ToolTipText = "Save the current informed consent document"
        '
        'btnFind
        '
        Me.btnFind.AccessibleName = "Find informed consent"
        Me.btnFind.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnFind.Image = My.Resources.Resources.filefind
        Me.btnFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.btnFind.Size = New System.Drawing.Size(63, 33)
        Me.btnFind.Text = "Find"
        Me.btnFind.ToolTipText = "Find a saved informed consent document"
        '
        'btnPrint
        '
        Me.btnPrint.AccessibleName = "Preview informed consent"
        Me.btnPrint.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnPrint.Image = My.Resources.Resources.Printer
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.btnPrint.Size = New System.Drawing.Size(66, 33)
        Me.btnPrint.Text = "Print"
        Me.btnPrint.ToolTipText = "Preview and print the saved informed consent"
        '
        'btnRequestSignature
        '
        Me.btnRequestSignature.AccessibleName = "Request patient digital signature"
        Me.btnRequestSignature.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnRequestSignature.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(118, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.btnRequestSignature.Image = My.Resources.Resources.edit24x24
        Me.btnRequestSignature.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRequestSignature.Name = "btnRequestSignature"
        Me.btnRequestSignature.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.btnRequestSignature.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.btnRequestSignature.Size = New System.Drawing.Size(156, 33)
        Me.btnRequestSignature.Text = "Request Signature"
        Me.btnRequestSignature.ToolTipText = "Save this document and request the patient's mobile signature"
        AddHandler Me.btnRequestSignature.Click, AddressOf Me.btnRequestSignature_Click
        '
        'btnRefreshSignature
        '
        Me.btnRefreshSignature.AccessibleName = "Refresh digital signature status"
        Me.btnRefreshSignature.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnRefreshSignature.Image = My.Resources.Resources.refreshx24
        Me.btnRefreshSignature.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefreshSignature.Name = "btnRefreshSignature"
        Me.btnRefreshSignature.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.btnRefreshSignature.Size = New System.Drawing.Size(82, 33)
        Me.btnRefreshSignature.Text = "Refresh"
        Me.btnRefreshSignature.ToolTipText = "Check signature status and download a completed document"
        '
        'btn_send_mail
        '
        Me.btn_send_mail.AccessibleDescription = "Email delivery is not configured for this document"
        Me.btn_send_mail.AccessibleName = "Email informed consent"
        Me.btn_send_mail.Enabled = False
        Me.btn_send_mail.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_send_mail.Image = My.Resources.Resources.icons8_send_email_24
        Me.btn_send_mail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_send_mail.Name = "btn_send_mail"
        Me.btn_send_mail.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.btn_send_mail.Size = New System.Drawing.Size(71, 33)
        Me.btn_send_mail.Text = "E-Mail"
        Me.btn_send_mail.ToolTipText = "Email delivery is not configured for informed consent"
        '
        'closeToolStrip
        '
        Me.closeToolStrip.AccessibleName = "Close action"
        Me.closeToolStrip.AutoSize = False
        Me.closeToolStrip.BackColor = System.Drawing.Color.White
        Me.closeToolStrip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.closeToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.closeToolStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.closeToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.closebutton})
        Me.closeToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.closeToolStrip.Name = "closeToolStrip"
        Me.closeToolStrip.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.closeToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.closeToolStrip.Size = New System.Drawing.Size(96, 0)
        Me.closeToolStrip.TabIndex = 0
        '
        'closebutton
        '
        Me.closebutton.AccessibleName = "Close informed consent"
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.closebutton.Size = New System.Drawing.Size(67, 0)
        Me.closebutton.Text = "Close"
        Me.closebutton.ToolTipText = "Close this form"
        '
        'validationBanner
        '
        Me.validationBanner.AccessibleDescription = "Validation errors that must be corrected before saving"
        Me.validationBanner.AccessibleName = "Validation errors"
        Me.validationBanner.AccessibleRole = System.Windows.Forms.AccessibleRole.Alert
        Me.validationBanner.AutoSize = True
        Me.validationBanner.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.validationBanner.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.validationBanner.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.validationBanner.ColumnCount = 2
        Me.validationBanner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.validationBanner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.validationBanner.Controls.Add(Me.lblValidationIcon, 0, 0)
        Me.validationBanner.Controls.Add(Me.lblValidationTitle, 1, 0)
        Me.validationBanner.Controls.Add(Me.lblValidationDetails, 1, 1)
        Me.validationBanner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.validationBanner.Location = New System.Drawing.Point(12, 70)
        Me.validationBanner.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.validationBanner.MinimumSize = New System.Drawing.Size(2, 52)
        Me.validationBanner.Name = "validationBanner"
        Me.validationBanner.Padding = New System.Windows.Forms.Padding(10, 7, 10, 7)
        Me.validationBanner.RowCount = 2
        Me.validationBanner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.validationBanner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.validationBanner.Size = New System.Drawing.Size(1076, 52)
        Me.validationBanner.TabIndex = 1
        Me.validationBanner.Visible = False
        '
        'lblValidationIcon
        '
        Me.lblValidationIcon.AccessibleName = "Validation warning"
        Me.lblValidationIcon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblValidationIcon.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblValidationIcon.ForeColor = System.Drawing.Color.FromArgb(CType(CType(185, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.lblValidationIcon.Location = New System.Drawing.Point(13, 7)
        Me.lblValidationIcon.Name = "lblValidationIcon"
        Me.validationBanner.SetRowSpan(Me.lblValidationIcon, 2)
        Me.lblValidationIcon.Size = New System.Drawing.Size(28, 36)
        Me.lblValidationIcon.TabIndex = 0
        Me.lblValidationIcon.Text = "!"
        Me.lblValidationIcon.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblValidationTitle
        '
        Me.lblValidationTitle.AutoSize = True
        Me.lblValidationTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblValidationTitle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblValidationTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(27, Byte), Integer), CType(CType(27, Byte), Integer))
        Me.lblValidationTitle.Location = New System.Drawing.Point(47, 7)
        Me.lblValidationTitle.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.lblValidationTitle.Name = "lblValidationTitle"
        Me.lblValidationTitle.Size = New System.Drawing.Size(1014, 14)
        Me.lblValidationTitle.TabIndex = 1
        Me.lblValidationTitle.Text = "Please correct the following details:"
        '
        'lblValidationDetails
        '
        Me.lblValidationDetails.AutoSize = True
        Me.lblValidationDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblValidationDetails.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(29, Byte), Integer))
        Me.lblValidationDetails.Location = New System.Drawing.Point(47, 24)
        Me.lblValidationDetails.Name = "lblValidationDetails"
        Me.lblValidationDetails.Size = New System.Drawing.Size(1014, 19)
        Me.lblValidationDetails.TabIndex = 2
        Me.lblValidationDetails.Text = "Validation details"
        '
        'contentHost
        '
        Me.contentHost.AutoScroll = True
        Me.contentHost.BackColor = System.Drawing.Color.Transparent
        Me.contentHost.Controls.Add(Me.contentGrid)
        Me.contentHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.contentHost.Location = New System.Drawing.Point(12, 130)
        Me.contentHost.Margin = New System.Windows.Forms.Padding(0)
        Me.contentHost.Name = "contentHost"
        Me.contentHost.Size = New System.Drawing.Size(1076, 678)
        Me.contentHost.TabIndex = 2
        '
        'contentGrid
        '
        Me.contentGrid.AutoSize = True
        Me.contentGrid.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.contentGrid.ColumnCount = 12
        Me.contentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.contentGrid.Controls.Add(Me.documentCard, 0, 0)
        Me.contentGrid.Controls.Add(Me.patientCard, 0, 1)
        Me.contentGrid.Controls.Add(Me.signatureCard, 8, 1)
        Me.contentGrid.Controls.Add(Me.consentCard, 0, 2)
        Me.contentGrid.Controls.Add(Me.treatmentCard, 0, 3)
        Me.contentGrid.Controls.Add(Me.guardianCard, 0, 4)
        Me.contentGrid.Dock = System.Windows.Forms.DockStyle.Top
        Me.contentGrid.Location = New System.Drawing.Point(0, 0)
        Me.contentGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.contentGrid.MinimumSize = New System.Drawing.Size(900, 780)
        Me.contentGrid.Name = "contentGrid"
        Me.contentGrid.RowCount = 5
        Me.contentGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.contentGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 260.0!))
        Me.contentGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.contentGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.contentGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.contentGrid.Size = New System.Drawing.Size(1059, 780)
        Me.contentGrid.TabIndex = 0
        '
        'documentCard
        '
        Me.documentCard.AccessibleName = "Document details"
        Me.documentCard.BackColor = System.Drawing.Color.White
        Me.documentCard.BodyBackColor = System.Drawing.Color.White
        '
        'documentCard.BodyPanel
        '
        Me.documentCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.documentCard.BodyPanel.Controls.Add(Me.documentGrid)
        Me.documentCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.documentCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.documentCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.documentCard.BodyPanel.Name = "contentPanel"
        Me.documentCard.BodyPanel.Size = New System.Drawing.Size(1033, 50)
        Me.documentCard.BodyPanel.TabIndex = 1
        Me.documentCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.documentCard.CardBackColor = System.Drawing.Color.White
        Me.contentGrid.SetColumnSpan(Me.documentCard, 12)
        Me.documentCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.documentCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.documentCard.Location = New System.Drawing.Point(6, 0)
        Me.documentCard.Margin = New System.Windows.Forms.Padding(6, 0, 6, 6)
        Me.documentCard.Name = "documentCard"
        Me.documentCard.Size = New System.Drawing.Size(1047, 94)
        Me.documentCard.TabIndex = 0
        Me.documentCard.Title = "Document"
        Me.documentCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'documentGrid
        '
        Me.documentGrid.ColumnCount = 12
        Me.documentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.documentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.documentGrid.Controls.Add(Me.Label1, 0, 0)
        Me.documentGrid.Controls.Add(Me.txt_doc_ref, 2, 0)
        Me.documentGrid.Controls.Add(Me.Label2, 5, 0)
        Me.documentGrid.Controls.Add(Me.DateTimePicker1, 7, 0)
        Me.documentGrid.Controls.Add(Me.lblDocumentStatus, 10, 0)
        Me.documentGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.documentGrid.Location = New System.Drawing.Point(0, 0)
        Me.documentGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.documentGrid.Name = "documentGrid"
        Me.documentGrid.RowCount = 1
        Me.documentGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.documentGrid.Size = New System.Drawing.Size(1033, 50)
        Me.documentGrid.TabIndex = 0
        '
        'Label1
        '
        Me.documentGrid.SetColumnSpan(Me.Label1, 2)
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(166, 50)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Document Ref"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.AccessibleName = "Document reference"
        Me.txt_doc_ref.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.documentGrid.SetColumnSpan(Me.txt_doc_ref, 3)
        Me.txt_doc_ref.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_doc_ref.Location = New System.Drawing.Point(176, 12)
        Me.txt_doc_ref.Margin = New System.Windows.Forms.Padding(4, 12, 4, 8)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.ReadOnly = True
        Me.txt_doc_ref.Size = New System.Drawing.Size(250, 22)
        Me.txt_doc_ref.TabIndex = 0
        Me.txt_doc_ref.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.documentGrid.SetColumnSpan(Me.Label2, 2)
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(433, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(166, 50)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Document Date"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.AccessibleName = "Document date"
        Me.documentGrid.SetColumnSpan(Me.DateTimePicker1, 3)
        Me.DateTimePicker1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker1.Location = New System.Drawing.Point(606, 12)
        Me.DateTimePicker1.Margin = New System.Windows.Forms.Padding(4, 12, 4, 8)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(250, 22)
        Me.DateTimePicker1.TabIndex = 1
        '
        'lblDocumentStatus
        '
        Me.lblDocumentStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblDocumentStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.documentGrid.SetColumnSpan(Me.lblDocumentStatus, 2)
        Me.lblDocumentStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDocumentStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.lblDocumentStatus.Location = New System.Drawing.Point(864, 8)
        Me.lblDocumentStatus.Margin = New System.Windows.Forms.Padding(4, 8, 4, 8)
        Me.lblDocumentStatus.Name = "lblDocumentStatus"
        Me.lblDocumentStatus.Size = New System.Drawing.Size(165, 34)
        Me.lblDocumentStatus.TabIndex = 4
        Me.lblDocumentStatus.Text = "New document"
        Me.lblDocumentStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'patientCard
        '
        Me.patientCard.AccessibleName = "Patient and doctor details"
        Me.patientCard.BackColor = System.Drawing.Color.White
        Me.patientCard.BodyBackColor = System.Drawing.Color.White
        '
        'patientCard.BodyPanel
        '
        Me.patientCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.patientCard.BodyPanel.Controls.Add(Me.patientGrid)
        Me.patientCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.patientCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.patientCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.patientCard.BodyPanel.Name = "contentPanel"
        Me.patientCard.BodyPanel.Size = New System.Drawing.Size(678, 210)
        Me.patientCard.BodyPanel.TabIndex = 1
        Me.patientCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.patientCard.CardBackColor = System.Drawing.Color.White
        Me.contentGrid.SetColumnSpan(Me.patientCard, 8)
        Me.patientCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.patientCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.patientCard.Location = New System.Drawing.Point(6, 100)
        Me.patientCard.Margin = New System.Windows.Forms.Padding(6, 0, 6, 6)
        Me.patientCard.Name = "patientCard"
        Me.patientCard.Size = New System.Drawing.Size(692, 254)
        Me.patientCard.TabIndex = 1
        Me.patientCard.Title = "Patient and Treating Doctor"
        Me.patientCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'patientGrid
        '
        Me.patientGrid.ColumnCount = 12
        Me.patientGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.patientGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.patientGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.patientGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.patientGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.patientGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.patientGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.patientGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.patientGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.patientGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.patientGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.patientGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.patientGrid.Controls.Add(Me.Label8, 0, 0)
        Me.patientGrid.Controls.Add(Me.txt_cust_code, 2, 0)
        Me.patientGrid.Controls.Add(Me.txt_cust_name, 4, 0)
        Me.patientGrid.Controls.Add(Me.Button3, 10, 0)
        Me.patientGrid.Controls.Add(Me.Label3, 0, 1)
        Me.patientGrid.Controls.Add(Me.txt_cpr, 2, 1)
        Me.patientGrid.Controls.Add(Me.Label4, 4, 1)
        Me.patientGrid.Controls.Add(Me.txt_doctor_id, 6, 1)
        Me.patientGrid.Controls.Add(Me.txt_doctor_name, 8, 1)
        Me.patientGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.patientGrid.Location = New System.Drawing.Point(0, 0)
        Me.patientGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.patientGrid.Name = "patientGrid"
        Me.patientGrid.RowCount = 2
        Me.patientGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.patientGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.patientGrid.Size = New System.Drawing.Size(678, 210)
        Me.patientGrid.TabIndex = 0
        '
        'Label8
        '
        Me.patientGrid.SetColumnSpan(Me.Label8, 2)
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Location = New System.Drawing.Point(3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(106, 105)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "File No."
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_cust_code
        '
        Me.txt_cust_code.AccessibleName = "Patient file number"
        Me.txt_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.patientGrid.SetColumnSpan(Me.txt_cust_code, 2)
        Me.txt_cust_code.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_cust_code.Location = New System.Drawing.Point(116, 23)
        Me.txt_cust_code.Margin = New System.Windows.Forms.Padding(4, 23, 4, 8)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.ReadOnly = True
        Me.txt_cust_code.Size = New System.Drawing.Size(104, 22)
        Me.txt_cust_code.TabIndex = 2
        '
        'txt_cust_name
        '
        Me.txt_cust_name.AccessibleName = "Patient name"
        Me.txt_cust_name.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.patientGrid.SetColumnSpan(Me.txt_cust_name, 6)
        Me.txt_cust_name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_cust_name.Location = New System.Drawing.Point(228, 23)
        Me.txt_cust_name.Margin = New System.Windows.Forms.Padding(4, 23, 4, 8)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.ReadOnly = True
        Me.txt_cust_name.Size = New System.Drawing.Size(328, 22)
        Me.txt_cust_name.TabIndex = 3
        Me.txt_cust_name.TabStop = False
        '
        'Button3
        '
        Me.Button3.AccessibleName = "Find patient"
        Me.patientGrid.SetColumnSpan(Me.Button3, 2)
        Me.Button3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(564, 17)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4, 17, 4, 12)
        Me.Button3.MinimumSize = New System.Drawing.Size(44, 40)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(110, 76)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = " Find Patient"
        Me.Button3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button3, "Find and select a dental patient")
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.patientGrid.SetColumnSpan(Me.Label3, 2)
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(3, 105)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 105)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "CPR / ID"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_cpr
        '
        Me.txt_cpr.AccessibleName = "Patient CPR or ID"
        Me.txt_cpr.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.patientGrid.SetColumnSpan(Me.txt_cpr, 2)
        Me.txt_cpr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_cpr.Location = New System.Drawing.Point(116, 128)
        Me.txt_cpr.Margin = New System.Windows.Forms.Padding(4, 23, 4, 8)
        Me.txt_cpr.Name = "txt_cpr"
        Me.txt_cpr.ReadOnly = True
        Me.txt_cpr.Size = New System.Drawing.Size(104, 22)
        Me.txt_cpr.TabIndex = 5
        Me.txt_cpr.TabStop = False
        '
        'Label4
        '
        Me.patientGrid.SetColumnSpan(Me.Label4, 2)
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(227, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(106, 105)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Doctor"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_doctor_id
        '
        Me.txt_doctor_id.AccessibleName = "Doctor ID"
        Me.txt_doctor_id.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.patientGrid.SetColumnSpan(Me.txt_doctor_id, 2)
        Me.txt_doctor_id.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_doctor_id.Location = New System.Drawing.Point(340, 128)
        Me.txt_doctor_id.Margin = New System.Windows.Forms.Padding(4, 23, 4, 8)
        Me.txt_doctor_id.Name = "txt_doctor_id"
        Me.txt_doctor_id.ReadOnly = True
        Me.txt_doctor_id.Size = New System.Drawing.Size(104, 22)
        Me.txt_doctor_id.TabIndex = 7
        Me.txt_doctor_id.TabStop = False
        '
        'txt_doctor_name
        '
        Me.txt_doctor_name.AccessibleName = "Treating doctor name"
        Me.txt_doctor_name.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.patientGrid.SetColumnSpan(Me.txt_doctor_name, 4)
        Me.txt_doctor_name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_doctor_name.Location = New System.Drawing.Point(452, 128)
        Me.txt_doctor_name.Margin = New System.Windows.Forms.Padding(4, 23, 4, 8)
        Me.txt_doctor_name.Name = "txt_doctor_name"
        Me.txt_doctor_name.ReadOnly = True
        Me.txt_doctor_name.Size = New System.Drawing.Size(222, 22)
        Me.txt_doctor_name.TabIndex = 8
        Me.txt_doctor_name.TabStop = False
        '
        'signatureCard
        '
        Me.signatureCard.AccessibleName = "Patient signature"
        Me.signatureCard.BackColor = System.Drawing.Color.White
        Me.signatureCard.BodyBackColor = System.Drawing.Color.White
        '
        'signatureCard.BodyPanel
        '
        Me.signatureCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.signatureCard.BodyPanel.Controls.Add(Me.signatureGrid)
        Me.signatureCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.signatureCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.signatureCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.signatureCard.BodyPanel.Name = "contentPanel"
        Me.signatureCard.BodyPanel.Size = New System.Drawing.Size(329, 210)
        Me.signatureCard.BodyPanel.TabIndex = 1
        Me.signatureCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.signatureCard.CardBackColor = System.Drawing.Color.White
        Me.contentGrid.SetColumnSpan(Me.signatureCard, 4)
        Me.signatureCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.signatureCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.signatureCard.Location = New System.Drawing.Point(710, 100)
        Me.signatureCard.Margin = New System.Windows.Forms.Padding(6, 0, 6, 6)
        Me.signatureCard.Name = "signatureCard"
        Me.signatureCard.Size = New System.Drawing.Size(343, 254)
        Me.signatureCard.TabIndex = 2
        Me.signatureCard.Title = "Patient Signature"
        Me.signatureCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'signatureGrid
        '
        Me.signatureGrid.ColumnCount = 1
        Me.signatureGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.signatureGrid.Controls.Add(Me.Label10, 0, 0)
        Me.signatureGrid.Controls.Add(Me.PictureBox1, 0, 1)
        Me.signatureGrid.Controls.Add(Me.lblSignatureStatus, 0, 2)
        Me.signatureGrid.Controls.Add(Me.lblSignaturePin, 0, 3)
        Me.signatureGrid.Controls.Add(Me.lblSignatureExpiry, 0, 4)
        Me.signatureGrid.Controls.Add(Me.signatureActions, 0, 5)
        Me.signatureGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.signatureGrid.Location = New System.Drawing.Point(0, 0)
        Me.signatureGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.signatureGrid.Name = "signatureGrid"
        Me.signatureGrid.RowCount = 6
        Me.signatureGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.signatureGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.signatureGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.signatureGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.signatureGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.signatureGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.signatureGrid.Size = New System.Drawing.Size(329, 210)
        Me.signatureGrid.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(3, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(323, 24)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Signature preview"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.AccessibleName = "Patient signature preview"
        Me.PictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(4, 28)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(321, 42)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'lblSignatureStatus
        '
        Me.lblSignatureStatus.AccessibleName = "Digital signature status"
        Me.lblSignatureStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.lblSignatureStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSignatureStatus.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSignatureStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.lblSignatureStatus.Location = New System.Drawing.Point(4, 76)
        Me.lblSignatureStatus.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lblSignatureStatus.Name = "lblSignatureStatus"
        Me.lblSignatureStatus.Padding = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblSignatureStatus.Size = New System.Drawing.Size(321, 22)
        Me.lblSignatureStatus.TabIndex = 2
        Me.lblSignatureStatus.Text = "No signature request"
        Me.lblSignatureStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSignaturePin
        '
        Me.lblSignaturePin.AccessibleName = "Patient signature PIN"
        Me.lblSignaturePin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSignaturePin.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblSignaturePin.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.lblSignaturePin.Location = New System.Drawing.Point(3, 100)
        Me.lblSignaturePin.Name = "lblSignaturePin"
        Me.lblSignaturePin.Size = New System.Drawing.Size(323, 36)
        Me.lblSignaturePin.TabIndex = 3
        Me.lblSignaturePin.Text = "PIN: ----"
        Me.lblSignaturePin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSignatureExpiry
        '
        Me.lblSignatureExpiry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSignatureExpiry.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblSignatureExpiry.Location = New System.Drawing.Point(3, 136)
        Me.lblSignatureExpiry.Name = "lblSignatureExpiry"
        Me.lblSignatureExpiry.Size = New System.Drawing.Size(323, 24)
        Me.lblSignatureExpiry.TabIndex = 4
        Me.lblSignatureExpiry.Text = "No active request"
        Me.lblSignatureExpiry.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'signatureActions
        '
        Me.signatureActions.Controls.Add(Me.btnResetSignatureAccess)
        Me.signatureActions.Controls.Add(Me.btnCancelSignatureRequest)
        Me.signatureActions.Controls.Add(Me.btnViewSignedPdf)
        Me.signatureActions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.signatureActions.Location = New System.Drawing.Point(0, 160)
        Me.signatureActions.Margin = New System.Windows.Forms.Padding(0)
        Me.signatureActions.Name = "signatureActions"
        Me.signatureActions.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.signatureActions.Size = New System.Drawing.Size(329, 50)
        Me.signatureActions.TabIndex = 5
        '
        'btnResetSignatureAccess
        '
        Me.btnResetSignatureAccess.AccessibleName = "Generate a new patient PIN"
        Me.btnResetSignatureAccess.AutoSize = True
        Me.btnResetSignatureAccess.BackColor = System.Drawing.Color.White
        Me.btnResetSignatureAccess.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnResetSignatureAccess.Location = New System.Drawing.Point(5, 6)
        Me.btnResetSignatureAccess.MinimumSize = New System.Drawing.Size(82, 40)
        Me.btnResetSignatureAccess.Name = "btnResetSignatureAccess"
        Me.btnResetSignatureAccess.Size = New System.Drawing.Size(82, 40)
        Me.btnResetSignatureAccess.TabIndex = 0
        Me.btnResetSignatureAccess.Text = "Reset PIN"
        Me.btnResetSignatureAccess.UseVisualStyleBackColor = False
        '
        'btnCancelSignatureRequest
        '
        Me.btnCancelSignatureRequest.AccessibleName = "Cancel active signature request"
        Me.btnCancelSignatureRequest.AutoSize = True
        Me.btnCancelSignatureRequest.BackColor = System.Drawing.Color.White
        Me.btnCancelSignatureRequest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancelSignatureRequest.ForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(27, Byte), Integer), CType(CType(27, Byte), Integer))
        Me.btnCancelSignatureRequest.Location = New System.Drawing.Point(93, 6)
        Me.btnCancelSignatureRequest.MinimumSize = New System.Drawing.Size(68, 40)
        Me.btnCancelSignatureRequest.Name = "btnCancelSignatureRequest"
        Me.btnCancelSignatureRequest.Size = New System.Drawing.Size(68, 40)
        Me.btnCancelSignatureRequest.TabIndex = 1
        Me.btnCancelSignatureRequest.Text = "Cancel"
        Me.btnCancelSignatureRequest.UseVisualStyleBackColor = False
        '
        'btnViewSignedPdf
        '
        Me.btnViewSignedPdf.AccessibleName = "Open signed PDF"
        Me.btnViewSignedPdf.AutoSize = True
        Me.btnViewSignedPdf.BackColor = System.Drawing.Color.White
        Me.btnViewSignedPdf.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnViewSignedPdf.Location = New System.Drawing.Point(167, 6)
        Me.btnViewSignedPdf.MinimumSize = New System.Drawing.Size(82, 40)
        Me.btnViewSignedPdf.Name = "btnViewSignedPdf"
        Me.btnViewSignedPdf.Size = New System.Drawing.Size(82, 40)
        Me.btnViewSignedPdf.TabIndex = 2
        Me.btnViewSignedPdf.Text = "View PDF"
        Me.btnViewSignedPdf.UseVisualStyleBackColor = False
        '
        'consentCard
        '
        Me.consentCard.AccessibleName = "Consent type"
        Me.consentCard.BackColor = System.Drawing.Color.White
        Me.consentCard.BodyBackColor = System.Drawing.Color.White
        '
        'consentCard.BodyPanel
        '
        Me.consentCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.consentCard.BodyPanel.Controls.Add(Me.GroupBox2)
        Me.consentCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.consentCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.consentCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.consentCard.BodyPanel.Name = "contentPanel"
        Me.consentCard.BodyPanel.Size = New System.Drawing.Size(1033, 50)
        Me.consentCard.BodyPanel.TabIndex = 1
        Me.consentCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.consentCard.CardBackColor = System.Drawing.Color.White
        Me.contentGrid.SetColumnSpan(Me.consentCard, 12)
        Me.consentCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.consentCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.consentCard.Location = New System.Drawing.Point(6, 360)
        Me.consentCard.Margin = New System.Windows.Forms.Padding(6, 0, 6, 6)
        Me.consentCard.Name = "consentCard"
        Me.consentCard.Size = New System.Drawing.Size(1047, 94)
        Me.consentCard.TabIndex = 3
        Me.consentCard.Title = "Consent Type"
        Me.consentCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.consentFlow)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.Size = New System.Drawing.Size(1033, 50)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'consentFlow
        '
        Me.consentFlow.AutoScroll = True
        Me.consentFlow.Controls.Add(Me.rd_surgical_procedure)
        Me.consentFlow.Controls.Add(Me.rd_invasive_procedure)
        Me.consentFlow.Controls.Add(Me.rd_high_risk_treatment)
        Me.consentFlow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.consentFlow.Location = New System.Drawing.Point(0, 15)
        Me.consentFlow.Margin = New System.Windows.Forms.Padding(0)
        Me.consentFlow.Name = "consentFlow"
        Me.consentFlow.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.consentFlow.Size = New System.Drawing.Size(1033, 35)
        Me.consentFlow.TabIndex = 0
        '
        'rd_surgical_procedure
        '
        Me.rd_surgical_procedure.AccessibleName = "Surgical procedure consent"
        Me.rd_surgical_procedure.AutoSize = True
        Me.rd_surgical_procedure.Checked = True
        Me.rd_surgical_procedure.Location = New System.Drawing.Point(12, 7)
        Me.rd_surgical_procedure.Margin = New System.Windows.Forms.Padding(8, 5, 28, 5)
        Me.rd_surgical_procedure.Name = "rd_surgical_procedure"
        Me.rd_surgical_procedure.Size = New System.Drawing.Size(126, 18)
        Me.rd_surgical_procedure.TabIndex = 3
        Me.rd_surgical_procedure.TabStop = True
        Me.rd_surgical_procedure.Text = "Surgical Procedure"
        Me.rd_surgical_procedure.UseVisualStyleBackColor = True
        '
        'rd_invasive_procedure
        '
        Me.rd_invasive_procedure.AccessibleName = "Invasive procedure consent"
        Me.rd_invasive_procedure.AutoSize = True
        Me.rd_invasive_procedure.Location = New System.Drawing.Point(174, 7)
        Me.rd_invasive_procedure.Margin = New System.Windows.Forms.Padding(8, 5, 28, 5)
        Me.rd_invasive_procedure.Name = "rd_invasive_procedure"
        Me.rd_invasive_procedure.Size = New System.Drawing.Size(128, 18)
        Me.rd_invasive_procedure.TabIndex = 4
        Me.rd_invasive_procedure.Text = "Invasive Procedure"
        Me.rd_invasive_procedure.UseVisualStyleBackColor = True
        '
        'rd_high_risk_treatment
        '
        Me.rd_high_risk_treatment.AccessibleName = "High-risk treatment consent"
        Me.rd_high_risk_treatment.AutoSize = True
        Me.rd_high_risk_treatment.Location = New System.Drawing.Point(338, 7)
        Me.rd_high_risk_treatment.Margin = New System.Windows.Forms.Padding(8, 5, 28, 5)
        Me.rd_high_risk_treatment.Name = "rd_high_risk_treatment"
        Me.rd_high_risk_treatment.Size = New System.Drawing.Size(136, 18)
        Me.rd_high_risk_treatment.TabIndex = 5
        Me.rd_high_risk_treatment.Text = "High-Risk Treatment"
        Me.rd_high_risk_treatment.UseVisualStyleBackColor = True
        '
        'treatmentCard
        '
        Me.treatmentCard.AccessibleName = "Treatment details"
        Me.treatmentCard.BackColor = System.Drawing.Color.White
        Me.treatmentCard.BodyBackColor = System.Drawing.Color.White
        '
        'treatmentCard.BodyPanel
        '
        Me.treatmentCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.treatmentCard.BodyPanel.Controls.Add(Me.treatmentGrid)
        Me.treatmentCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treatmentCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.treatmentCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.treatmentCard.BodyPanel.Name = "contentPanel"
        Me.treatmentCard.BodyPanel.Size = New System.Drawing.Size(1033, 170)
        Me.treatmentCard.BodyPanel.TabIndex = 1
        Me.treatmentCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.treatmentCard.CardBackColor = System.Drawing.Color.White
        Me.contentGrid.SetColumnSpan(Me.treatmentCard, 12)
        Me.treatmentCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treatmentCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.treatmentCard.Location = New System.Drawing.Point(6, 460)
        Me.treatmentCard.Margin = New System.Windows.Forms.Padding(6, 0, 6, 6)
        Me.treatmentCard.Name = "treatmentCard"
        Me.treatmentCard.Size = New System.Drawing.Size(1047, 214)
        Me.treatmentCard.TabIndex = 4
        Me.treatmentCard.Title = "Treatment Details"
        Me.treatmentCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'treatmentGrid
        '
        Me.treatmentGrid.ColumnCount = 12
        Me.treatmentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.treatmentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.treatmentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.treatmentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.treatmentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.treatmentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.treatmentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.treatmentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.treatmentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.treatmentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.treatmentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.treatmentGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.treatmentGrid.Controls.Add(Me.Label5, 0, 0)
        Me.treatmentGrid.Controls.Add(Me.txt_potential_benefits, 2, 0)
        Me.treatmentGrid.Controls.Add(Me.Label6, 0, 1)
        Me.treatmentGrid.Controls.Add(Me.txt_possible_alternatives, 2, 1)
        Me.treatmentGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treatmentGrid.Location = New System.Drawing.Point(0, 0)
        Me.treatmentGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.treatmentGrid.Name = "treatmentGrid"
        Me.treatmentGrid.RowCount = 2
        Me.treatmentGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.treatmentGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.treatmentGrid.Size = New System.Drawing.Size(1033, 170)
        Me.treatmentGrid.TabIndex = 0
        '
        'Label5
        '
        Me.treatmentGrid.SetColumnSpan(Me.Label5, 2)
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(166, 85)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Potential Benefits"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_potential_benefits
        '
        Me.txt_potential_benefits.AcceptsReturn = True
        Me.txt_potential_benefits.AccessibleName = "Potential treatment benefits"
        Me.treatmentGrid.SetColumnSpan(Me.txt_potential_benefits, 10)
        Me.txt_potential_benefits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_potential_benefits.Location = New System.Drawing.Point(176, 6)
        Me.txt_potential_benefits.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txt_potential_benefits.Multiline = True
        Me.txt_potential_benefits.Name = "txt_potential_benefits"
        Me.txt_potential_benefits.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_potential_benefits.Size = New System.Drawing.Size(853, 73)
        Me.txt_potential_benefits.TabIndex = 6
        '
        'Label6
        '
        Me.treatmentGrid.SetColumnSpan(Me.Label6, 2)
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(3, 85)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(166, 85)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Possible Alternatives"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_possible_alternatives
        '
        Me.txt_possible_alternatives.AcceptsReturn = True
        Me.txt_possible_alternatives.AccessibleName = "Possible treatment alternatives"
        Me.treatmentGrid.SetColumnSpan(Me.txt_possible_alternatives, 10)
        Me.txt_possible_alternatives.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_possible_alternatives.Location = New System.Drawing.Point(176, 91)
        Me.txt_possible_alternatives.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txt_possible_alternatives.Multiline = True
        Me.txt_possible_alternatives.Name = "txt_possible_alternatives"
        Me.txt_possible_alternatives.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_possible_alternatives.Size = New System.Drawing.Size(853, 73)
        Me.txt_possible_alternatives.TabIndex = 7
        '
        'guardianCard
        '
        Me.guardianCard.AccessibleName = "Guardian details"
        Me.guardianCard.BackColor = System.Drawing.Color.White
        Me.guardianCard.BodyBackColor = System.Drawing.Color.White
        '
        'guardianCard.BodyPanel
        '
        Me.guardianCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.guardianCard.BodyPanel.Controls.Add(Me.guardianGrid)
        Me.guardianCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.guardianCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.guardianCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.guardianCard.BodyPanel.Name = "contentPanel"
        Me.guardianCard.BodyPanel.Size = New System.Drawing.Size(1033, 50)
        Me.guardianCard.BodyPanel.TabIndex = 1
        Me.guardianCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.guardianCard.CardBackColor = System.Drawing.Color.White
        Me.contentGrid.SetColumnSpan(Me.guardianCard, 12)
        Me.guardianCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.guardianCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.guardianCard.Location = New System.Drawing.Point(6, 680)
        Me.guardianCard.Margin = New System.Windows.Forms.Padding(6, 0, 6, 6)
        Me.guardianCard.Name = "guardianCard"
        Me.guardianCard.Size = New System.Drawing.Size(1047, 94)
        Me.guardianCard.TabIndex = 5
        Me.guardianCard.Title = "Guardian (When Applicable)"
        Me.guardianCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'guardianGrid
        '
        Me.guardianGrid.ColumnCount = 12
        Me.guardianGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.guardianGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.guardianGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.guardianGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.guardianGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.guardianGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.guardianGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.guardianGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.guardianGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.guardianGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.guardianGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.guardianGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.guardianGrid.Controls.Add(Me.Label7, 0, 0)
        Me.guardianGrid.Controls.Add(Me.txt_guardian_name, 2, 0)
        Me.guardianGrid.Controls.Add(Me.Label9, 6, 0)
        Me.guardianGrid.Controls.Add(Me.txt_relation_to_patient, 8, 0)
        Me.guardianGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.guardianGrid.Location = New System.Drawing.Point(0, 0)
        Me.guardianGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.guardianGrid.Name = "guardianGrid"
        Me.guardianGrid.RowCount = 1
        Me.guardianGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.guardianGrid.Size = New System.Drawing.Size(1033, 50)
        Me.guardianGrid.TabIndex = 0
        '
        'Label7
        '
        Me.guardianGrid.SetColumnSpan(Me.Label7, 2)
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(3, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(166, 50)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Guardian Name"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_guardian_name
        '
        Me.txt_guardian_name.AccessibleName = "Guardian name"
        Me.guardianGrid.SetColumnSpan(Me.txt_guardian_name, 4)
        Me.txt_guardian_name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_guardian_name.Location = New System.Drawing.Point(176, 12)
        Me.txt_guardian_name.Margin = New System.Windows.Forms.Padding(4, 12, 4, 8)
        Me.txt_guardian_name.Name = "txt_guardian_name"
        Me.txt_guardian_name.Size = New System.Drawing.Size(336, 22)
        Me.txt_guardian_name.TabIndex = 8
        '
        'Label9
        '
        Me.guardianGrid.SetColumnSpan(Me.Label9, 2)
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Location = New System.Drawing.Point(519, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(166, 50)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Relation to Patient"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_relation_to_patient
        '
        Me.txt_relation_to_patient.AccessibleName = "Guardian relation to patient"
        Me.guardianGrid.SetColumnSpan(Me.txt_relation_to_patient, 4)
        Me.txt_relation_to_patient.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_relation_to_patient.Location = New System.Drawing.Point(692, 12)
        Me.txt_relation_to_patient.Margin = New System.Windows.Forms.Padding(4, 12, 4, 8)
        Me.txt_relation_to_patient.Name = "txt_relation_to_patient"
        Me.txt_relation_to_patient.Size = New System.Drawing.Size(337, 22)
        Me.txt_relation_to_patient.TabIndex = 9
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider1.ContainerControl = Me
        '
        'frm_Informed_Consent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1100, 820)
        Me.Controls.Add(Me.mainLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(980, 720)
        Me.Name = "frm_Informed_Consent"
        Me.Text = "Informed Consent"
        Me.mainLayout.ResumeLayout(False)
        Me.mainLayout.PerformLayout()
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.actionBar.RightPanel.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.closeToolStrip.ResumeLayout(False)
        Me.closeToolStrip.PerformLayout()
        Me.validationBanner.ResumeLayout(False)
        Me.validationBanner.PerformLayout()
        Me.contentHost.ResumeLayout(False)
        Me.contentHost.PerformLayout()
        Me.contentGrid.ResumeLayout(False)
        Me.documentCard.BodyPanel.ResumeLayout(False)
        Me.documentGrid.ResumeLayout(False)
        Me.documentGrid.PerformLayout()
        Me.patientCard.BodyPanel.ResumeLayout(False)
        Me.patientGrid.ResumeLayout(False)
        Me.patientGrid.PerformLayout()
        Me.signatureCard.BodyPanel.ResumeLayout(False)
        Me.signatureGrid.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.signatureActions.ResumeLayout(False)
        Me.signatureActions.PerformLayout()
        Me.consentCard.BodyPanel.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.consentFlow.ResumeLayout(False)
        Me.consentFlow.PerformLayout()
        Me.treatmentCard.BodyPanel.ResumeLayout(False)
        Me.treatmentGrid.ResumeLayout(False)
        Me.treatmentGrid.PerformLayout()
        Me.guardianCard.BodyPanel.ResumeLayout(False)
        Me.guardianGrid.ResumeLayout(False)
        Me.guardianGrid.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
