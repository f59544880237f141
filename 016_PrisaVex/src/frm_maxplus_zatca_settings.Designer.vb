Partial Class frm_maxplus_zatca_settings
    Inherits MyFrmStyle

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.mainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.headerPanel = New System.Windows.Forms.Panel()
        Me.lblSubTitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.companySummaryPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblCompanySummaryName = New System.Windows.Forms.Label()
        Me.lblCompanySummaryVat = New System.Windows.Forms.Label()
        Me.lblCompanySummaryCr = New System.Windows.Forms.Label()
        Me.lblCompanySummaryCity = New System.Windows.Forms.Label()
        Me.lblCompanySummaryAddress = New System.Windows.Forms.Label()
        Me.contentTabs = New System.Windows.Forms.TabControl()
        Me.tabRegistration = New System.Windows.Forms.TabPage()
        Me.detailLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.grpRegistration = New System.Windows.Forms.GroupBox()
        Me.registrationFieldsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbRegistrationMode = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.cmbEnvironment = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.otpPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.txtOtp = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.lnkFatooraOtp = New System.Windows.Forms.LinkLabel()
        Me.txtDeviceName = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.cmbDeviceType = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.cmbOnboardingInvoiceType = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.txtOnboardingEmail = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txtBusinessCategory = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txtEgsSerialManufacturer = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txtEgsSerialModel = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txtEgsSerialDeviceSerial = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.grpCompanyRegistration = New System.Windows.Forms.GroupBox()
        Me.companyValuesLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCommonNameDisplay = New System.Windows.Forms.Label()
        Me.lblOrganizationUnitNameDisplay = New System.Windows.Forms.Label()
        Me.lblRegisteredAddressDisplay = New System.Windows.Forms.Label()
        Me.lblEgsUnitUuidDisplay = New System.Windows.Forms.Label()
        Me.tabConnection = New System.Windows.Forms.TabPage()
        Me.connectionPageLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.grpConnection = New System.Windows.Forms.GroupBox()
        Me.connectionFieldsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.txtProfileName = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtBaseUrl = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.btnDefaultApiUrl = New System.Windows.Forms.Button()
        Me.txtIpAllowlist = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.grpCredentials = New System.Windows.Forms.GroupBox()
        Me.credentialsFieldsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.txtDeviceIdentity = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txtClientId = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.lblSecretMask = New System.Windows.Forms.Label()
        Me.tabProcessing = New System.Windows.Forms.TabPage()
        Me.processingPageLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.grpProcessingMode = New System.Windows.Forms.GroupBox()
        Me.processingOptionsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.chkAuto = New System.Windows.Forms.CheckBox()
        Me.chkAllowHttp = New System.Windows.Forms.CheckBox()
        Me.grpProcessingSettings = New System.Windows.Forms.GroupBox()
        Me.processingFieldsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.nudPoll = New MaxBootstrapWinFormsControls.usrBsNumericField()
        Me.nudBatch = New MaxBootstrapWinFormsControls.usrBsNumericField()
        Me.nudTimeout = New MaxBootstrapWinFormsControls.usrBsNumericField()
        Me.nudRetryCount = New MaxBootstrapWinFormsControls.usrBsNumericField()
        Me.nudRetryDelay = New MaxBootstrapWinFormsControls.usrBsNumericField()
        Me.lblProcessingHint = New System.Windows.Forms.Label()
        Me.grpMaintenance = New System.Windows.Forms.GroupBox()
        Me.maintenanceLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblMaintenanceInfo = New System.Windows.Forms.Label()
        Me.btnDeleteDevice = New System.Windows.Forms.Button()
        Me._tabArtifacts = New System.Windows.Forms.TabPage()
        Me.artifactPageLayout = New System.Windows.Forms.TableLayoutPanel()
        Me._txtArtifactPath = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.artifactPathActions = New System.Windows.Forms.FlowLayoutPanel()
        Me._btnArtifactBrowse = New System.Windows.Forms.Button()
        Me._btnArtifactValidate = New System.Windows.Forms.Button()
        Me._btnArtifactResetDefault = New System.Windows.Forms.Button()
        Me._btnArtifactOpen = New System.Windows.Forms.Button()
        Me.artifactArchiveActions = New System.Windows.Forms.FlowLayoutPanel()
        Me._btnArtifactPreviewExisting = New System.Windows.Forms.Button()
        Me._btnArtifactArchiveExisting = New System.Windows.Forms.Button()
        Me._lblArtifactStatus = New System.Windows.Forms.Label()
        Me.actionsPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.statusStrip = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.compatibilityPanel = New System.Windows.Forms.Panel()
        Me.txtSourceToken = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txtCommonName = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txtRegisteredAddress = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txtOrganizationUnitName = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txtEgsUnitUuid = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txtSecret = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.btnResetDevice = New System.Windows.Forms.Button()
        Me.lblPoll = New System.Windows.Forms.Label()
        Me.lblBatch = New System.Windows.Forms.Label()
        Me.lblRetryCount = New System.Windows.Forms.Label()
        Me.lblRetryDelay = New System.Windows.Forms.Label()
        Me.lblTimeout = New System.Windows.Forms.Label()
        Me.mainLayout.SuspendLayout()
        Me.headerPanel.SuspendLayout()
        Me.companySummaryPanel.SuspendLayout()
        Me.contentTabs.SuspendLayout()
        Me.tabRegistration.SuspendLayout()
        Me.detailLayout.SuspendLayout()
        Me.grpRegistration.SuspendLayout()
        Me.registrationFieldsLayout.SuspendLayout()
        Me.otpPanel.SuspendLayout()
        Me.grpCompanyRegistration.SuspendLayout()
        Me.companyValuesLayout.SuspendLayout()
        Me.tabConnection.SuspendLayout()
        Me.connectionPageLayout.SuspendLayout()
        Me.grpConnection.SuspendLayout()
        Me.connectionFieldsLayout.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpCredentials.SuspendLayout()
        Me.credentialsFieldsLayout.SuspendLayout()
        Me.tabProcessing.SuspendLayout()
        Me.processingPageLayout.SuspendLayout()
        Me.grpProcessingMode.SuspendLayout()
        Me.processingOptionsLayout.SuspendLayout()
        Me.grpProcessingSettings.SuspendLayout()
        Me.processingFieldsLayout.SuspendLayout()
        Me.grpMaintenance.SuspendLayout()
        Me.maintenanceLayout.SuspendLayout()
        Me._tabArtifacts.SuspendLayout()
        Me.artifactPageLayout.SuspendLayout()
        Me.artifactPathActions.SuspendLayout()
        Me.artifactArchiveActions.SuspendLayout()
        Me.actionsPanel.SuspendLayout()
        Me.statusStrip.SuspendLayout()
        Me.compatibilityPanel.SuspendLayout()
        CType(Me.nudPoll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBatch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRetryCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRetryDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mainLayout
        '
        Me.mainLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.mainLayout.ColumnCount = 1
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Controls.Add(Me.headerPanel, 0, 0)
        Me.mainLayout.Controls.Add(Me.companySummaryPanel, 0, 1)
        Me.mainLayout.Controls.Add(Me.contentTabs, 0, 2)
        Me.mainLayout.Controls.Add(Me.actionsPanel, 0, 3)
        Me.mainLayout.Controls.Add(Me.statusStrip, 0, 4)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(0, 0)
        Me.mainLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.Padding = New System.Windows.Forms.Padding(8)
        Me.mainLayout.RowCount = 5
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.mainLayout.Size = New System.Drawing.Size(1180, 780)
        Me.mainLayout.TabIndex = 0
        '
        'headerPanel
        '
        Me.headerPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(16, Byte), Integer), CType(CType(42, Byte), Integer), CType(CType(67, Byte), Integer))
        Me.headerPanel.Controls.Add(Me.lblSubTitle)
        Me.headerPanel.Controls.Add(Me.lblTitle)
        Me.headerPanel.Controls.Add(Me.btnRegister)
        Me.headerPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.headerPanel.Location = New System.Drawing.Point(8, 8)
        Me.headerPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.headerPanel.Name = "headerPanel"
        Me.headerPanel.Size = New System.Drawing.Size(1164, 64)
        Me.headerPanel.TabIndex = 0
        '
        'lblSubTitle
        '
        Me.lblSubTitle.AutoEllipsis = True
        Me.lblSubTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.lblSubTitle.Location = New System.Drawing.Point(17, 38)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(780, 18)
        Me.lblSubTitle.TabIndex = 1
        Me.lblSubTitle.Text = "Company data, device onboarding, credentials, and processing settings."
        Me.lblSubTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(14, 7)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(261, 30)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Max Plus ZATCA Settings"
        '
        'btnRegister
        '
        Me.btnRegister.BackColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnRegister.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRegister.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnRegister.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRegister.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnRegister.ForeColor = System.Drawing.Color.White
        Me.btnRegister.Location = New System.Drawing.Point(964, 14)
        Me.btnRegister.MinimumSize = New System.Drawing.Size(184, 36)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(184, 36)
        Me.btnRegister.TabIndex = 2
        Me.btnRegister.Text = "Send Registration"
        Me.btnRegister.UseVisualStyleBackColor = False
        '
        'companySummaryPanel
        '
        Me.companySummaryPanel.AutoScroll = True
        Me.companySummaryPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.companySummaryPanel.Controls.Add(Me.lblCompanySummaryName)
        Me.companySummaryPanel.Controls.Add(Me.lblCompanySummaryVat)
        Me.companySummaryPanel.Controls.Add(Me.lblCompanySummaryCr)
        Me.companySummaryPanel.Controls.Add(Me.lblCompanySummaryCity)
        Me.companySummaryPanel.Controls.Add(Me.lblCompanySummaryAddress)
        Me.companySummaryPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.companySummaryPanel.Location = New System.Drawing.Point(8, 72)
        Me.companySummaryPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.companySummaryPanel.Name = "companySummaryPanel"
        Me.companySummaryPanel.Padding = New System.Windows.Forms.Padding(8, 7, 8, 1)
        Me.companySummaryPanel.Size = New System.Drawing.Size(1164, 48)
        Me.companySummaryPanel.TabIndex = 1
        Me.companySummaryPanel.WrapContents = False
        '
        'lblCompanySummaryName
        '
        Me.lblCompanySummaryName.AutoSize = True
        Me.lblCompanySummaryName.BackColor = System.Drawing.Color.White
        Me.lblCompanySummaryName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCompanySummaryName.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblCompanySummaryName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.lblCompanySummaryName.Location = New System.Drawing.Point(8, 7)
        Me.lblCompanySummaryName.Margin = New System.Windows.Forms.Padding(0, 0, 6, 6)
        Me.lblCompanySummaryName.Name = "lblCompanySummaryName"
        Me.lblCompanySummaryName.Padding = New System.Windows.Forms.Padding(7, 3, 7, 3)
        Me.lblCompanySummaryName.Size = New System.Drawing.Size(79, 21)
        Me.lblCompanySummaryName.TabIndex = 0
        Me.lblCompanySummaryName.Text = "Company: -"
        '
        'lblCompanySummaryVat
        '
        Me.lblCompanySummaryVat.AutoSize = True
        Me.lblCompanySummaryVat.BackColor = System.Drawing.Color.White
        Me.lblCompanySummaryVat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCompanySummaryVat.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblCompanySummaryVat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.lblCompanySummaryVat.Location = New System.Drawing.Point(93, 7)
        Me.lblCompanySummaryVat.Margin = New System.Windows.Forms.Padding(0, 0, 6, 6)
        Me.lblCompanySummaryVat.Name = "lblCompanySummaryVat"
        Me.lblCompanySummaryVat.Padding = New System.Windows.Forms.Padding(7, 3, 7, 3)
        Me.lblCompanySummaryVat.Size = New System.Drawing.Size(53, 21)
        Me.lblCompanySummaryVat.TabIndex = 1
        Me.lblCompanySummaryVat.Text = "VAT: -"
        '
        'lblCompanySummaryCr
        '
        Me.lblCompanySummaryCr.AutoSize = True
        Me.lblCompanySummaryCr.BackColor = System.Drawing.Color.White
        Me.lblCompanySummaryCr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCompanySummaryCr.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblCompanySummaryCr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.lblCompanySummaryCr.Location = New System.Drawing.Point(152, 7)
        Me.lblCompanySummaryCr.Margin = New System.Windows.Forms.Padding(0, 0, 6, 6)
        Me.lblCompanySummaryCr.Name = "lblCompanySummaryCr"
        Me.lblCompanySummaryCr.Padding = New System.Windows.Forms.Padding(7, 3, 7, 3)
        Me.lblCompanySummaryCr.Size = New System.Drawing.Size(48, 21)
        Me.lblCompanySummaryCr.TabIndex = 2
        Me.lblCompanySummaryCr.Text = "CR: -"
        '
        'lblCompanySummaryCity
        '
        Me.lblCompanySummaryCity.AutoSize = True
        Me.lblCompanySummaryCity.BackColor = System.Drawing.Color.White
        Me.lblCompanySummaryCity.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCompanySummaryCity.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblCompanySummaryCity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.lblCompanySummaryCity.Location = New System.Drawing.Point(206, 7)
        Me.lblCompanySummaryCity.Margin = New System.Windows.Forms.Padding(0, 0, 6, 6)
        Me.lblCompanySummaryCity.Name = "lblCompanySummaryCity"
        Me.lblCompanySummaryCity.Padding = New System.Windows.Forms.Padding(7, 3, 7, 3)
        Me.lblCompanySummaryCity.Size = New System.Drawing.Size(53, 21)
        Me.lblCompanySummaryCity.TabIndex = 3
        Me.lblCompanySummaryCity.Text = "City: -"
        '
        'lblCompanySummaryAddress
        '
        Me.lblCompanySummaryAddress.AutoSize = True
        Me.lblCompanySummaryAddress.BackColor = System.Drawing.Color.White
        Me.lblCompanySummaryAddress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCompanySummaryAddress.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblCompanySummaryAddress.ForeColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.lblCompanySummaryAddress.Location = New System.Drawing.Point(265, 7)
        Me.lblCompanySummaryAddress.Margin = New System.Windows.Forms.Padding(0, 0, 6, 6)
        Me.lblCompanySummaryAddress.Name = "lblCompanySummaryAddress"
        Me.lblCompanySummaryAddress.Padding = New System.Windows.Forms.Padding(7, 3, 7, 3)
        Me.lblCompanySummaryAddress.Size = New System.Drawing.Size(73, 21)
        Me.lblCompanySummaryAddress.TabIndex = 4
        Me.lblCompanySummaryAddress.Text = "Address: -"
        '
        'contentTabs
        '
        Me.contentTabs.Controls.Add(Me.tabRegistration)
        Me.contentTabs.Controls.Add(Me.tabConnection)
        Me.contentTabs.Controls.Add(Me.tabProcessing)
        Me.contentTabs.Controls.Add(Me._tabArtifacts)
        Me.contentTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.contentTabs.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.contentTabs.Location = New System.Drawing.Point(8, 120)
        Me.contentTabs.Margin = New System.Windows.Forms.Padding(0)
        Me.contentTabs.Name = "contentTabs"
        Me.contentTabs.Padding = New System.Drawing.Point(12, 5)
        Me.contentTabs.SelectedIndex = 0
        Me.contentTabs.Size = New System.Drawing.Size(1164, 576)
        Me.contentTabs.TabIndex = 2
        '
        'tabRegistration
        '
        Me.tabRegistration.BackColor = System.Drawing.Color.White
        Me.tabRegistration.Controls.Add(Me.detailLayout)
        Me.tabRegistration.Location = New System.Drawing.Point(4, 28)
        Me.tabRegistration.Name = "tabRegistration"
        Me.tabRegistration.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRegistration.Size = New System.Drawing.Size(1156, 544)
        Me.tabRegistration.TabIndex = 0
        Me.tabRegistration.Text = "Registration"
        '
        'detailLayout
        '
        Me.detailLayout.AutoScroll = True
        Me.detailLayout.BackColor = System.Drawing.Color.White
        Me.detailLayout.ColumnCount = 1
        Me.detailLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.detailLayout.Controls.Add(Me.grpRegistration, 0, 0)
        Me.detailLayout.Controls.Add(Me.grpCompanyRegistration, 0, 1)
        Me.detailLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.detailLayout.Location = New System.Drawing.Point(3, 3)
        Me.detailLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.detailLayout.Name = "detailLayout"
        Me.detailLayout.Padding = New System.Windows.Forms.Padding(10)
        Me.detailLayout.RowCount = 3
        Me.detailLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 278.0!))
        Me.detailLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 164.0!))
        Me.detailLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.detailLayout.Size = New System.Drawing.Size(1150, 538)
        Me.detailLayout.TabIndex = 0
        '
        'grpRegistration
        '
        Me.grpRegistration.BackColor = System.Drawing.Color.White
        Me.grpRegistration.Controls.Add(Me.registrationFieldsLayout)
        Me.grpRegistration.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpRegistration.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.grpRegistration.ForeColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.grpRegistration.Location = New System.Drawing.Point(10, 10)
        Me.grpRegistration.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.grpRegistration.Name = "grpRegistration"
        Me.grpRegistration.Padding = New System.Windows.Forms.Padding(10, 8, 10, 10)
        Me.grpRegistration.Size = New System.Drawing.Size(1130, 270)
        Me.grpRegistration.TabIndex = 0
        Me.grpRegistration.TabStop = False
        Me.grpRegistration.Text = "Device registration"
        '
        'registrationFieldsLayout
        '
        Me.registrationFieldsLayout.ColumnCount = 4
        Me.registrationFieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.registrationFieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.registrationFieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.registrationFieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.registrationFieldsLayout.Controls.Add(Me.cmbRegistrationMode, 0, 0)
        Me.registrationFieldsLayout.Controls.Add(Me.cmbEnvironment, 1, 0)
        Me.registrationFieldsLayout.Controls.Add(Me.otpPanel, 2, 0)
        Me.registrationFieldsLayout.Controls.Add(Me.txtDeviceName, 0, 1)
        Me.registrationFieldsLayout.Controls.Add(Me.cmbDeviceType, 2, 1)
        Me.registrationFieldsLayout.Controls.Add(Me.cmbOnboardingInvoiceType, 3, 1)
        Me.registrationFieldsLayout.Controls.Add(Me.txtOnboardingEmail, 0, 2)
        Me.registrationFieldsLayout.Controls.Add(Me.txtBusinessCategory, 2, 2)
        Me.registrationFieldsLayout.Controls.Add(Me.txtEgsSerialManufacturer, 0, 3)
        Me.registrationFieldsLayout.Controls.Add(Me.txtEgsSerialModel, 1, 3)
        Me.registrationFieldsLayout.Controls.Add(Me.txtEgsSerialDeviceSerial, 2, 3)
        Me.registrationFieldsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.registrationFieldsLayout.Location = New System.Drawing.Point(10, 24)
        Me.registrationFieldsLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.registrationFieldsLayout.Name = "registrationFieldsLayout"
        Me.registrationFieldsLayout.RowCount = 4
        Me.registrationFieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.registrationFieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.registrationFieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.registrationFieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.registrationFieldsLayout.Size = New System.Drawing.Size(1110, 236)
        Me.registrationFieldsLayout.TabIndex = 0
        '
        'cmbRegistrationMode
        '
        Me.cmbRegistrationMode.BackColor = System.Drawing.Color.White
        Me.cmbRegistrationMode.Caption = "Mode *"
        Me.cmbRegistrationMode.DataSource = Nothing
        Me.cmbRegistrationMode.DisplayMember = ""
        Me.cmbRegistrationMode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbRegistrationMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRegistrationMode.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmbRegistrationMode.FormattingEnabled = True
        Me.cmbRegistrationMode.Location = New System.Drawing.Point(3, 3)
        Me.cmbRegistrationMode.Margin = New System.Windows.Forms.Padding(3)
        Me.cmbRegistrationMode.Name = "cmbRegistrationMode"
        Me.cmbRegistrationMode.SelectedIndex = -1
        Me.cmbRegistrationMode.SelectedItem = Nothing
        Me.cmbRegistrationMode.SelectedValue = Nothing
        Me.cmbRegistrationMode.Size = New System.Drawing.Size(271, 52)
        Me.cmbRegistrationMode.TabIndex = 0
        Me.cmbRegistrationMode.ValueMember = ""
        '
        'cmbEnvironment
        '
        Me.cmbEnvironment.BackColor = System.Drawing.Color.White
        Me.cmbEnvironment.Caption = "Environment *"
        Me.cmbEnvironment.DataSource = Nothing
        Me.cmbEnvironment.DisplayMember = ""
        Me.cmbEnvironment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbEnvironment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEnvironment.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmbEnvironment.FormattingEnabled = True
        Me.cmbEnvironment.Location = New System.Drawing.Point(280, 3)
        Me.cmbEnvironment.Margin = New System.Windows.Forms.Padding(3)
        Me.cmbEnvironment.Name = "cmbEnvironment"
        Me.cmbEnvironment.SelectedIndex = -1
        Me.cmbEnvironment.SelectedItem = Nothing
        Me.cmbEnvironment.SelectedValue = Nothing
        Me.cmbEnvironment.Size = New System.Drawing.Size(271, 52)
        Me.cmbEnvironment.TabIndex = 1
        Me.cmbEnvironment.ValueMember = ""
        '
        'otpPanel
        '
        Me.otpPanel.ColumnCount = 2
        Me.registrationFieldsLayout.SetColumnSpan(Me.otpPanel, 2)
        Me.otpPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.otpPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 88.0!))
        Me.otpPanel.Controls.Add(Me.txtOtp, 0, 0)
        Me.otpPanel.Controls.Add(Me.lnkFatooraOtp, 1, 0)
        Me.otpPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.otpPanel.Location = New System.Drawing.Point(558, 3)
        Me.otpPanel.Margin = New System.Windows.Forms.Padding(3)
        Me.otpPanel.Name = "otpPanel"
        Me.otpPanel.RowCount = 1
        Me.otpPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.otpPanel.Size = New System.Drawing.Size(549, 52)
        Me.otpPanel.TabIndex = 2
        '
        'txtOtp
        '
        Me.txtOtp.BackColor = System.Drawing.Color.White
        Me.txtOtp.Caption = "FATOORA OTP *"
        Me.txtOtp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOtp.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtOtp.Location = New System.Drawing.Point(0, 0)
        Me.txtOtp.Margin = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.txtOtp.Multiline = False
        Me.txtOtp.Name = "txtOtp"
        Me.txtOtp.ReadOnly = False
        Me.txtOtp.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtOtp.Size = New System.Drawing.Size(461, 52)
        Me.txtOtp.TabIndex = 0
        Me.txtOtp.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtOtp.UseSystemPasswordChar = False
        '
        'lnkFatooraOtp
        '
        Me.lnkFatooraOtp.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkFatooraOtp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lnkFatooraOtp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lnkFatooraOtp.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold)
        Me.lnkFatooraOtp.LinkColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lnkFatooraOtp.Location = New System.Drawing.Point(465, 0)
        Me.lnkFatooraOtp.Margin = New System.Windows.Forms.Padding(0)
        Me.lnkFatooraOtp.Name = "lnkFatooraOtp"
        Me.lnkFatooraOtp.Size = New System.Drawing.Size(84, 52)
        Me.lnkFatooraOtp.TabIndex = 1
        Me.lnkFatooraOtp.TabStop = True
        Me.lnkFatooraOtp.Text = "Get OTP"
        Me.lnkFatooraOtp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDeviceName
        '
        Me.txtDeviceName.BackColor = System.Drawing.Color.White
        Me.txtDeviceName.Caption = "Device name *"
        Me.registrationFieldsLayout.SetColumnSpan(Me.txtDeviceName, 2)
        Me.txtDeviceName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDeviceName.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtDeviceName.Location = New System.Drawing.Point(3, 61)
        Me.txtDeviceName.Margin = New System.Windows.Forms.Padding(3)
        Me.txtDeviceName.Multiline = False
        Me.txtDeviceName.Name = "txtDeviceName"
        Me.txtDeviceName.ReadOnly = False
        Me.txtDeviceName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtDeviceName.Size = New System.Drawing.Size(549, 52)
        Me.txtDeviceName.TabIndex = 3
        Me.txtDeviceName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDeviceName.UseSystemPasswordChar = False
        '
        'cmbDeviceType
        '
        Me.cmbDeviceType.BackColor = System.Drawing.Color.White
        Me.cmbDeviceType.Caption = "Device type *"
        Me.cmbDeviceType.DataSource = Nothing
        Me.cmbDeviceType.DisplayMember = ""
        Me.cmbDeviceType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbDeviceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDeviceType.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmbDeviceType.FormattingEnabled = True
        Me.cmbDeviceType.Location = New System.Drawing.Point(558, 61)
        Me.cmbDeviceType.Margin = New System.Windows.Forms.Padding(3)
        Me.cmbDeviceType.Name = "cmbDeviceType"
        Me.cmbDeviceType.SelectedIndex = -1
        Me.cmbDeviceType.SelectedItem = Nothing
        Me.cmbDeviceType.SelectedValue = Nothing
        Me.cmbDeviceType.Size = New System.Drawing.Size(271, 52)
        Me.cmbDeviceType.TabIndex = 4
        Me.cmbDeviceType.ValueMember = ""
        '
        'cmbOnboardingInvoiceType
        '
        Me.cmbOnboardingInvoiceType.BackColor = System.Drawing.Color.White
        Me.cmbOnboardingInvoiceType.Caption = "Invoice support *"
        Me.cmbOnboardingInvoiceType.DataSource = Nothing
        Me.cmbOnboardingInvoiceType.DisplayMember = ""
        Me.cmbOnboardingInvoiceType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbOnboardingInvoiceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOnboardingInvoiceType.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cmbOnboardingInvoiceType.FormattingEnabled = True
        Me.cmbOnboardingInvoiceType.Location = New System.Drawing.Point(835, 61)
        Me.cmbOnboardingInvoiceType.Margin = New System.Windows.Forms.Padding(3)
        Me.cmbOnboardingInvoiceType.Name = "cmbOnboardingInvoiceType"
        Me.cmbOnboardingInvoiceType.SelectedIndex = -1
        Me.cmbOnboardingInvoiceType.SelectedItem = Nothing
        Me.cmbOnboardingInvoiceType.SelectedValue = Nothing
        Me.cmbOnboardingInvoiceType.Size = New System.Drawing.Size(272, 52)
        Me.cmbOnboardingInvoiceType.TabIndex = 5
        Me.cmbOnboardingInvoiceType.ValueMember = ""
        '
        'txtOnboardingEmail
        '
        Me.txtOnboardingEmail.BackColor = System.Drawing.Color.White
        Me.txtOnboardingEmail.Caption = "Onboarding email *"
        Me.registrationFieldsLayout.SetColumnSpan(Me.txtOnboardingEmail, 2)
        Me.txtOnboardingEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOnboardingEmail.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtOnboardingEmail.Location = New System.Drawing.Point(3, 119)
        Me.txtOnboardingEmail.Margin = New System.Windows.Forms.Padding(3)
        Me.txtOnboardingEmail.Multiline = False
        Me.txtOnboardingEmail.Name = "txtOnboardingEmail"
        Me.txtOnboardingEmail.ReadOnly = False
        Me.txtOnboardingEmail.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtOnboardingEmail.Size = New System.Drawing.Size(549, 52)
        Me.txtOnboardingEmail.TabIndex = 6
        Me.txtOnboardingEmail.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtOnboardingEmail.UseSystemPasswordChar = False
        '
        'txtBusinessCategory
        '
        Me.txtBusinessCategory.BackColor = System.Drawing.Color.White
        Me.txtBusinessCategory.Caption = "Business category *"
        Me.registrationFieldsLayout.SetColumnSpan(Me.txtBusinessCategory, 2)
        Me.txtBusinessCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBusinessCategory.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtBusinessCategory.Location = New System.Drawing.Point(558, 119)
        Me.txtBusinessCategory.Margin = New System.Windows.Forms.Padding(3)
        Me.txtBusinessCategory.Multiline = False
        Me.txtBusinessCategory.Name = "txtBusinessCategory"
        Me.txtBusinessCategory.ReadOnly = False
        Me.txtBusinessCategory.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtBusinessCategory.Size = New System.Drawing.Size(549, 52)
        Me.txtBusinessCategory.TabIndex = 7
        Me.txtBusinessCategory.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBusinessCategory.UseSystemPasswordChar = False
        '
        'txtEgsSerialManufacturer
        '
        Me.txtEgsSerialManufacturer.BackColor = System.Drawing.Color.White
        Me.txtEgsSerialManufacturer.Caption = "EGS manufacturer *"
        Me.txtEgsSerialManufacturer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEgsSerialManufacturer.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtEgsSerialManufacturer.Location = New System.Drawing.Point(3, 177)
        Me.txtEgsSerialManufacturer.Margin = New System.Windows.Forms.Padding(3)
        Me.txtEgsSerialManufacturer.Multiline = False
        Me.txtEgsSerialManufacturer.Name = "txtEgsSerialManufacturer"
        Me.txtEgsSerialManufacturer.ReadOnly = False
        Me.txtEgsSerialManufacturer.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtEgsSerialManufacturer.Size = New System.Drawing.Size(271, 52)
        Me.txtEgsSerialManufacturer.TabIndex = 8
        Me.txtEgsSerialManufacturer.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtEgsSerialManufacturer.UseSystemPasswordChar = False
        '
        'txtEgsSerialModel
        '
        Me.txtEgsSerialModel.BackColor = System.Drawing.Color.White
        Me.txtEgsSerialModel.Caption = "EGS model/version *"
        Me.txtEgsSerialModel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEgsSerialModel.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtEgsSerialModel.Location = New System.Drawing.Point(280, 177)
        Me.txtEgsSerialModel.Margin = New System.Windows.Forms.Padding(3)
        Me.txtEgsSerialModel.Multiline = False
        Me.txtEgsSerialModel.Name = "txtEgsSerialModel"
        Me.txtEgsSerialModel.ReadOnly = False
        Me.txtEgsSerialModel.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtEgsSerialModel.Size = New System.Drawing.Size(271, 52)
        Me.txtEgsSerialModel.TabIndex = 9
        Me.txtEgsSerialModel.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtEgsSerialModel.UseSystemPasswordChar = False
        '
        'txtEgsSerialDeviceSerial
        '
        Me.txtEgsSerialDeviceSerial.BackColor = System.Drawing.Color.White
        Me.txtEgsSerialDeviceSerial.Caption = "EGS serial no. / client ID *"
        Me.registrationFieldsLayout.SetColumnSpan(Me.txtEgsSerialDeviceSerial, 2)
        Me.txtEgsSerialDeviceSerial.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEgsSerialDeviceSerial.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtEgsSerialDeviceSerial.Location = New System.Drawing.Point(558, 177)
        Me.txtEgsSerialDeviceSerial.Margin = New System.Windows.Forms.Padding(3)
        Me.txtEgsSerialDeviceSerial.Multiline = False
        Me.txtEgsSerialDeviceSerial.Name = "txtEgsSerialDeviceSerial"
        Me.txtEgsSerialDeviceSerial.ReadOnly = False
        Me.txtEgsSerialDeviceSerial.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtEgsSerialDeviceSerial.Size = New System.Drawing.Size(549, 52)
        Me.txtEgsSerialDeviceSerial.TabIndex = 10
        Me.txtEgsSerialDeviceSerial.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtEgsSerialDeviceSerial.UseSystemPasswordChar = False
        '
        'grpCompanyRegistration
        '
        Me.grpCompanyRegistration.BackColor = System.Drawing.Color.White
        Me.grpCompanyRegistration.Controls.Add(Me.companyValuesLayout)
        Me.grpCompanyRegistration.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpCompanyRegistration.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.grpCompanyRegistration.ForeColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.grpCompanyRegistration.Location = New System.Drawing.Point(10, 288)
        Me.grpCompanyRegistration.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.grpCompanyRegistration.Name = "grpCompanyRegistration"
        Me.grpCompanyRegistration.Padding = New System.Windows.Forms.Padding(10, 8, 10, 10)
        Me.grpCompanyRegistration.Size = New System.Drawing.Size(1130, 156)
        Me.grpCompanyRegistration.TabIndex = 1
        Me.grpCompanyRegistration.TabStop = False
        Me.grpCompanyRegistration.Text = "Company values used for ZATCA registration"
        '
        'companyValuesLayout
        '
        Me.companyValuesLayout.ColumnCount = 2
        Me.companyValuesLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.companyValuesLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.companyValuesLayout.Controls.Add(Me.lblCommonNameDisplay, 0, 0)
        Me.companyValuesLayout.Controls.Add(Me.lblOrganizationUnitNameDisplay, 1, 0)
        Me.companyValuesLayout.Controls.Add(Me.lblRegisteredAddressDisplay, 0, 1)
        Me.companyValuesLayout.Controls.Add(Me.lblEgsUnitUuidDisplay, 1, 1)
        Me.companyValuesLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.companyValuesLayout.Location = New System.Drawing.Point(10, 24)
        Me.companyValuesLayout.Name = "companyValuesLayout"
        Me.companyValuesLayout.RowCount = 2
        Me.companyValuesLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.companyValuesLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.companyValuesLayout.Size = New System.Drawing.Size(1110, 122)
        Me.companyValuesLayout.TabIndex = 0
        '
        'lblCommonNameDisplay
        '
        Me.lblCommonNameDisplay.AutoEllipsis = True
        Me.lblCommonNameDisplay.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblCommonNameDisplay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCommonNameDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCommonNameDisplay.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblCommonNameDisplay.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(78, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.lblCommonNameDisplay.Location = New System.Drawing.Point(3, 3)
        Me.lblCommonNameDisplay.Margin = New System.Windows.Forms.Padding(3)
        Me.lblCommonNameDisplay.MinimumSize = New System.Drawing.Size(0, 52)
        Me.lblCommonNameDisplay.Name = "lblCommonNameDisplay"
        Me.lblCommonNameDisplay.Padding = New System.Windows.Forms.Padding(8, 4, 8, 4)
        Me.lblCommonNameDisplay.Size = New System.Drawing.Size(549, 52)
        Me.lblCommonNameDisplay.TabIndex = 0
        Me.lblCommonNameDisplay.Text = "Common name *: -"
        Me.lblCommonNameDisplay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCommonNameDisplay.UseMnemonic = False
        '
        'lblOrganizationUnitNameDisplay
        '
        Me.lblOrganizationUnitNameDisplay.AutoEllipsis = True
        Me.lblOrganizationUnitNameDisplay.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblOrganizationUnitNameDisplay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOrganizationUnitNameDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOrganizationUnitNameDisplay.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblOrganizationUnitNameDisplay.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(78, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.lblOrganizationUnitNameDisplay.Location = New System.Drawing.Point(558, 3)
        Me.lblOrganizationUnitNameDisplay.Margin = New System.Windows.Forms.Padding(3)
        Me.lblOrganizationUnitNameDisplay.MinimumSize = New System.Drawing.Size(0, 52)
        Me.lblOrganizationUnitNameDisplay.Name = "lblOrganizationUnitNameDisplay"
        Me.lblOrganizationUnitNameDisplay.Padding = New System.Windows.Forms.Padding(8, 4, 8, 4)
        Me.lblOrganizationUnitNameDisplay.Size = New System.Drawing.Size(549, 52)
        Me.lblOrganizationUnitNameDisplay.TabIndex = 1
        Me.lblOrganizationUnitNameDisplay.Text = "Organization unit: -"
        Me.lblOrganizationUnitNameDisplay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblOrganizationUnitNameDisplay.UseMnemonic = False
        '
        'lblRegisteredAddressDisplay
        '
        Me.lblRegisteredAddressDisplay.AutoEllipsis = True
        Me.lblRegisteredAddressDisplay.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblRegisteredAddressDisplay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRegisteredAddressDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRegisteredAddressDisplay.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblRegisteredAddressDisplay.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(78, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.lblRegisteredAddressDisplay.Location = New System.Drawing.Point(3, 61)
        Me.lblRegisteredAddressDisplay.Margin = New System.Windows.Forms.Padding(3)
        Me.lblRegisteredAddressDisplay.MinimumSize = New System.Drawing.Size(0, 52)
        Me.lblRegisteredAddressDisplay.Name = "lblRegisteredAddressDisplay"
        Me.lblRegisteredAddressDisplay.Padding = New System.Windows.Forms.Padding(8, 4, 8, 4)
        Me.lblRegisteredAddressDisplay.Size = New System.Drawing.Size(549, 52)
        Me.lblRegisteredAddressDisplay.TabIndex = 2
        Me.lblRegisteredAddressDisplay.Text = "Registered address *: -"
        Me.lblRegisteredAddressDisplay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRegisteredAddressDisplay.UseMnemonic = False
        '
        'lblEgsUnitUuidDisplay
        '
        Me.lblEgsUnitUuidDisplay.AutoEllipsis = True
        Me.lblEgsUnitUuidDisplay.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblEgsUnitUuidDisplay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEgsUnitUuidDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEgsUnitUuidDisplay.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblEgsUnitUuidDisplay.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(78, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.lblEgsUnitUuidDisplay.Location = New System.Drawing.Point(558, 61)
        Me.lblEgsUnitUuidDisplay.Margin = New System.Windows.Forms.Padding(3)
        Me.lblEgsUnitUuidDisplay.MinimumSize = New System.Drawing.Size(0, 52)
        Me.lblEgsUnitUuidDisplay.Name = "lblEgsUnitUuidDisplay"
        Me.lblEgsUnitUuidDisplay.Padding = New System.Windows.Forms.Padding(8, 4, 8, 4)
        Me.lblEgsUnitUuidDisplay.Size = New System.Drawing.Size(549, 52)
        Me.lblEgsUnitUuidDisplay.TabIndex = 3
        Me.lblEgsUnitUuidDisplay.Text = "EGS Unit UUID: -"
        Me.lblEgsUnitUuidDisplay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblEgsUnitUuidDisplay.UseMnemonic = False
        '
        'tabConnection
        '
        Me.tabConnection.BackColor = System.Drawing.Color.White
        Me.tabConnection.Controls.Add(Me.connectionPageLayout)
        Me.tabConnection.Location = New System.Drawing.Point(4, 28)
        Me.tabConnection.Name = "tabConnection"
        Me.tabConnection.Padding = New System.Windows.Forms.Padding(3)
        Me.tabConnection.Size = New System.Drawing.Size(1156, 544)
        Me.tabConnection.TabIndex = 1
        Me.tabConnection.Text = "Connection && Credentials"
        '
        'connectionPageLayout
        '
        Me.connectionPageLayout.AutoScroll = True
        Me.connectionPageLayout.BackColor = System.Drawing.Color.White
        Me.connectionPageLayout.ColumnCount = 1
        Me.connectionPageLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.connectionPageLayout.Controls.Add(Me.grpConnection, 0, 0)
        Me.connectionPageLayout.Controls.Add(Me.grpCredentials, 0, 1)
        Me.connectionPageLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.connectionPageLayout.Location = New System.Drawing.Point(3, 3)
        Me.connectionPageLayout.Name = "connectionPageLayout"
        Me.connectionPageLayout.Padding = New System.Windows.Forms.Padding(10)
        Me.connectionPageLayout.RowCount = 3
        Me.connectionPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.connectionPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.connectionPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.connectionPageLayout.Size = New System.Drawing.Size(1150, 538)
        Me.connectionPageLayout.TabIndex = 0
        '
        'grpConnection
        '
        Me.grpConnection.BackColor = System.Drawing.Color.White
        Me.grpConnection.Controls.Add(Me.connectionFieldsLayout)
        Me.grpConnection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpConnection.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.grpConnection.ForeColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.grpConnection.Location = New System.Drawing.Point(10, 10)
        Me.grpConnection.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.grpConnection.Name = "grpConnection"
        Me.grpConnection.Padding = New System.Windows.Forms.Padding(10, 8, 10, 10)
        Me.grpConnection.Size = New System.Drawing.Size(1130, 212)
        Me.grpConnection.TabIndex = 0
        Me.grpConnection.TabStop = False
        Me.grpConnection.Text = "Profile and API connection"
        '
        'connectionFieldsLayout
        '
        Me.connectionFieldsLayout.ColumnCount = 2
        Me.connectionFieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.connectionFieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.connectionFieldsLayout.Controls.Add(Me.txtProfileName, 0, 0)
        Me.connectionFieldsLayout.Controls.Add(Me.Panel1, 0, 1)
        Me.connectionFieldsLayout.Controls.Add(Me.txtIpAllowlist, 0, 2)
        Me.connectionFieldsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.connectionFieldsLayout.Location = New System.Drawing.Point(10, 24)
        Me.connectionFieldsLayout.Name = "connectionFieldsLayout"
        Me.connectionFieldsLayout.RowCount = 3
        Me.connectionFieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.connectionFieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.connectionFieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.connectionFieldsLayout.Size = New System.Drawing.Size(1110, 178)
        Me.connectionFieldsLayout.TabIndex = 0
        '
        'txtProfileName
        '
        Me.txtProfileName.BackColor = System.Drawing.Color.White
        Me.txtProfileName.Caption = "Company profile"
        Me.connectionFieldsLayout.SetColumnSpan(Me.txtProfileName, 2)
        Me.txtProfileName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtProfileName.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtProfileName.Location = New System.Drawing.Point(3, 3)
        Me.txtProfileName.Margin = New System.Windows.Forms.Padding(3)
        Me.txtProfileName.Multiline = False
        Me.txtProfileName.Name = "txtProfileName"
        Me.txtProfileName.ReadOnly = True
        Me.txtProfileName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtProfileName.Size = New System.Drawing.Size(1104, 52)
        Me.txtProfileName.TabIndex = 0
        Me.txtProfileName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtProfileName.UseSystemPasswordChar = False
        '
        'Panel1
        '
        Me.connectionFieldsLayout.SetColumnSpan(Me.Panel1, 2)
        Me.Panel1.Controls.Add(Me.txtBaseUrl)
        Me.Panel1.Controls.Add(Me.btnDefaultApiUrl)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 61)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1104, 52)
        Me.Panel1.TabIndex = 1
        '
        'txtBaseUrl
        '
        Me.txtBaseUrl.BackColor = System.Drawing.Color.White
        Me.txtBaseUrl.Caption = "API base URL *"
        Me.txtBaseUrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBaseUrl.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtBaseUrl.Location = New System.Drawing.Point(0, 0)
        Me.txtBaseUrl.Margin = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.txtBaseUrl.Multiline = False
        Me.txtBaseUrl.Name = "txtBaseUrl"
        Me.txtBaseUrl.ReadOnly = False
        Me.txtBaseUrl.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtBaseUrl.Size = New System.Drawing.Size(994, 52)
        Me.txtBaseUrl.TabIndex = 0
        Me.txtBaseUrl.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBaseUrl.UseSystemPasswordChar = False
        '
        'btnDefaultApiUrl
        '
        Me.btnDefaultApiUrl.BackColor = System.Drawing.Color.White
        Me.btnDefaultApiUrl.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnDefaultApiUrl.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.btnDefaultApiUrl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDefaultApiUrl.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnDefaultApiUrl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.btnDefaultApiUrl.Location = New System.Drawing.Point(994, 0)
        Me.btnDefaultApiUrl.MinimumSize = New System.Drawing.Size(110, 52)
        Me.btnDefaultApiUrl.Name = "btnDefaultApiUrl"
        Me.btnDefaultApiUrl.Size = New System.Drawing.Size(110, 52)
        Me.btnDefaultApiUrl.TabIndex = 1
        Me.btnDefaultApiUrl.Text = "Default URL"
        Me.btnDefaultApiUrl.UseVisualStyleBackColor = False
        '
        'txtIpAllowlist
        '
        Me.txtIpAllowlist.BackColor = System.Drawing.Color.White
        Me.txtIpAllowlist.Caption = "IP allowlist (optional)"
        Me.connectionFieldsLayout.SetColumnSpan(Me.txtIpAllowlist, 2)
        Me.txtIpAllowlist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtIpAllowlist.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtIpAllowlist.Location = New System.Drawing.Point(3, 119)
        Me.txtIpAllowlist.Margin = New System.Windows.Forms.Padding(3)
        Me.txtIpAllowlist.Multiline = False
        Me.txtIpAllowlist.Name = "txtIpAllowlist"
        Me.txtIpAllowlist.ReadOnly = False
        Me.txtIpAllowlist.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtIpAllowlist.Size = New System.Drawing.Size(1104, 52)
        Me.txtIpAllowlist.TabIndex = 2
        Me.txtIpAllowlist.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtIpAllowlist.UseSystemPasswordChar = False
        '
        'grpCredentials
        '
        Me.grpCredentials.BackColor = System.Drawing.Color.White
        Me.grpCredentials.Controls.Add(Me.credentialsFieldsLayout)
        Me.grpCredentials.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpCredentials.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.grpCredentials.ForeColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.grpCredentials.Location = New System.Drawing.Point(10, 230)
        Me.grpCredentials.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.grpCredentials.Name = "grpCredentials"
        Me.grpCredentials.Padding = New System.Windows.Forms.Padding(10, 8, 10, 10)
        Me.grpCredentials.Size = New System.Drawing.Size(1130, 142)
        Me.grpCredentials.TabIndex = 1
        Me.grpCredentials.TabStop = False
        Me.grpCredentials.Text = "Device credentials"
        '
        'credentialsFieldsLayout
        '
        Me.credentialsFieldsLayout.ColumnCount = 2
        Me.credentialsFieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.credentialsFieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.credentialsFieldsLayout.Controls.Add(Me.txtDeviceIdentity, 0, 0)
        Me.credentialsFieldsLayout.Controls.Add(Me.txtClientId, 1, 0)
        Me.credentialsFieldsLayout.Controls.Add(Me.lblSecretMask, 0, 1)
        Me.credentialsFieldsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.credentialsFieldsLayout.Location = New System.Drawing.Point(10, 24)
        Me.credentialsFieldsLayout.Name = "credentialsFieldsLayout"
        Me.credentialsFieldsLayout.RowCount = 2
        Me.credentialsFieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.credentialsFieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.credentialsFieldsLayout.Size = New System.Drawing.Size(1110, 108)
        Me.credentialsFieldsLayout.TabIndex = 0
        '
        'txtDeviceIdentity
        '
        Me.txtDeviceIdentity.BackColor = System.Drawing.Color.White
        Me.txtDeviceIdentity.Caption = "Device ID"
        Me.txtDeviceIdentity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDeviceIdentity.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtDeviceIdentity.Location = New System.Drawing.Point(3, 3)
        Me.txtDeviceIdentity.Margin = New System.Windows.Forms.Padding(3)
        Me.txtDeviceIdentity.Multiline = False
        Me.txtDeviceIdentity.Name = "txtDeviceIdentity"
        Me.txtDeviceIdentity.ReadOnly = True
        Me.txtDeviceIdentity.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtDeviceIdentity.Size = New System.Drawing.Size(549, 52)
        Me.txtDeviceIdentity.TabIndex = 0
        Me.txtDeviceIdentity.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDeviceIdentity.UseSystemPasswordChar = False
        '
        'txtClientId
        '
        Me.txtClientId.BackColor = System.Drawing.Color.White
        Me.txtClientId.Caption = "Client ID"
        Me.txtClientId.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtClientId.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtClientId.Location = New System.Drawing.Point(558, 3)
        Me.txtClientId.Margin = New System.Windows.Forms.Padding(3)
        Me.txtClientId.Multiline = False
        Me.txtClientId.Name = "txtClientId"
        Me.txtClientId.ReadOnly = True
        Me.txtClientId.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtClientId.Size = New System.Drawing.Size(549, 52)
        Me.txtClientId.TabIndex = 1
        Me.txtClientId.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtClientId.UseSystemPasswordChar = False
        '
        'lblSecretMask
        '
        Me.credentialsFieldsLayout.SetColumnSpan(Me.lblSecretMask, 2)
        Me.lblSecretMask.AutoEllipsis = True
        Me.lblSecretMask.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblSecretMask.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSecretMask.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSecretMask.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSecretMask.ForeColor = System.Drawing.Color.FromArgb(CType(CType(98, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblSecretMask.Location = New System.Drawing.Point(3, 61)
        Me.lblSecretMask.Margin = New System.Windows.Forms.Padding(3)
        Me.lblSecretMask.Name = "lblSecretMask"
        Me.lblSecretMask.Padding = New System.Windows.Forms.Padding(10, 4, 10, 4)
        Me.lblSecretMask.Size = New System.Drawing.Size(1104, 38)
        Me.lblSecretMask.TabIndex = 2
        Me.lblSecretMask.Text = "No secret saved"
        Me.lblSecretMask.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabProcessing
        '
        Me.tabProcessing.BackColor = System.Drawing.Color.White
        Me.tabProcessing.Controls.Add(Me.processingPageLayout)
        Me.tabProcessing.Location = New System.Drawing.Point(4, 28)
        Me.tabProcessing.Name = "tabProcessing"
        Me.tabProcessing.Padding = New System.Windows.Forms.Padding(3)
        Me.tabProcessing.Size = New System.Drawing.Size(1156, 544)
        Me.tabProcessing.TabIndex = 2
        Me.tabProcessing.Text = "Processing && Maintenance"
        '
        'processingPageLayout
        '
        Me.processingPageLayout.AutoScroll = True
        Me.processingPageLayout.BackColor = System.Drawing.Color.White
        Me.processingPageLayout.ColumnCount = 1
        Me.processingPageLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.processingPageLayout.Controls.Add(Me.grpProcessingMode, 0, 0)
        Me.processingPageLayout.Controls.Add(Me.grpProcessingSettings, 0, 1)
        Me.processingPageLayout.Controls.Add(Me.grpMaintenance, 0, 2)
        Me.processingPageLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.processingPageLayout.Location = New System.Drawing.Point(3, 3)
        Me.processingPageLayout.Name = "processingPageLayout"
        Me.processingPageLayout.Padding = New System.Windows.Forms.Padding(10)
        Me.processingPageLayout.RowCount = 4
        Me.processingPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.processingPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 170.0!))
        Me.processingPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 112.0!))
        Me.processingPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.processingPageLayout.Size = New System.Drawing.Size(1150, 538)
        Me.processingPageLayout.TabIndex = 0
        '
        'grpProcessingMode
        '
        Me.grpProcessingMode.BackColor = System.Drawing.Color.White
        Me.grpProcessingMode.Controls.Add(Me.processingOptionsLayout)
        Me.grpProcessingMode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpProcessingMode.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.grpProcessingMode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.grpProcessingMode.Location = New System.Drawing.Point(10, 10)
        Me.grpProcessingMode.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.grpProcessingMode.Name = "grpProcessingMode"
        Me.grpProcessingMode.Padding = New System.Windows.Forms.Padding(10, 8, 10, 10)
        Me.grpProcessingMode.Size = New System.Drawing.Size(1130, 82)
        Me.grpProcessingMode.TabIndex = 0
        Me.grpProcessingMode.TabStop = False
        Me.grpProcessingMode.Text = "Processing mode"
        '
        'processingOptionsLayout
        '
        Me.processingOptionsLayout.ColumnCount = 3
        Me.processingOptionsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.processingOptionsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.processingOptionsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.processingOptionsLayout.Controls.Add(Me.chkActive, 0, 0)
        Me.processingOptionsLayout.Controls.Add(Me.chkAuto, 1, 0)
        Me.processingOptionsLayout.Controls.Add(Me.chkAllowHttp, 2, 0)
        Me.processingOptionsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.processingOptionsLayout.Location = New System.Drawing.Point(10, 24)
        Me.processingOptionsLayout.Name = "processingOptionsLayout"
        Me.processingOptionsLayout.RowCount = 1
        Me.processingOptionsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.processingOptionsLayout.Size = New System.Drawing.Size(1110, 48)
        Me.processingOptionsLayout.TabIndex = 0
        '
        'chkActive
        '
        Me.chkActive.AutoSize = True
        Me.chkActive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkActive.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chkActive.Location = New System.Drawing.Point(14, 12)
        Me.chkActive.Margin = New System.Windows.Forms.Padding(14, 8, 8, 6)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(348, 34)
        Me.chkActive.TabIndex = 0
        Me.chkActive.Text = "Active profile"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'chkAuto
        '
        Me.chkAuto.AutoSize = True
        Me.chkAuto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkAuto.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chkAuto.Location = New System.Drawing.Point(384, 12)
        Me.chkAuto.Margin = New System.Windows.Forms.Padding(14, 8, 8, 6)
        Me.chkAuto.Name = "chkAuto"
        Me.chkAuto.Size = New System.Drawing.Size(348, 34)
        Me.chkAuto.TabIndex = 1
        Me.chkAuto.Text = "Auto processing"
        Me.chkAuto.UseVisualStyleBackColor = True
        '
        'chkAllowHttp
        '
        Me.chkAllowHttp.AutoSize = True
        Me.chkAllowHttp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkAllowHttp.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chkAllowHttp.Location = New System.Drawing.Point(754, 12)
        Me.chkAllowHttp.Margin = New System.Windows.Forms.Padding(14, 8, 8, 6)
        Me.chkAllowHttp.Name = "chkAllowHttp"
        Me.chkAllowHttp.Size = New System.Drawing.Size(348, 34)
        Me.chkAllowHttp.TabIndex = 2
        Me.chkAllowHttp.Text = "Allow developer HTTP"
        Me.chkAllowHttp.UseVisualStyleBackColor = True
        '
        'grpProcessingSettings
        '
        Me.grpProcessingSettings.BackColor = System.Drawing.Color.White
        Me.grpProcessingSettings.Controls.Add(Me.processingFieldsLayout)
        Me.grpProcessingSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpProcessingSettings.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.grpProcessingSettings.ForeColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.grpProcessingSettings.Location = New System.Drawing.Point(10, 100)
        Me.grpProcessingSettings.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.grpProcessingSettings.Name = "grpProcessingSettings"
        Me.grpProcessingSettings.Padding = New System.Windows.Forms.Padding(10, 8, 10, 10)
        Me.grpProcessingSettings.Size = New System.Drawing.Size(1130, 162)
        Me.grpProcessingSettings.TabIndex = 1
        Me.grpProcessingSettings.TabStop = False
        Me.grpProcessingSettings.Text = "Service timing and retry limits"
        '
        'processingFieldsLayout
        '
        Me.processingFieldsLayout.ColumnCount = 3
        Me.processingFieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.processingFieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.processingFieldsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.processingFieldsLayout.Controls.Add(Me.nudPoll, 0, 0)
        Me.processingFieldsLayout.Controls.Add(Me.nudBatch, 1, 0)
        Me.processingFieldsLayout.Controls.Add(Me.nudTimeout, 2, 0)
        Me.processingFieldsLayout.Controls.Add(Me.nudRetryCount, 0, 1)
        Me.processingFieldsLayout.Controls.Add(Me.nudRetryDelay, 1, 1)
        Me.processingFieldsLayout.Controls.Add(Me.lblProcessingHint, 2, 1)
        Me.processingFieldsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.processingFieldsLayout.Location = New System.Drawing.Point(10, 24)
        Me.processingFieldsLayout.Name = "processingFieldsLayout"
        Me.processingFieldsLayout.RowCount = 2
        Me.processingFieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.processingFieldsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.processingFieldsLayout.Size = New System.Drawing.Size(1110, 128)
        Me.processingFieldsLayout.TabIndex = 0
        '
        'nudPoll
        '
        Me.nudPoll.BackColor = System.Drawing.Color.White
        Me.nudPoll.Caption = "Poll interval (sec.)"
        Me.nudPoll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudPoll.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.nudPoll.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudPoll.Location = New System.Drawing.Point(3, 3)
        Me.nudPoll.Margin = New System.Windows.Forms.Padding(3)
        Me.nudPoll.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.nudPoll.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudPoll.Name = "nudPoll"
        Me.nudPoll.ShowCaption = True
        Me.nudPoll.Size = New System.Drawing.Size(364, 52)
        Me.nudPoll.TabIndex = 0
        Me.nudPoll.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'nudBatch
        '
        Me.nudBatch.BackColor = System.Drawing.Color.White
        Me.nudBatch.Caption = "Batch size"
        Me.nudBatch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudBatch.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.nudBatch.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudBatch.Location = New System.Drawing.Point(373, 3)
        Me.nudBatch.Margin = New System.Windows.Forms.Padding(3)
        Me.nudBatch.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.nudBatch.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudBatch.Name = "nudBatch"
        Me.nudBatch.ShowCaption = True
        Me.nudBatch.Size = New System.Drawing.Size(364, 52)
        Me.nudBatch.TabIndex = 1
        Me.nudBatch.Value = New Decimal(New Integer() {25, 0, 0, 0})
        '
        'nudTimeout
        '
        Me.nudTimeout.BackColor = System.Drawing.Color.White
        Me.nudTimeout.Caption = "Timeout (sec.)"
        Me.nudTimeout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudTimeout.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.nudTimeout.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudTimeout.Location = New System.Drawing.Point(743, 3)
        Me.nudTimeout.Margin = New System.Windows.Forms.Padding(3)
        Me.nudTimeout.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.nudTimeout.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudTimeout.Name = "nudTimeout"
        Me.nudTimeout.ShowCaption = True
        Me.nudTimeout.Size = New System.Drawing.Size(364, 52)
        Me.nudTimeout.TabIndex = 2
        Me.nudTimeout.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'nudRetryCount
        '
        Me.nudRetryCount.BackColor = System.Drawing.Color.White
        Me.nudRetryCount.Caption = "Retry count"
        Me.nudRetryCount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudRetryCount.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.nudRetryCount.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudRetryCount.Location = New System.Drawing.Point(3, 61)
        Me.nudRetryCount.Margin = New System.Windows.Forms.Padding(3)
        Me.nudRetryCount.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nudRetryCount.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudRetryCount.Name = "nudRetryCount"
        Me.nudRetryCount.ShowCaption = True
        Me.nudRetryCount.Size = New System.Drawing.Size(364, 52)
        Me.nudRetryCount.TabIndex = 3
        Me.nudRetryCount.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'nudRetryDelay
        '
        Me.nudRetryDelay.BackColor = System.Drawing.Color.White
        Me.nudRetryDelay.Caption = "Retry delay (sec.)"
        Me.nudRetryDelay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudRetryDelay.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.nudRetryDelay.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudRetryDelay.Location = New System.Drawing.Point(373, 61)
        Me.nudRetryDelay.Margin = New System.Windows.Forms.Padding(3)
        Me.nudRetryDelay.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        Me.nudRetryDelay.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudRetryDelay.Name = "nudRetryDelay"
        Me.nudRetryDelay.ShowCaption = True
        Me.nudRetryDelay.Size = New System.Drawing.Size(364, 52)
        Me.nudRetryDelay.TabIndex = 4
        Me.nudRetryDelay.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'lblProcessingHint
        '
        Me.lblProcessingHint.AutoEllipsis = True
        Me.lblProcessingHint.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.lblProcessingHint.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblProcessingHint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProcessingHint.Font = New System.Drawing.Font("Segoe UI", 8.5!)
        Me.lblProcessingHint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(98, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblProcessingHint.Location = New System.Drawing.Point(743, 61)
        Me.lblProcessingHint.Margin = New System.Windows.Forms.Padding(3)
        Me.lblProcessingHint.Name = "lblProcessingHint"
        Me.lblProcessingHint.Padding = New System.Windows.Forms.Padding(8, 4, 8, 4)
        Me.lblProcessingHint.Size = New System.Drawing.Size(364, 52)
        Me.lblProcessingHint.TabIndex = 5
        Me.lblProcessingHint.Text = "Changes are used by the Windows service on its next processing cycle."
        Me.lblProcessingHint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpMaintenance
        '
        Me.grpMaintenance.BackColor = System.Drawing.Color.White
        Me.grpMaintenance.Controls.Add(Me.maintenanceLayout)
        Me.grpMaintenance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMaintenance.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.grpMaintenance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.grpMaintenance.Location = New System.Drawing.Point(10, 270)
        Me.grpMaintenance.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.grpMaintenance.Name = "grpMaintenance"
        Me.grpMaintenance.Padding = New System.Windows.Forms.Padding(10, 8, 10, 10)
        Me.grpMaintenance.Size = New System.Drawing.Size(1130, 104)
        Me.grpMaintenance.TabIndex = 2
        Me.grpMaintenance.TabStop = False
        Me.grpMaintenance.Text = "Device maintenance"
        '
        'maintenanceLayout
        '
        Me.maintenanceLayout.ColumnCount = 2
        Me.maintenanceLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.maintenanceLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 170.0!))
        Me.maintenanceLayout.Controls.Add(Me.lblMaintenanceInfo, 0, 0)
        Me.maintenanceLayout.Controls.Add(Me.btnDeleteDevice, 1, 0)
        Me.maintenanceLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.maintenanceLayout.Location = New System.Drawing.Point(10, 24)
        Me.maintenanceLayout.Name = "maintenanceLayout"
        Me.maintenanceLayout.RowCount = 1
        Me.maintenanceLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.maintenanceLayout.Size = New System.Drawing.Size(1110, 70)
        Me.maintenanceLayout.TabIndex = 0
        '
        'lblMaintenanceInfo
        '
        Me.lblMaintenanceInfo.AutoEllipsis = True
        Me.lblMaintenanceInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMaintenanceInfo.Font = New System.Drawing.Font("Segoe UI", 8.75!)
        Me.lblMaintenanceInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(98, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.lblMaintenanceInfo.Location = New System.Drawing.Point(3, 3)
        Me.lblMaintenanceInfo.Margin = New System.Windows.Forms.Padding(3)
        Me.lblMaintenanceInfo.Name = "lblMaintenanceInfo"
        Me.lblMaintenanceInfo.Padding = New System.Windows.Forms.Padding(4)
        Me.lblMaintenanceInfo.Size = New System.Drawing.Size(934, 64)
        Me.lblMaintenanceInfo.TabIndex = 0
        Me.lblMaintenanceInfo.Text = "Delete revokes the platform device and removes the local profile. Invoice history " &
    "is preserved. Register again with a fresh OTP before processing invoices."
        Me.lblMaintenanceInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDeleteDevice
        '
        Me.btnDeleteDevice.BackColor = System.Drawing.Color.White
        Me.btnDeleteDevice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDeleteDevice.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(35, Byte), Integer), CType(CType(24, Byte), Integer))
        Me.btnDeleteDevice.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeleteDevice.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnDeleteDevice.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(35, Byte), Integer), CType(CType(24, Byte), Integer))
        Me.btnDeleteDevice.Location = New System.Drawing.Point(943, 15)
        Me.btnDeleteDevice.Margin = New System.Windows.Forms.Padding(6, 12, 0, 12)
        Me.btnDeleteDevice.MinimumSize = New System.Drawing.Size(164, 40)
        Me.btnDeleteDevice.Name = "btnDeleteDevice"
        Me.btnDeleteDevice.Size = New System.Drawing.Size(164, 40)
        Me.btnDeleteDevice.TabIndex = 1
        Me.btnDeleteDevice.Text = "Delete Device"
        Me.btnDeleteDevice.UseVisualStyleBackColor = False
        '
        '_tabArtifacts
        '
        Me._tabArtifacts.BackColor = System.Drawing.Color.White
        Me._tabArtifacts.Controls.Add(Me.artifactPageLayout)
        Me._tabArtifacts.Location = New System.Drawing.Point(4, 28)
        Me._tabArtifacts.Name = "_tabArtifacts"
        Me._tabArtifacts.Padding = New System.Windows.Forms.Padding(8)
        Me._tabArtifacts.Size = New System.Drawing.Size(1156, 544)
        Me._tabArtifacts.TabIndex = 3
        Me._tabArtifacts.Text = "Artifacts"
        '
        'artifactPageLayout
        '
        Me.artifactPageLayout.ColumnCount = 1
        Me.artifactPageLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.artifactPageLayout.Controls.Add(Me._txtArtifactPath, 0, 0)
        Me.artifactPageLayout.Controls.Add(Me.artifactPathActions, 0, 1)
        Me.artifactPageLayout.Controls.Add(Me.artifactArchiveActions, 0, 2)
        Me.artifactPageLayout.Controls.Add(Me._lblArtifactStatus, 0, 3)
        Me.artifactPageLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.artifactPageLayout.Location = New System.Drawing.Point(8, 8)
        Me.artifactPageLayout.Name = "artifactPageLayout"
        Me.artifactPageLayout.RowCount = 4
        Me.artifactPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 66.0!))
        Me.artifactPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.artifactPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.artifactPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.artifactPageLayout.Size = New System.Drawing.Size(1140, 528)
        Me.artifactPageLayout.TabIndex = 0
        '
        '_txtArtifactPath
        '
        Me._txtArtifactPath.BackColor = System.Drawing.Color.White
        Me._txtArtifactPath.Caption = "Artifact path"
        Me._txtArtifactPath.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtArtifactPath.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtArtifactPath.Location = New System.Drawing.Point(3, 3)
        Me._txtArtifactPath.Margin = New System.Windows.Forms.Padding(3)
        Me._txtArtifactPath.Multiline = False
        Me._txtArtifactPath.Name = "_txtArtifactPath"
        Me._txtArtifactPath.ReadOnly = False
        Me._txtArtifactPath.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtArtifactPath.Size = New System.Drawing.Size(1134, 60)
        Me._txtArtifactPath.TabIndex = 0
        Me._txtArtifactPath.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtArtifactPath.UseSystemPasswordChar = False
        '
        'artifactPathActions
        '
        Me.artifactPathActions.AutoScroll = True
        Me.artifactPathActions.Controls.Add(Me._btnArtifactBrowse)
        Me.artifactPathActions.Controls.Add(Me._btnArtifactValidate)
        Me.artifactPathActions.Controls.Add(Me._btnArtifactResetDefault)
        Me.artifactPathActions.Controls.Add(Me._btnArtifactOpen)
        Me.artifactPathActions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.artifactPathActions.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.artifactPathActions.Location = New System.Drawing.Point(0, 66)
        Me.artifactPathActions.Margin = New System.Windows.Forms.Padding(0)
        Me.artifactPathActions.Name = "artifactPathActions"
        Me.artifactPathActions.Padding = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.artifactPathActions.Size = New System.Drawing.Size(1140, 48)
        Me.artifactPathActions.TabIndex = 1
        Me.artifactPathActions.WrapContents = True
        '
        '_btnArtifactBrowse
        '
        Me._btnArtifactBrowse.AutoSize = True
        Me._btnArtifactBrowse.Location = New System.Drawing.Point(3, 6)
        Me._btnArtifactBrowse.Margin = New System.Windows.Forms.Padding(0, 0, 8, 6)
        Me._btnArtifactBrowse.MinimumSize = New System.Drawing.Size(120, 34)
        Me._btnArtifactBrowse.Name = "_btnArtifactBrowse"
        Me._btnArtifactBrowse.Size = New System.Drawing.Size(120, 34)
        Me._btnArtifactBrowse.TabIndex = 0
        Me._btnArtifactBrowse.Text = "Browse"
        Me._btnArtifactBrowse.UseVisualStyleBackColor = True
        '
        '_btnArtifactValidate
        '
        Me._btnArtifactValidate.AutoSize = True
        Me._btnArtifactValidate.Location = New System.Drawing.Point(131, 6)
        Me._btnArtifactValidate.Margin = New System.Windows.Forms.Padding(0, 0, 8, 6)
        Me._btnArtifactValidate.MinimumSize = New System.Drawing.Size(120, 34)
        Me._btnArtifactValidate.Name = "_btnArtifactValidate"
        Me._btnArtifactValidate.Size = New System.Drawing.Size(120, 34)
        Me._btnArtifactValidate.TabIndex = 1
        Me._btnArtifactValidate.Text = "Create/Validate"
        Me._btnArtifactValidate.UseVisualStyleBackColor = True
        '
        '_btnArtifactResetDefault
        '
        Me._btnArtifactResetDefault.AutoSize = True
        Me._btnArtifactResetDefault.Location = New System.Drawing.Point(259, 6)
        Me._btnArtifactResetDefault.Margin = New System.Windows.Forms.Padding(0, 0, 8, 6)
        Me._btnArtifactResetDefault.MinimumSize = New System.Drawing.Size(120, 34)
        Me._btnArtifactResetDefault.Name = "_btnArtifactResetDefault"
        Me._btnArtifactResetDefault.Size = New System.Drawing.Size(120, 34)
        Me._btnArtifactResetDefault.TabIndex = 2
        Me._btnArtifactResetDefault.Text = "Reset Default"
        Me._btnArtifactResetDefault.UseVisualStyleBackColor = True
        '
        '_btnArtifactOpen
        '
        Me._btnArtifactOpen.AutoSize = True
        Me._btnArtifactOpen.Location = New System.Drawing.Point(387, 6)
        Me._btnArtifactOpen.Margin = New System.Windows.Forms.Padding(0, 0, 8, 6)
        Me._btnArtifactOpen.MinimumSize = New System.Drawing.Size(120, 34)
        Me._btnArtifactOpen.Name = "_btnArtifactOpen"
        Me._btnArtifactOpen.Size = New System.Drawing.Size(120, 34)
        Me._btnArtifactOpen.TabIndex = 3
        Me._btnArtifactOpen.Text = "Open Folder"
        Me._btnArtifactOpen.UseVisualStyleBackColor = True
        '
        'artifactArchiveActions
        '
        Me.artifactArchiveActions.AutoScroll = True
        Me.artifactArchiveActions.Controls.Add(Me._btnArtifactPreviewExisting)
        Me.artifactArchiveActions.Controls.Add(Me._btnArtifactArchiveExisting)
        Me.artifactArchiveActions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.artifactArchiveActions.FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight
        Me.artifactArchiveActions.Location = New System.Drawing.Point(0, 114)
        Me.artifactArchiveActions.Margin = New System.Windows.Forms.Padding(0)
        Me.artifactArchiveActions.Name = "artifactArchiveActions"
        Me.artifactArchiveActions.Padding = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.artifactArchiveActions.Size = New System.Drawing.Size(1140, 48)
        Me.artifactArchiveActions.TabIndex = 2
        Me.artifactArchiveActions.WrapContents = True
        '
        '_btnArtifactPreviewExisting
        '
        Me._btnArtifactPreviewExisting.AutoSize = True
        Me._btnArtifactPreviewExisting.Location = New System.Drawing.Point(3, 6)
        Me._btnArtifactPreviewExisting.Margin = New System.Windows.Forms.Padding(0, 0, 8, 6)
        Me._btnArtifactPreviewExisting.MinimumSize = New System.Drawing.Size(120, 34)
        Me._btnArtifactPreviewExisting.Name = "_btnArtifactPreviewExisting"
        Me._btnArtifactPreviewExisting.Size = New System.Drawing.Size(120, 34)
        Me._btnArtifactPreviewExisting.TabIndex = 0
        Me._btnArtifactPreviewExisting.Text = "Preview Existing"
        Me._btnArtifactPreviewExisting.UseVisualStyleBackColor = True
        '
        '_btnArtifactArchiveExisting
        '
        Me._btnArtifactArchiveExisting.AutoSize = True
        Me._btnArtifactArchiveExisting.Location = New System.Drawing.Point(131, 6)
        Me._btnArtifactArchiveExisting.Margin = New System.Windows.Forms.Padding(0, 0, 8, 6)
        Me._btnArtifactArchiveExisting.MinimumSize = New System.Drawing.Size(230, 34)
        Me._btnArtifactArchiveExisting.Name = "_btnArtifactArchiveExisting"
        Me._btnArtifactArchiveExisting.Size = New System.Drawing.Size(230, 34)
        Me._btnArtifactArchiveExisting.TabIndex = 1
        Me._btnArtifactArchiveExisting.Text = "Archive Existing ZATCA Artifacts"
        Me._btnArtifactArchiveExisting.UseVisualStyleBackColor = True
        '
        '_lblArtifactStatus
        '
        Me._lblArtifactStatus.AutoEllipsis = True
        Me._lblArtifactStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me._lblArtifactStatus.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._lblArtifactStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(98, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(152, Byte), Integer))
        Me._lblArtifactStatus.Location = New System.Drawing.Point(3, 165)
        Me._lblArtifactStatus.Margin = New System.Windows.Forms.Padding(3)
        Me._lblArtifactStatus.Name = "_lblArtifactStatus"
        Me._lblArtifactStatus.Padding = New System.Windows.Forms.Padding(6, 8, 6, 6)
        Me._lblArtifactStatus.Size = New System.Drawing.Size(1134, 360)
        Me._lblArtifactStatus.TabIndex = 3
        Me._lblArtifactStatus.Text = "Artifact folder path is ready for save or validation."
        Me._lblArtifactStatus.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._lblArtifactStatus.UseMnemonic = False
        '
        'actionsPanel
        '
        Me.actionsPanel.AutoScroll = True
        Me.actionsPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.actionsPanel.Controls.Add(Me.btnSave)
        Me.actionsPanel.Controls.Add(Me.btnRefresh)
        Me.actionsPanel.Controls.Add(Me.btnClose)
        Me.actionsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionsPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionsPanel.Location = New System.Drawing.Point(8, 696)
        Me.actionsPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionsPanel.Name = "actionsPanel"
        Me.actionsPanel.Padding = New System.Windows.Forms.Padding(0, 8, 4, 0)
        Me.actionsPanel.Size = New System.Drawing.Size(1164, 50)
        Me.actionsPanel.TabIndex = 3
        Me.actionsPanel.WrapContents = False
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnSave.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Location = New System.Drawing.Point(1036, 8)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.btnSave.MinimumSize = New System.Drawing.Size(120, 34)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(120, 34)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "Save Profile"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnRefresh
        '
        Me.btnRefresh.BackColor = System.Drawing.Color.White
        Me.btnRefresh.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefresh.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnRefresh.ForeColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.btnRefresh.Location = New System.Drawing.Point(918, 8)
        Me.btnRefresh.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.btnRefresh.MinimumSize = New System.Drawing.Size(110, 34)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(110, 34)
        Me.btnRefresh.TabIndex = 1
        Me.btnRefresh.Text = "Reload"
        Me.btnRefresh.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.btnClose.Location = New System.Drawing.Point(810, 8)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.btnClose.MinimumSize = New System.Drawing.Size(100, 34)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(100, 34)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'statusStrip
        '
        Me.statusStrip.BackColor = System.Drawing.Color.White
        Me.statusStrip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.statusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.statusStrip.Location = New System.Drawing.Point(8, 746)
        Me.statusStrip.Name = "statusStrip"
        Me.statusStrip.Size = New System.Drawing.Size(1164, 26)
        Me.statusStrip.SizingGrip = False
        Me.statusStrip.TabIndex = 4
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(39, 21)
        Me.lblStatus.Text = "Ready"
        '
        'compatibilityPanel
        '
        Me.compatibilityPanel.Controls.Add(Me.txtSourceToken)
        Me.compatibilityPanel.Controls.Add(Me.txtCommonName)
        Me.compatibilityPanel.Controls.Add(Me.txtRegisteredAddress)
        Me.compatibilityPanel.Controls.Add(Me.txtOrganizationUnitName)
        Me.compatibilityPanel.Controls.Add(Me.txtEgsUnitUuid)
        Me.compatibilityPanel.Controls.Add(Me.txtSecret)
        Me.compatibilityPanel.Controls.Add(Me.btnResetDevice)
        Me.compatibilityPanel.Controls.Add(Me.lblPoll)
        Me.compatibilityPanel.Controls.Add(Me.lblBatch)
        Me.compatibilityPanel.Controls.Add(Me.lblRetryCount)
        Me.compatibilityPanel.Controls.Add(Me.lblRetryDelay)
        Me.compatibilityPanel.Controls.Add(Me.lblTimeout)
        Me.compatibilityPanel.Location = New System.Drawing.Point(-2000, -2000)
        Me.compatibilityPanel.Name = "compatibilityPanel"
        Me.compatibilityPanel.Size = New System.Drawing.Size(10, 10)
        Me.compatibilityPanel.TabIndex = 99
        Me.compatibilityPanel.Visible = False
        '
        'txtSourceToken
        '
        Me.txtSourceToken.BackColor = System.Drawing.Color.White
        Me.txtSourceToken.Caption = "Source token"
        Me.txtSourceToken.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSourceToken.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtSourceToken.Location = New System.Drawing.Point(0, 0)
        Me.txtSourceToken.Margin = New System.Windows.Forms.Padding(0)
        Me.txtSourceToken.Multiline = False
        Me.txtSourceToken.Name = "txtSourceToken"
        Me.txtSourceToken.ReadOnly = False
        Me.txtSourceToken.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtSourceToken.Size = New System.Drawing.Size(1, 1)
        Me.txtSourceToken.TabIndex = 99
        Me.txtSourceToken.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtSourceToken.UseSystemPasswordChar = False
        Me.txtSourceToken.TabStop = False
        Me.txtSourceToken.Visible = False
        '
        'txtCommonName
        '
        Me.txtCommonName.BackColor = System.Drawing.Color.White
        Me.txtCommonName.Caption = "Common name *"
        Me.txtCommonName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCommonName.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtCommonName.Location = New System.Drawing.Point(0, 0)
        Me.txtCommonName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCommonName.Multiline = False
        Me.txtCommonName.Name = "txtCommonName"
        Me.txtCommonName.ReadOnly = True
        Me.txtCommonName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtCommonName.Size = New System.Drawing.Size(1, 1)
        Me.txtCommonName.TabIndex = 99
        Me.txtCommonName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtCommonName.UseSystemPasswordChar = False
        Me.txtCommonName.TabStop = False
        Me.txtCommonName.Visible = False
        '
        'txtRegisteredAddress
        '
        Me.txtRegisteredAddress.BackColor = System.Drawing.Color.White
        Me.txtRegisteredAddress.Caption = "Registered address *"
        Me.txtRegisteredAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtRegisteredAddress.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtRegisteredAddress.Location = New System.Drawing.Point(0, 0)
        Me.txtRegisteredAddress.Margin = New System.Windows.Forms.Padding(0)
        Me.txtRegisteredAddress.Multiline = False
        Me.txtRegisteredAddress.Name = "txtRegisteredAddress"
        Me.txtRegisteredAddress.ReadOnly = True
        Me.txtRegisteredAddress.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtRegisteredAddress.Size = New System.Drawing.Size(1, 1)
        Me.txtRegisteredAddress.TabIndex = 99
        Me.txtRegisteredAddress.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtRegisteredAddress.UseSystemPasswordChar = False
        Me.txtRegisteredAddress.TabStop = False
        Me.txtRegisteredAddress.Visible = False
        '
        'txtOrganizationUnitName
        '
        Me.txtOrganizationUnitName.BackColor = System.Drawing.Color.White
        Me.txtOrganizationUnitName.Caption = "Organization unit"
        Me.txtOrganizationUnitName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOrganizationUnitName.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtOrganizationUnitName.Location = New System.Drawing.Point(0, 0)
        Me.txtOrganizationUnitName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtOrganizationUnitName.Multiline = False
        Me.txtOrganizationUnitName.Name = "txtOrganizationUnitName"
        Me.txtOrganizationUnitName.ReadOnly = True
        Me.txtOrganizationUnitName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtOrganizationUnitName.Size = New System.Drawing.Size(1, 1)
        Me.txtOrganizationUnitName.TabIndex = 99
        Me.txtOrganizationUnitName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtOrganizationUnitName.UseSystemPasswordChar = False
        Me.txtOrganizationUnitName.TabStop = False
        Me.txtOrganizationUnitName.Visible = False
        '
        'txtEgsUnitUuid
        '
        Me.txtEgsUnitUuid.BackColor = System.Drawing.Color.White
        Me.txtEgsUnitUuid.Caption = "EGS UUID"
        Me.txtEgsUnitUuid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEgsUnitUuid.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtEgsUnitUuid.Location = New System.Drawing.Point(0, 0)
        Me.txtEgsUnitUuid.Margin = New System.Windows.Forms.Padding(0)
        Me.txtEgsUnitUuid.Multiline = False
        Me.txtEgsUnitUuid.Name = "txtEgsUnitUuid"
        Me.txtEgsUnitUuid.ReadOnly = True
        Me.txtEgsUnitUuid.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtEgsUnitUuid.Size = New System.Drawing.Size(1, 1)
        Me.txtEgsUnitUuid.TabIndex = 99
        Me.txtEgsUnitUuid.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtEgsUnitUuid.UseSystemPasswordChar = False
        Me.txtEgsUnitUuid.TabStop = False
        Me.txtEgsUnitUuid.Visible = False
        '
        'txtSecret
        '
        Me.txtSecret.BackColor = System.Drawing.Color.White
        Me.txtSecret.Caption = "Client secret"
        Me.txtSecret.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSecret.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtSecret.Location = New System.Drawing.Point(0, 0)
        Me.txtSecret.Margin = New System.Windows.Forms.Padding(0)
        Me.txtSecret.Multiline = False
        Me.txtSecret.Name = "txtSecret"
        Me.txtSecret.ReadOnly = True
        Me.txtSecret.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtSecret.Size = New System.Drawing.Size(1, 1)
        Me.txtSecret.TabIndex = 99
        Me.txtSecret.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtSecret.UseSystemPasswordChar = False
        Me.txtSecret.TabStop = False
        Me.txtSecret.Visible = False
        '
        'btnResetDevice
        '
        Me.btnResetDevice.Enabled = False
        Me.btnResetDevice.Location = New System.Drawing.Point(0, 0)
        Me.btnResetDevice.Name = "btnResetDevice"
        Me.btnResetDevice.Size = New System.Drawing.Size(1, 1)
        Me.btnResetDevice.TabIndex = 99
        Me.btnResetDevice.TabStop = False
        Me.btnResetDevice.Text = "Reset Device"
        Me.btnResetDevice.Visible = False
        '
        'lblPoll
        '
        Me.lblPoll.Location = New System.Drawing.Point(0, 0)
        Me.lblPoll.Name = "lblPoll"
        Me.lblPoll.Size = New System.Drawing.Size(1, 1)
        Me.lblPoll.TabIndex = 100
        Me.lblPoll.Text = "Poll sec."
        Me.lblPoll.Visible = False
        '
        'lblBatch
        '
        Me.lblBatch.Location = New System.Drawing.Point(0, 0)
        Me.lblBatch.Name = "lblBatch"
        Me.lblBatch.Size = New System.Drawing.Size(1, 1)
        Me.lblBatch.TabIndex = 101
        Me.lblBatch.Text = "Batch"
        Me.lblBatch.Visible = False
        '
        'lblRetryCount
        '
        Me.lblRetryCount.Location = New System.Drawing.Point(0, 0)
        Me.lblRetryCount.Name = "lblRetryCount"
        Me.lblRetryCount.Size = New System.Drawing.Size(1, 1)
        Me.lblRetryCount.TabIndex = 102
        Me.lblRetryCount.Text = "Retries"
        Me.lblRetryCount.Visible = False
        '
        'lblRetryDelay
        '
        Me.lblRetryDelay.Location = New System.Drawing.Point(0, 0)
        Me.lblRetryDelay.Name = "lblRetryDelay"
        Me.lblRetryDelay.Size = New System.Drawing.Size(1, 1)
        Me.lblRetryDelay.TabIndex = 103
        Me.lblRetryDelay.Text = "Retry delay"
        Me.lblRetryDelay.Visible = False
        '
        'lblTimeout
        '
        Me.lblTimeout.Location = New System.Drawing.Point(0, 0)
        Me.lblTimeout.Name = "lblTimeout"
        Me.lblTimeout.Size = New System.Drawing.Size(1, 1)
        Me.lblTimeout.TabIndex = 104
        Me.lblTimeout.Text = "Timeout"
        Me.lblTimeout.Visible = False
        '
        'frm_maxplus_zatca_settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(1180, 780)
        Me.Controls.Add(Me.compatibilityPanel)
        Me.Controls.Add(Me.mainLayout)
        Me.DoubleBuffered = True
        Me.MinimumSize = New System.Drawing.Size(1080, 720)
        Me.Name = "frm_maxplus_zatca_settings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Max Plus ZATCA Settings"
        CType(Me.nudPoll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBatch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRetryCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRetryDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.compatibilityPanel.ResumeLayout(False)
        Me.statusStrip.ResumeLayout(False)
        Me.statusStrip.PerformLayout()
        Me.actionsPanel.ResumeLayout(False)
        Me.maintenanceLayout.ResumeLayout(False)
        Me.grpMaintenance.ResumeLayout(False)
        Me.processingFieldsLayout.ResumeLayout(False)
        Me.grpProcessingSettings.ResumeLayout(False)
        Me.processingOptionsLayout.ResumeLayout(False)
        Me.processingOptionsLayout.PerformLayout()
        Me.grpProcessingMode.ResumeLayout(False)
        Me.processingPageLayout.ResumeLayout(False)
        Me.tabProcessing.ResumeLayout(False)
        Me.artifactArchiveActions.ResumeLayout(False)
        Me.artifactArchiveActions.PerformLayout()
        Me.artifactPathActions.ResumeLayout(False)
        Me.artifactPathActions.PerformLayout()
        Me.artifactPageLayout.ResumeLayout(False)
        Me._tabArtifacts.ResumeLayout(False)
        Me.credentialsFieldsLayout.ResumeLayout(False)
        Me.grpCredentials.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.connectionFieldsLayout.ResumeLayout(False)
        Me.grpConnection.ResumeLayout(False)
        Me.connectionPageLayout.ResumeLayout(False)
        Me.tabConnection.ResumeLayout(False)
        Me.companyValuesLayout.ResumeLayout(False)
        Me.grpCompanyRegistration.ResumeLayout(False)
        Me.otpPanel.ResumeLayout(False)
        Me.registrationFieldsLayout.ResumeLayout(False)
        Me.grpRegistration.ResumeLayout(False)
        Me.detailLayout.ResumeLayout(False)
        Me.tabRegistration.ResumeLayout(False)
        Me.contentTabs.ResumeLayout(False)
        Me.companySummaryPanel.ResumeLayout(False)
        Me.companySummaryPanel.PerformLayout()
        Me.headerPanel.ResumeLayout(False)
        Me.headerPanel.PerformLayout()
        Me.mainLayout.ResumeLayout(False)
        Me.mainLayout.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
