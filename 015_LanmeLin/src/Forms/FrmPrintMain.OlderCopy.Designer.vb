Namespace Forms
Partial Class FrmPrintMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPrintMain))
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        Me.leftPanel = New System.Windows.Forms.Panel()
        Me.leftStackPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.templateGroup = New System.Windows.Forms.GroupBox()
        Me.templateLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSavedConnection = New System.Windows.Forms.Label()
        Me._cmbConnections = New System.Windows.Forms.ComboBox()
        Me._btnChooseConnection = New System.Windows.Forms.Button()
        Me.lblTemplate = New System.Windows.Forms.Label()
        Me._cmbTemplates = New System.Windows.Forms.ComboBox()
        Me.templateActionsPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me._btnSelectTemplate = New System.Windows.Forms.Button()
        Me._btnEditTemplate = New System.Windows.Forms.Button()
        Me._lblConnectionInfo = New System.Windows.Forms.Label()
        Me._lblTemplateInfo = New System.Windows.Forms.Label()
        Me.itemGroup = New System.Windows.Forms.GroupBox()
        Me.itemLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblBarcode = New System.Windows.Forms.Label()
        Me._txtBarcode = New System.Windows.Forms.TextBox()
        Me.barcodeActionPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me._btnFindBarcode = New System.Windows.Forms.Button()
        Me._btnItemLookup = New System.Windows.Forms.Button()
        Me.lblItemCode = New System.Windows.Forms.Label()
        Me._txtItemCode = New System.Windows.Forms.TextBox()
        Me.lblPriceCode = New System.Windows.Forms.Label()
        Me._txtPriceCode = New System.Windows.Forms.TextBox()
        Me.lblProductName = New System.Windows.Forms.Label()
        Me._txtProductName = New System.Windows.Forms.TextBox()
        Me.lblProductNameAr = New System.Windows.Forms.Label()
        Me._txtProductNameAr = New System.Windows.Forms.TextBox()
        Me.lblPrice = New System.Windows.Forms.Label()
        Me._txtPrice = New System.Windows.Forms.TextBox()
        Me.lblCurrency = New System.Windows.Forms.Label()
        Me._txtCurrency = New System.Windows.Forms.TextBox()
        Me._lblItemInfo = New System.Windows.Forms.Label()
        Me.printGroup = New System.Windows.Forms.GroupBox()
        Me.printLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblWeight = New System.Windows.Forms.Label()
        Me._txtWeight = New System.Windows.Forms.TextBox()
        Me.lblScalePrefix = New System.Windows.Forms.Label()
        Me.printPrefixPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me._txtScalePrefix = New System.Windows.Forms.TextBox()
        Me._chkWeighted = New System.Windows.Forms.CheckBox()
        Me.lblQuantity = New System.Windows.Forms.Label()
        Me._nudQuantity = New System.Windows.Forms.NumericUpDown()
        Me.lblProduction = New System.Windows.Forms.Label()
        Me._dtpProduction = New System.Windows.Forms.DateTimePicker()
        Me.lblExpiry = New System.Windows.Forms.Label()
        Me._dtpExpiry = New System.Windows.Forms.DateTimePicker()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me._cboPrinter = New System.Windows.Forms.ComboBox()
        Me.lblMode = New System.Windows.Forms.Label()
        Me._cboMode = New System.Windows.Forms.ComboBox()
        Me.printActionPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me._btnPrintFromDocuments = New System.Windows.Forms.Button()
        Me._btnBulkPrintImport = New System.Windows.Forms.Button()
        Me._btnExportCommand = New System.Windows.Forms.Button()
        Me._btnPrint = New System.Windows.Forms.Button()
        Me.previewPanel = New System.Windows.Forms.Panel()
        Me.previewLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPreviewTitle = New System.Windows.Forms.Label()
        Me._picPreview = New System.Windows.Forms.PictureBox()
        Me.connectionGroup = New System.Windows.Forms.GroupBox()
        Me._btnTestConnection = New System.Windows.Forms.Button()
        Me._btnLoadGreenTech = New System.Windows.Forms.Button()
        Me._chkIntegrated = New System.Windows.Forms.CheckBox()
        Me._txtPassword = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me._txtUser = New System.Windows.Forms.TextBox()
        Me.lblUser = New System.Windows.Forms.Label()
        Me._txtDatabase = New System.Windows.Forms.TextBox()
        Me.lblDatabase = New System.Windows.Forms.Label()
        Me._txtServer = New System.Windows.Forms.TextBox()
        Me.lblServer = New System.Windows.Forms.Label()
        Me._btnPreview = New System.Windows.Forms.Button()
        Me._btnSavePreview = New System.Windows.Forms.Button()
        Me._lblStatus = New System.Windows.Forms.Label()
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        Me.leftPanel.SuspendLayout()
        Me.leftStackPanel.SuspendLayout()
        Me.templateGroup.SuspendLayout()
        Me.templateLayoutPanel.SuspendLayout()
        Me.templateActionsPanel.SuspendLayout()
        Me.itemGroup.SuspendLayout()
        Me.itemLayoutPanel.SuspendLayout()
        Me.barcodeActionPanel.SuspendLayout()
        Me.printGroup.SuspendLayout()
        Me.printLayoutPanel.SuspendLayout()
        Me.printPrefixPanel.SuspendLayout()
        CType(Me._nudQuantity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.printActionPanel.SuspendLayout()
        Me.previewPanel.SuspendLayout()
        Me.previewLayoutPanel.SuspendLayout()
        CType(Me._picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.connectionGroup.SuspendLayout()
        Me.SuspendLayout()
        'splitMain
        Me.splitMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitMain.Location = New System.Drawing.Point(0, 0)
        Me.splitMain.Name = "splitMain"
        'splitMain.Panel1
        Me.splitMain.Panel1.Controls.Add(Me.leftPanel)
        Me.splitMain.Panel1MinSize = 430
        'splitMain.Panel2
        Me.splitMain.Panel2.Controls.Add(Me.previewPanel)
        Me.splitMain.Panel2MinSize = 420
        Me.splitMain.Size = New System.Drawing.Size(1200, 738)
        Me.splitMain.SplitterDistance = 606
        Me.splitMain.SplitterWidth = 6
        Me.splitMain.TabIndex = 0
        'leftPanel
        Me.leftPanel.AutoScroll = True
        Me.leftPanel.BackColor = System.Drawing.Color.White
        Me.leftPanel.Controls.Add(Me.leftStackPanel)
        Me.leftPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.leftPanel.Location = New System.Drawing.Point(0, 0)
        Me.leftPanel.Name = "leftPanel"
        Me.leftPanel.Padding = New System.Windows.Forms.Padding(12)
        Me.leftPanel.Size = New System.Drawing.Size(606, 738)
        Me.leftPanel.TabIndex = 0
        'leftStackPanel
        Me.leftStackPanel.AutoSize = True
        Me.leftStackPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.leftStackPanel.ColumnCount = 1
        Me.leftStackPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.leftStackPanel.Controls.Add(Me.templateGroup, 0, 0)
        Me.leftStackPanel.Controls.Add(Me.itemGroup, 0, 1)
        Me.leftStackPanel.Controls.Add(Me.printGroup, 0, 2)
        Me.leftStackPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.leftStackPanel.Location = New System.Drawing.Point(12, 12)
        Me.leftStackPanel.Name = "leftStackPanel"
        Me.leftStackPanel.RowCount = 3
        Me.leftStackPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 144.0!))
        Me.leftStackPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 230.0!))
        Me.leftStackPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 266.0!))
        Me.leftStackPanel.Size = New System.Drawing.Size(582, 640)
        Me.leftStackPanel.TabIndex = 0
        'templateGroup
        Me.templateGroup.Controls.Add(Me.templateLayoutPanel)
        Me.templateGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.templateGroup.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.templateGroup.Location = New System.Drawing.Point(0, 0)
        Me.templateGroup.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.templateGroup.Name = "templateGroup"
        Me.templateGroup.Padding = New System.Windows.Forms.Padding(12, 8, 12, 12)
        Me.templateGroup.Size = New System.Drawing.Size(582, 134)
        Me.templateGroup.TabIndex = 1
        Me.templateGroup.TabStop = False
        Me.templateGroup.Text = "Saved templates"
        'templateLayoutPanel
        Me.templateLayoutPanel.ColumnCount = 3
        Me.templateLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.templateLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.templateLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 174.0!))
        Me.templateLayoutPanel.Controls.Add(Me.lblSavedConnection, 0, 0)
        Me.templateLayoutPanel.Controls.Add(Me._cmbConnections, 1, 0)
        Me.templateLayoutPanel.Controls.Add(Me._btnChooseConnection, 2, 0)
        Me.templateLayoutPanel.Controls.Add(Me.lblTemplate, 0, 1)
        Me.templateLayoutPanel.Controls.Add(Me._cmbTemplates, 1, 1)
        Me.templateLayoutPanel.Controls.Add(Me.templateActionsPanel, 2, 1)
        Me.templateLayoutPanel.Controls.Add(Me._lblConnectionInfo, 1, 2)
        Me.templateLayoutPanel.Controls.Add(Me._lblTemplateInfo, 1, 3)
        Me.templateLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.templateLayoutPanel.Location = New System.Drawing.Point(12, 24)
        Me.templateLayoutPanel.Name = "templateLayoutPanel"
        Me.templateLayoutPanel.RowCount = 4
        Me.templateLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.templateLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.templateLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.templateLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.templateLayoutPanel.Size = New System.Drawing.Size(558, 98)
        Me.templateLayoutPanel.TabIndex = 0
        'lblSavedConnection
        Me.lblSavedConnection.AutoSize = True
        Me.lblSavedConnection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSavedConnection.Location = New System.Drawing.Point(0, 0)
        Me.lblSavedConnection.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.lblSavedConnection.Name = "lblSavedConnection"
        Me.lblSavedConnection.Size = New System.Drawing.Size(74, 32)
        Me.lblSavedConnection.TabIndex = 0
        Me.lblSavedConnection.Text = "Connection"
        Me.lblSavedConnection.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_cmbConnections
        Me._cmbConnections.AccessibleName = "Saved connection"
        Me._cmbConnections.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbConnections.FormattingEnabled = True
        Me._cmbConnections.Location = New System.Drawing.Point(82, 4)
        Me._cmbConnections.Margin = New System.Windows.Forms.Padding(0, 4, 8, 0)
        Me._cmbConnections.Name = "_cmbConnections"
        Me._cmbConnections.Size = New System.Drawing.Size(216, 23)
        Me._cmbConnections.TabIndex = 1
        '_btnChooseConnection
        Me._btnChooseConnection.Image = CType(resources.GetObject("_btnChooseConnection.Image"), System.Drawing.Image)
        Me._btnChooseConnection.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._btnChooseConnection.Location = New System.Drawing.Point(384, 0)
        Me._btnChooseConnection.Margin = New System.Windows.Forms.Padding(0, 0, 0, 4)
        Me._btnChooseConnection.Name = "_btnChooseConnection"
        Me._btnChooseConnection.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._btnChooseConnection.Size = New System.Drawing.Size(104, 28)
        Me._btnChooseConnection.TabIndex = 2
        Me._btnChooseConnection.Text = "Choose"
        Me._btnChooseConnection.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me._btnChooseConnection.UseVisualStyleBackColor = True
        'lblTemplate
        Me.lblTemplate.AutoSize = True
        Me.lblTemplate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTemplate.Location = New System.Drawing.Point(0, 32)
        Me.lblTemplate.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(74, 32)
        Me.lblTemplate.TabIndex = 3
        Me.lblTemplate.Text = "Template"
        Me.lblTemplate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_cmbTemplates
        Me._cmbTemplates.AccessibleName = "Label template"
        Me._cmbTemplates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbTemplates.FormattingEnabled = True
        Me._cmbTemplates.Location = New System.Drawing.Point(82, 36)
        Me._cmbTemplates.Margin = New System.Windows.Forms.Padding(0, 4, 8, 0)
        Me._cmbTemplates.Name = "_cmbTemplates"
        Me._cmbTemplates.Size = New System.Drawing.Size(176, 23)
        Me._cmbTemplates.TabIndex = 4
        'templateActionsPanel
        Me.templateActionsPanel.Controls.Add(Me._btnSelectTemplate)
        Me.templateActionsPanel.Controls.Add(Me._btnEditTemplate)
        Me.templateActionsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.templateActionsPanel.Location = New System.Drawing.Point(384, 32)
        Me.templateActionsPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.templateActionsPanel.Name = "templateActionsPanel"
        Me.templateActionsPanel.Size = New System.Drawing.Size(174, 32)
        Me.templateActionsPanel.TabIndex = 5
        Me.templateActionsPanel.WrapContents = False
        '_btnSelectTemplate
        Me._btnSelectTemplate.Image = CType(resources.GetObject("_btnSelectTemplate.Image"), System.Drawing.Image)
        Me._btnSelectTemplate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._btnSelectTemplate.Location = New System.Drawing.Point(0, 0)
        Me._btnSelectTemplate.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me._btnSelectTemplate.Name = "_btnSelectTemplate"
        Me._btnSelectTemplate.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._btnSelectTemplate.Size = New System.Drawing.Size(84, 28)
        Me._btnSelectTemplate.TabIndex = 5
        Me._btnSelectTemplate.Text = "Browse"
        Me._btnSelectTemplate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me._btnSelectTemplate.UseVisualStyleBackColor = True
        '_btnEditTemplate
        Me._btnEditTemplate.Image = CType(resources.GetObject("_btnEditTemplate.Image"), System.Drawing.Image)
        Me._btnEditTemplate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._btnEditTemplate.Location = New System.Drawing.Point(92, 0)
        Me._btnEditTemplate.Margin = New System.Windows.Forms.Padding(0)
        Me._btnEditTemplate.Name = "_btnEditTemplate"
        Me._btnEditTemplate.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._btnEditTemplate.Size = New System.Drawing.Size(78, 28)
        Me._btnEditTemplate.TabIndex = 6
        Me._btnEditTemplate.Text = "Edit"
        Me._btnEditTemplate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me._btnEditTemplate.UseVisualStyleBackColor = True
        '_lblConnectionInfo
        Me._lblConnectionInfo.AutoEllipsis = True
        Me.templateLayoutPanel.SetColumnSpan(Me._lblConnectionInfo, 2)
        Me._lblConnectionInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me._lblConnectionInfo.Location = New System.Drawing.Point(82, 64)
        Me._lblConnectionInfo.Margin = New System.Windows.Forms.Padding(0)
        Me._lblConnectionInfo.Name = "_lblConnectionInfo"
        Me._lblConnectionInfo.Size = New System.Drawing.Size(476, 22)
        Me._lblConnectionInfo.TabIndex = 7
        Me._lblConnectionInfo.Text = "Connection: not selected"
        Me._lblConnectionInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_lblTemplateInfo
        Me._lblTemplateInfo.AutoEllipsis = True
        Me.templateLayoutPanel.SetColumnSpan(Me._lblTemplateInfo, 2)
        Me._lblTemplateInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me._lblTemplateInfo.Location = New System.Drawing.Point(82, 86)
        Me._lblTemplateInfo.Margin = New System.Windows.Forms.Padding(0)
        Me._lblTemplateInfo.Name = "_lblTemplateInfo"
        Me._lblTemplateInfo.Size = New System.Drawing.Size(476, 12)
        Me._lblTemplateInfo.TabIndex = 8
        Me._lblTemplateInfo.Text = "Templates load after selecting a connection."
        Me._lblTemplateInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'itemGroup
        Me.itemGroup.Controls.Add(Me.itemLayoutPanel)
        Me.itemGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itemGroup.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.itemGroup.Location = New System.Drawing.Point(0, 144)
        Me.itemGroup.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.itemGroup.Name = "itemGroup"
        Me.itemGroup.Padding = New System.Windows.Forms.Padding(12, 8, 12, 12)
        Me.itemGroup.Size = New System.Drawing.Size(582, 220)
        Me.itemGroup.TabIndex = 2
        Me.itemGroup.TabStop = False
        Me.itemGroup.Text = "Item lookup"
        'itemLayoutPanel
        Me.itemLayoutPanel.ColumnCount = 4
        Me.itemLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.itemLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.itemLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.itemLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.itemLayoutPanel.Controls.Add(Me.lblBarcode, 0, 0)
        Me.itemLayoutPanel.Controls.Add(Me._txtBarcode, 1, 0)
        Me.itemLayoutPanel.Controls.Add(Me.barcodeActionPanel, 2, 0)
        Me.itemLayoutPanel.Controls.Add(Me.lblItemCode, 0, 1)
        Me.itemLayoutPanel.Controls.Add(Me._txtItemCode, 1, 1)
        Me.itemLayoutPanel.Controls.Add(Me.lblPriceCode, 2, 1)
        Me.itemLayoutPanel.Controls.Add(Me._txtPriceCode, 3, 1)
        Me.itemLayoutPanel.Controls.Add(Me.lblProductName, 0, 2)
        Me.itemLayoutPanel.Controls.Add(Me._txtProductName, 1, 2)
        Me.itemLayoutPanel.Controls.Add(Me.lblProductNameAr, 0, 3)
        Me.itemLayoutPanel.Controls.Add(Me._txtProductNameAr, 1, 3)
        Me.itemLayoutPanel.Controls.Add(Me.lblPrice, 0, 4)
        Me.itemLayoutPanel.Controls.Add(Me._txtPrice, 1, 4)
        Me.itemLayoutPanel.Controls.Add(Me.lblCurrency, 2, 4)
        Me.itemLayoutPanel.Controls.Add(Me._txtCurrency, 3, 4)
        Me.itemLayoutPanel.Controls.Add(Me._lblItemInfo, 1, 5)
        Me.itemLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itemLayoutPanel.Location = New System.Drawing.Point(12, 24)
        Me.itemLayoutPanel.Name = "itemLayoutPanel"
        Me.itemLayoutPanel.RowCount = 6
        Me.itemLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.itemLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.itemLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.itemLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.itemLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.itemLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.itemLayoutPanel.Size = New System.Drawing.Size(558, 184)
        Me.itemLayoutPanel.TabIndex = 0
        'lblBarcode
        Me.lblBarcode.AutoSize = True
        Me.lblBarcode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBarcode.Location = New System.Drawing.Point(0, 0)
        Me.lblBarcode.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.lblBarcode.Name = "lblBarcode"
        Me.lblBarcode.Size = New System.Drawing.Size(74, 32)
        Me.lblBarcode.TabIndex = 0
        Me.lblBarcode.Text = "Barcode"
        Me.lblBarcode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_txtBarcode
        Me._txtBarcode.AccessibleName = "Barcode"
        Me._txtBarcode.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._txtBarcode.Location = New System.Drawing.Point(82, 6)
        Me._txtBarcode.Margin = New System.Windows.Forms.Padding(0, 4, 8, 0)
        Me._txtBarcode.Name = "_txtBarcode"
        Me._txtBarcode.Size = New System.Drawing.Size(297, 23)
        Me._txtBarcode.TabIndex = 1
        'barcodeActionPanel
        Me.itemLayoutPanel.SetColumnSpan(Me.barcodeActionPanel, 2)
        Me.barcodeActionPanel.Controls.Add(Me._btnFindBarcode)
        Me.barcodeActionPanel.Controls.Add(Me._btnItemLookup)
        Me.barcodeActionPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.barcodeActionPanel.Location = New System.Drawing.Point(387, 0)
        Me.barcodeActionPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.barcodeActionPanel.Name = "barcodeActionPanel"
        Me.barcodeActionPanel.Size = New System.Drawing.Size(171, 32)
        Me.barcodeActionPanel.TabIndex = 2
        Me.barcodeActionPanel.WrapContents = False
        '_btnFindBarcode
        Me._btnFindBarcode.Image = CType(resources.GetObject("_btnFindBarcode.Image"), System.Drawing.Image)
        Me._btnFindBarcode.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._btnFindBarcode.Location = New System.Drawing.Point(0, 0)
        Me._btnFindBarcode.Margin = New System.Windows.Forms.Padding(0, 0, 8, 4)
        Me._btnFindBarcode.Name = "_btnFindBarcode"
        Me._btnFindBarcode.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._btnFindBarcode.Size = New System.Drawing.Size(78, 28)
        Me._btnFindBarcode.TabIndex = 2
        Me._btnFindBarcode.Text = "Find"
        Me._btnFindBarcode.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me._btnFindBarcode.UseVisualStyleBackColor = True
        '_btnItemLookup
        Me._btnItemLookup.Image = CType(resources.GetObject("_btnItemLookup.Image"), System.Drawing.Image)
        Me._btnItemLookup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._btnItemLookup.Location = New System.Drawing.Point(86, 0)
        Me._btnItemLookup.Margin = New System.Windows.Forms.Padding(0, 0, 0, 4)
        Me._btnItemLookup.Name = "_btnItemLookup"
        Me._btnItemLookup.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._btnItemLookup.Size = New System.Drawing.Size(83, 28)
        Me._btnItemLookup.TabIndex = 3
        Me._btnItemLookup.Text = "Lookup"
        Me._btnItemLookup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me._btnItemLookup.UseVisualStyleBackColor = True
        'lblItemCode
        Me.lblItemCode.AutoSize = True
        Me.lblItemCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblItemCode.Location = New System.Drawing.Point(0, 32)
        Me.lblItemCode.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.lblItemCode.Name = "lblItemCode"
        Me.lblItemCode.Size = New System.Drawing.Size(74, 32)
        Me.lblItemCode.TabIndex = 4
        Me.lblItemCode.Text = "Item code"
        Me.lblItemCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_txtItemCode
        Me._txtItemCode.AccessibleName = "Item code"
        Me._txtItemCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._txtItemCode.Location = New System.Drawing.Point(82, 38)
        Me._txtItemCode.Margin = New System.Windows.Forms.Padding(0, 4, 8, 0)
        Me._txtItemCode.Name = "_txtItemCode"
        Me._txtItemCode.Size = New System.Drawing.Size(297, 23)
        Me._txtItemCode.TabIndex = 5
        'lblPriceCode
        Me.lblPriceCode.AutoSize = True
        Me.lblPriceCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPriceCode.Location = New System.Drawing.Point(395, 32)
        Me.lblPriceCode.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lblPriceCode.Name = "lblPriceCode"
        Me.lblPriceCode.Size = New System.Drawing.Size(77, 32)
        Me.lblPriceCode.TabIndex = 6
        Me.lblPriceCode.Text = "Price code"
        Me.lblPriceCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_txtPriceCode
        Me._txtPriceCode.AccessibleName = "Price code"
        Me._txtPriceCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._txtPriceCode.Location = New System.Drawing.Point(480, 38)
        Me._txtPriceCode.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me._txtPriceCode.Name = "_txtPriceCode"
        Me._txtPriceCode.Size = New System.Drawing.Size(78, 23)
        Me._txtPriceCode.TabIndex = 7
        Me._txtPriceCode.Text = "RTL"
        'lblProductName
        Me.lblProductName.AutoSize = True
        Me.lblProductName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProductName.Location = New System.Drawing.Point(0, 64)
        Me.lblProductName.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.lblProductName.Name = "lblProductName"
        Me.lblProductName.Size = New System.Drawing.Size(74, 32)
        Me.lblProductName.TabIndex = 8
        Me.lblProductName.Text = "Product"
        Me.lblProductName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_txtProductName
        Me._txtProductName.AccessibleName = "Product name"
        Me._txtProductName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.itemLayoutPanel.SetColumnSpan(Me._txtProductName, 3)
        Me._txtProductName.Location = New System.Drawing.Point(82, 70)
        Me._txtProductName.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me._txtProductName.Name = "_txtProductName"
        Me._txtProductName.Size = New System.Drawing.Size(476, 23)
        Me._txtProductName.TabIndex = 9
        'lblProductNameAr
        Me.lblProductNameAr.AutoSize = True
        Me.lblProductNameAr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProductNameAr.Location = New System.Drawing.Point(0, 96)
        Me.lblProductNameAr.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.lblProductNameAr.Name = "lblProductNameAr"
        Me.lblProductNameAr.Size = New System.Drawing.Size(74, 32)
        Me.lblProductNameAr.TabIndex = 10
        Me.lblProductNameAr.Text = "Arabic name"
        Me.lblProductNameAr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_txtProductNameAr
        Me._txtProductNameAr.AccessibleName = "Arabic product name"
        Me._txtProductNameAr.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.itemLayoutPanel.SetColumnSpan(Me._txtProductNameAr, 3)
        Me._txtProductNameAr.Location = New System.Drawing.Point(82, 102)
        Me._txtProductNameAr.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me._txtProductNameAr.Name = "_txtProductNameAr"
        Me._txtProductNameAr.Size = New System.Drawing.Size(476, 23)
        Me._txtProductNameAr.TabIndex = 11
        'lblPrice
        Me.lblPrice.AutoSize = True
        Me.lblPrice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPrice.Location = New System.Drawing.Point(0, 128)
        Me.lblPrice.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(74, 32)
        Me.lblPrice.TabIndex = 12
        Me.lblPrice.Text = "Price"
        Me.lblPrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_txtPrice
        Me._txtPrice.AccessibleName = "Price"
        Me._txtPrice.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._txtPrice.Location = New System.Drawing.Point(82, 134)
        Me._txtPrice.Margin = New System.Windows.Forms.Padding(0, 4, 8, 0)
        Me._txtPrice.Name = "_txtPrice"
        Me._txtPrice.Size = New System.Drawing.Size(297, 23)
        Me._txtPrice.TabIndex = 13
        Me._txtPrice.Text = "0.000"
        'lblCurrency
        Me.lblCurrency.AutoSize = True
        Me.lblCurrency.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCurrency.Location = New System.Drawing.Point(395, 128)
        Me.lblCurrency.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.Size = New System.Drawing.Size(77, 32)
        Me.lblCurrency.TabIndex = 14
        Me.lblCurrency.Text = "Currency"
        Me.lblCurrency.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_txtCurrency
        Me._txtCurrency.AccessibleName = "Currency"
        Me._txtCurrency.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._txtCurrency.Location = New System.Drawing.Point(480, 134)
        Me._txtCurrency.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me._txtCurrency.Name = "_txtCurrency"
        Me._txtCurrency.Size = New System.Drawing.Size(78, 23)
        Me._txtCurrency.TabIndex = 15
        Me._txtCurrency.Text = "BD"
        '_lblItemInfo
        Me._lblItemInfo.AutoEllipsis = True
        Me.itemLayoutPanel.SetColumnSpan(Me._lblItemInfo, 3)
        Me._lblItemInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me._lblItemInfo.Location = New System.Drawing.Point(82, 160)
        Me._lblItemInfo.Margin = New System.Windows.Forms.Padding(0)
        Me._lblItemInfo.Name = "_lblItemInfo"
        Me._lblItemInfo.Size = New System.Drawing.Size(476, 24)
        Me._lblItemInfo.TabIndex = 16
        Me._lblItemInfo.Text = "No item loaded."
        Me._lblItemInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'printGroup
        Me.printGroup.Controls.Add(Me.printLayoutPanel)
        Me.printGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.printGroup.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.printGroup.Location = New System.Drawing.Point(0, 374)
        Me.printGroup.Margin = New System.Windows.Forms.Padding(0)
        Me.printGroup.Name = "printGroup"
        Me.printGroup.Padding = New System.Windows.Forms.Padding(12, 8, 12, 12)
        Me.printGroup.Size = New System.Drawing.Size(582, 266)
        Me.printGroup.TabIndex = 3
        Me.printGroup.TabStop = False
        Me.printGroup.Text = "Print"
        'printLayoutPanel
        Me.printLayoutPanel.ColumnCount = 4
        Me.printLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.printLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 96.0!))
        Me.printLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.printLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.printLayoutPanel.Controls.Add(Me.lblWeight, 0, 0)
        Me.printLayoutPanel.Controls.Add(Me._txtWeight, 1, 0)
        Me.printLayoutPanel.Controls.Add(Me.lblScalePrefix, 2, 0)
        Me.printLayoutPanel.Controls.Add(Me.printPrefixPanel, 3, 0)
        Me.printLayoutPanel.Controls.Add(Me.lblQuantity, 0, 1)
        Me.printLayoutPanel.Controls.Add(Me._nudQuantity, 1, 1)
        Me.printLayoutPanel.Controls.Add(Me.lblProduction, 2, 1)
        Me.printLayoutPanel.Controls.Add(Me._dtpProduction, 3, 1)
        Me.printLayoutPanel.Controls.Add(Me.lblExpiry, 0, 2)
        Me.printLayoutPanel.Controls.Add(Me._dtpExpiry, 1, 2)
        Me.printLayoutPanel.Controls.Add(Me.lblPrinter, 0, 3)
        Me.printLayoutPanel.Controls.Add(Me._cboPrinter, 1, 3)
        Me.printLayoutPanel.Controls.Add(Me.lblMode, 0, 4)
        Me.printLayoutPanel.Controls.Add(Me._cboMode, 1, 4)
        Me.printLayoutPanel.Controls.Add(Me.printActionPanel, 0, 5)
        Me.printLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.printLayoutPanel.Location = New System.Drawing.Point(12, 24)
        Me.printLayoutPanel.Name = "printLayoutPanel"
        Me.printLayoutPanel.RowCount = 6
        Me.printLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.printLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.printLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.printLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.printLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.printLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.printLayoutPanel.Size = New System.Drawing.Size(558, 230)
        Me.printLayoutPanel.TabIndex = 0
        'lblWeight
        Me.lblWeight.AutoSize = True
        Me.lblWeight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWeight.Location = New System.Drawing.Point(0, 0)
        Me.lblWeight.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.lblWeight.Name = "lblWeight"
        Me.lblWeight.Size = New System.Drawing.Size(74, 32)
        Me.lblWeight.TabIndex = 0
        Me.lblWeight.Text = "Weight"
        Me.lblWeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_txtWeight
        Me._txtWeight.AccessibleName = "Weight"
        Me._txtWeight.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._txtWeight.Location = New System.Drawing.Point(82, 6)
        Me._txtWeight.Margin = New System.Windows.Forms.Padding(0, 4, 8, 0)
        Me._txtWeight.Name = "_txtWeight"
        Me._txtWeight.Size = New System.Drawing.Size(88, 23)
        Me._txtWeight.TabIndex = 1
        Me._txtWeight.Text = "0.000"
        'lblScalePrefix
        Me.lblScalePrefix.AutoSize = True
        Me.lblScalePrefix.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblScalePrefix.Location = New System.Drawing.Point(186, 0)
        Me.lblScalePrefix.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lblScalePrefix.Name = "lblScalePrefix"
        Me.lblScalePrefix.Size = New System.Drawing.Size(54, 32)
        Me.lblScalePrefix.TabIndex = 2
        Me.lblScalePrefix.Text = "Prefix"
        Me.lblScalePrefix.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'printPrefixPanel
        Me.printPrefixPanel.Controls.Add(Me._txtScalePrefix)
        Me.printPrefixPanel.Controls.Add(Me._chkWeighted)
        Me.printPrefixPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.printPrefixPanel.Location = New System.Drawing.Point(248, 0)
        Me.printPrefixPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.printPrefixPanel.Name = "printPrefixPanel"
        Me.printPrefixPanel.Size = New System.Drawing.Size(310, 32)
        Me.printPrefixPanel.TabIndex = 3
        Me.printPrefixPanel.WrapContents = False
        '_txtScalePrefix
        Me._txtScalePrefix.AccessibleName = "Scale prefix"
        Me._txtScalePrefix.Location = New System.Drawing.Point(0, 4)
        Me._txtScalePrefix.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me._txtScalePrefix.Name = "_txtScalePrefix"
        Me._txtScalePrefix.Size = New System.Drawing.Size(48, 23)
        Me._txtScalePrefix.TabIndex = 3
        Me._txtScalePrefix.Text = "21"
        '_chkWeighted
        Me._chkWeighted.AutoSize = True
        Me._chkWeighted.Location = New System.Drawing.Point(56, 5)
        Me._chkWeighted.Margin = New System.Windows.Forms.Padding(8, 5, 0, 0)
        Me._chkWeighted.Name = "_chkWeighted"
        Me._chkWeighted.Size = New System.Drawing.Size(112, 19)
        Me._chkWeighted.TabIndex = 4
        Me._chkWeighted.Text = "Price embedded"
        Me._chkWeighted.UseVisualStyleBackColor = True
        'lblQuantity
        Me.lblQuantity.AutoSize = True
        Me.lblQuantity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQuantity.Location = New System.Drawing.Point(0, 32)
        Me.lblQuantity.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.lblQuantity.Name = "lblQuantity"
        Me.lblQuantity.Size = New System.Drawing.Size(74, 32)
        Me.lblQuantity.TabIndex = 5
        Me.lblQuantity.Text = "Quantity"
        Me.lblQuantity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_nudQuantity
        Me._nudQuantity.AccessibleName = "Quantity"
        Me._nudQuantity.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._nudQuantity.Location = New System.Drawing.Point(82, 38)
        Me._nudQuantity.Margin = New System.Windows.Forms.Padding(0, 4, 8, 0)
        Me._nudQuantity.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me._nudQuantity.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me._nudQuantity.Name = "_nudQuantity"
        Me._nudQuantity.Size = New System.Drawing.Size(88, 23)
        Me._nudQuantity.TabIndex = 6
        Me._nudQuantity.Value = New Decimal(New Integer() {1, 0, 0, 0})
        'lblProduction
        Me.lblProduction.AutoSize = True
        Me.lblProduction.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProduction.Location = New System.Drawing.Point(186, 32)
        Me.lblProduction.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lblProduction.Name = "lblProduction"
        Me.lblProduction.Size = New System.Drawing.Size(54, 32)
        Me.lblProduction.TabIndex = 7
        Me.lblProduction.Text = "Production"
        Me.lblProduction.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_dtpProduction
        Me._dtpProduction.AccessibleName = "Production date"
        Me._dtpProduction.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._dtpProduction.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me._dtpProduction.Location = New System.Drawing.Point(248, 38)
        Me._dtpProduction.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me._dtpProduction.Name = "_dtpProduction"
        Me._dtpProduction.Size = New System.Drawing.Size(310, 23)
        Me._dtpProduction.TabIndex = 8
        'lblExpiry
        Me.lblExpiry.AutoSize = True
        Me.lblExpiry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblExpiry.Location = New System.Drawing.Point(0, 64)
        Me.lblExpiry.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.lblExpiry.Name = "lblExpiry"
        Me.lblExpiry.Size = New System.Drawing.Size(74, 32)
        Me.lblExpiry.TabIndex = 9
        Me.lblExpiry.Text = "Expiry"
        Me.lblExpiry.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_dtpExpiry
        Me._dtpExpiry.AccessibleName = "Expiry date"
        Me._dtpExpiry.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.printLayoutPanel.SetColumnSpan(Me._dtpExpiry, 3)
        Me._dtpExpiry.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me._dtpExpiry.Location = New System.Drawing.Point(82, 70)
        Me._dtpExpiry.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me._dtpExpiry.Name = "_dtpExpiry"
        Me._dtpExpiry.Size = New System.Drawing.Size(476, 23)
        Me._dtpExpiry.TabIndex = 10
        'lblPrinter
        Me.lblPrinter.AutoSize = True
        Me.lblPrinter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPrinter.Location = New System.Drawing.Point(0, 96)
        Me.lblPrinter.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(74, 32)
        Me.lblPrinter.TabIndex = 11
        Me.lblPrinter.Text = "Printer"
        Me.lblPrinter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_cboPrinter
        Me._cboPrinter.AccessibleName = "Printer"
        Me._cboPrinter.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.printLayoutPanel.SetColumnSpan(Me._cboPrinter, 3)
        Me._cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboPrinter.FormattingEnabled = True
        Me._cboPrinter.Location = New System.Drawing.Point(82, 102)
        Me._cboPrinter.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me._cboPrinter.Name = "_cboPrinter"
        Me._cboPrinter.Size = New System.Drawing.Size(476, 23)
        Me._cboPrinter.TabIndex = 12
        'lblMode
        Me.lblMode.AutoSize = True
        Me.lblMode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMode.Location = New System.Drawing.Point(0, 128)
        Me.lblMode.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(74, 32)
        Me.lblMode.TabIndex = 13
        Me.lblMode.Text = "Mode"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_cboMode
        Me._cboMode.AccessibleName = "Printer mode"
        Me._cboMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.printLayoutPanel.SetColumnSpan(Me._cboMode, 3)
        Me._cboMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboMode.FormattingEnabled = True
        Me._cboMode.Location = New System.Drawing.Point(82, 134)
        Me._cboMode.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me._cboMode.Name = "_cboMode"
        Me._cboMode.Size = New System.Drawing.Size(476, 23)
        Me._cboMode.TabIndex = 14
        'printActionPanel
        Me.printLayoutPanel.SetColumnSpan(Me.printActionPanel, 4)
        Me.printActionPanel.Controls.Add(Me._btnPrintFromDocuments)
        Me.printActionPanel.Controls.Add(Me._btnBulkPrintImport)
        Me.printActionPanel.Controls.Add(Me._btnExportCommand)
        Me.printActionPanel.Controls.Add(Me._btnPrint)
        Me.printActionPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.printActionPanel.Location = New System.Drawing.Point(0, 168)
        Me.printActionPanel.Margin = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.printActionPanel.Name = "printActionPanel"
        Me.printActionPanel.Size = New System.Drawing.Size(558, 62)
        Me.printActionPanel.TabIndex = 15
        '_btnPrintFromDocuments
        Me._btnPrintFromDocuments.BackColor = System.Drawing.Color.White
        Me._btnPrintFromDocuments.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._btnPrintFromDocuments.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._btnPrintFromDocuments.ForeColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(42, Byte), Integer), CType(CType(54, Byte), Integer))
        Me._btnPrintFromDocuments.Image = CType(resources.GetObject("_btnPrintFromDocuments.Image"), System.Drawing.Image)
        Me._btnPrintFromDocuments.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._btnPrintFromDocuments.Location = New System.Drawing.Point(0, 0)
        Me._btnPrintFromDocuments.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me._btnPrintFromDocuments.Name = "_btnPrintFromDocuments"
        Me._btnPrintFromDocuments.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._btnPrintFromDocuments.Size = New System.Drawing.Size(161, 30)
        Me._btnPrintFromDocuments.TabIndex = 16
        Me._btnPrintFromDocuments.Text = "Print from documents"
        Me._btnPrintFromDocuments.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me._btnPrintFromDocuments.UseVisualStyleBackColor = False
        '_btnBulkPrintImport
        Me._btnBulkPrintImport.BackColor = System.Drawing.Color.White
        Me._btnBulkPrintImport.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._btnBulkPrintImport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._btnBulkPrintImport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(42, Byte), Integer), CType(CType(54, Byte), Integer))
        Me._btnBulkPrintImport.Image = CType(resources.GetObject("_btnBulkPrintImport.Image"), System.Drawing.Image)
        Me._btnBulkPrintImport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._btnBulkPrintImport.Location = New System.Drawing.Point(169, 0)
        Me._btnBulkPrintImport.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me._btnBulkPrintImport.Name = "_btnBulkPrintImport"
        Me._btnBulkPrintImport.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._btnBulkPrintImport.Size = New System.Drawing.Size(116, 30)
        Me._btnBulkPrintImport.TabIndex = 18
        Me._btnBulkPrintImport.Text = "Bulk import"
        Me._btnBulkPrintImport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me._btnBulkPrintImport.UseVisualStyleBackColor = False
        '_btnExportCommand
        Me._btnExportCommand.BackColor = System.Drawing.Color.White
        Me._btnExportCommand.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._btnExportCommand.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._btnExportCommand.ForeColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(42, Byte), Integer), CType(CType(54, Byte), Integer))
        Me._btnExportCommand.Image = CType(resources.GetObject("_btnExportCommand.Image"), System.Drawing.Image)
        Me._btnExportCommand.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._btnExportCommand.Location = New System.Drawing.Point(293, 0)
        Me._btnExportCommand.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me._btnExportCommand.Name = "_btnExportCommand"
        Me._btnExportCommand.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._btnExportCommand.Size = New System.Drawing.Size(105, 30)
        Me._btnExportCommand.TabIndex = 17
        Me._btnExportCommand.Text = "Export"
        Me._btnExportCommand.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me._btnExportCommand.UseVisualStyleBackColor = False
        '_btnPrint
        Me._btnPrint.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me._btnPrint.FlatAppearance.BorderSize = 0
        Me._btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._btnPrint.ForeColor = System.Drawing.Color.White
        Me._btnPrint.Image = CType(resources.GetObject("_btnPrint.Image"), System.Drawing.Image)
        Me._btnPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._btnPrint.Location = New System.Drawing.Point(406, 0)
        Me._btnPrint.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me._btnPrint.Name = "_btnPrint"
        Me._btnPrint.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._btnPrint.Size = New System.Drawing.Size(121, 30)
        Me._btnPrint.TabIndex = 15
        Me._btnPrint.Text = "&Print"
        Me._btnPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me._btnPrint.UseVisualStyleBackColor = False
        'previewPanel
        Me.previewPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.previewPanel.Controls.Add(Me.previewLayoutPanel)
        Me.previewPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.previewPanel.Location = New System.Drawing.Point(0, 0)
        Me.previewPanel.Name = "previewPanel"
        Me.previewPanel.Padding = New System.Windows.Forms.Padding(16)
        Me.previewPanel.Size = New System.Drawing.Size(588, 738)
        Me.previewPanel.TabIndex = 0
        'previewLayoutPanel
        Me.previewLayoutPanel.ColumnCount = 1
        Me.previewLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.previewLayoutPanel.Controls.Add(Me.lblPreviewTitle, 0, 0)
        Me.previewLayoutPanel.Controls.Add(Me._picPreview, 0, 1)
        Me.previewLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.previewLayoutPanel.Location = New System.Drawing.Point(16, 16)
        Me.previewLayoutPanel.Name = "previewLayoutPanel"
        Me.previewLayoutPanel.RowCount = 2
        Me.previewLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.previewLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.previewLayoutPanel.Size = New System.Drawing.Size(556, 706)
        Me.previewLayoutPanel.TabIndex = 0
        'lblPreviewTitle
        Me.lblPreviewTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreviewTitle.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPreviewTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.lblPreviewTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblPreviewTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPreviewTitle.Name = "lblPreviewTitle"
        Me.lblPreviewTitle.Size = New System.Drawing.Size(556, 38)
        Me.lblPreviewTitle.TabIndex = 0
        Me.lblPreviewTitle.Text = "Production preview"
        Me.lblPreviewTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '_picPreview
        Me._picPreview.AccessibleName = "Rendered barcode label preview"
        Me._picPreview.BackColor = System.Drawing.Color.White
        Me._picPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._picPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me._picPreview.Location = New System.Drawing.Point(0, 38)
        Me._picPreview.Margin = New System.Windows.Forms.Padding(0)
        Me._picPreview.Name = "_picPreview"
        Me._picPreview.Size = New System.Drawing.Size(556, 668)
        Me._picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me._picPreview.TabIndex = 1
        Me._picPreview.TabStop = False
        'connectionGroup
        Me.connectionGroup.Controls.Add(Me._btnTestConnection)
        Me.connectionGroup.Controls.Add(Me._btnLoadGreenTech)
        Me.connectionGroup.Controls.Add(Me._chkIntegrated)
        Me.connectionGroup.Controls.Add(Me._txtPassword)
        Me.connectionGroup.Controls.Add(Me.lblPassword)
        Me.connectionGroup.Controls.Add(Me._txtUser)
        Me.connectionGroup.Controls.Add(Me.lblUser)
        Me.connectionGroup.Controls.Add(Me._txtDatabase)
        Me.connectionGroup.Controls.Add(Me.lblDatabase)
        Me.connectionGroup.Controls.Add(Me._txtServer)
        Me.connectionGroup.Controls.Add(Me.lblServer)
        Me.connectionGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.connectionGroup.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.connectionGroup.Location = New System.Drawing.Point(0, 0)
        Me.connectionGroup.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.connectionGroup.Name = "connectionGroup"
        Me.connectionGroup.Padding = New System.Windows.Forms.Padding(12, 8, 12, 12)
        Me.connectionGroup.Size = New System.Drawing.Size(444, 146)
        Me.connectionGroup.TabIndex = 0
        Me.connectionGroup.TabStop = False
        Me.connectionGroup.Text = "SQL connection"
        '_btnTestConnection
        Me._btnTestConnection.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._btnTestConnection.Location = New System.Drawing.Point(334, 106)
        Me._btnTestConnection.Name = "_btnTestConnection"
        Me._btnTestConnection.Size = New System.Drawing.Size(86, 30)
        Me._btnTestConnection.TabIndex = 10
        Me._btnTestConnection.Text = "Test"
        Me._btnTestConnection.UseVisualStyleBackColor = True
        '_btnLoadGreenTech
        Me._btnLoadGreenTech.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._btnLoadGreenTech.Location = New System.Drawing.Point(238, 106)
        Me._btnLoadGreenTech.Name = "_btnLoadGreenTech"
        Me._btnLoadGreenTech.Size = New System.Drawing.Size(90, 30)
        Me._btnLoadGreenTech.TabIndex = 9
        Me._btnLoadGreenTech.Text = "Load saved"
        Me._btnLoadGreenTech.UseVisualStyleBackColor = True
        '_chkIntegrated
        Me._chkIntegrated.AutoSize = True
        Me._chkIntegrated.Enabled = False
        Me._chkIntegrated.Location = New System.Drawing.Point(94, 110)
        Me._chkIntegrated.Name = "_chkIntegrated"
        Me._chkIntegrated.Size = New System.Drawing.Size(124, 19)
        Me._chkIntegrated.TabIndex = 8
        Me._chkIntegrated.Text = "Integrated security"
        Me._chkIntegrated.UseVisualStyleBackColor = True
        '_txtPassword
        Me._txtPassword.AccessibleName = "SQL password"
        Me._txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._txtPassword.Location = New System.Drawing.Point(319, 78)
        Me._txtPassword.Name = "_txtPassword"
        Me._txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me._txtPassword.ReadOnly = True
        Me._txtPassword.Size = New System.Drawing.Size(101, 23)
        Me._txtPassword.TabIndex = 7
        'lblPassword
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(244, 82)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(57, 15)
        Me.lblPassword.TabIndex = 6
        Me.lblPassword.Text = "Password"
        '_txtUser
        Me._txtUser.AccessibleName = "SQL user"
        Me._txtUser.Location = New System.Drawing.Point(94, 78)
        Me._txtUser.Name = "_txtUser"
        Me._txtUser.ReadOnly = True
        Me._txtUser.Size = New System.Drawing.Size(140, 23)
        Me._txtUser.TabIndex = 5
        'lblUser
        Me.lblUser.AutoSize = True
        Me.lblUser.Location = New System.Drawing.Point(12, 76)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(30, 15)
        Me.lblUser.TabIndex = 4
        Me.lblUser.Text = "User"
        '_txtDatabase
        Me._txtDatabase.AccessibleName = "SQL database"
        Me._txtDatabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._txtDatabase.Location = New System.Drawing.Point(94, 50)
        Me._txtDatabase.Name = "_txtDatabase"
        Me._txtDatabase.ReadOnly = True
        Me._txtDatabase.Size = New System.Drawing.Size(326, 23)
        Me._txtDatabase.TabIndex = 3
        'lblDatabase
        Me.lblDatabase.AutoSize = True
        Me.lblDatabase.Location = New System.Drawing.Point(12, 50)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(55, 15)
        Me.lblDatabase.TabIndex = 2
        Me.lblDatabase.Text = "Database"
        '_txtServer
        Me._txtServer.AccessibleName = "SQL server"
        Me._txtServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._txtServer.Location = New System.Drawing.Point(94, 22)
        Me._txtServer.Name = "_txtServer"
        Me._txtServer.ReadOnly = True
        Me._txtServer.Size = New System.Drawing.Size(326, 23)
        Me._txtServer.TabIndex = 1
        'lblServer
        Me.lblServer.AutoSize = True
        Me.lblServer.Location = New System.Drawing.Point(12, 24)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(39, 15)
        Me.lblServer.TabIndex = 0
        Me.lblServer.Text = "Server"
        '_btnPreview
        Me._btnPreview.BackColor = System.Drawing.Color.White
        Me._btnPreview.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._btnPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._btnPreview.ForeColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(42, Byte), Integer), CType(CType(54, Byte), Integer))
        Me._btnPreview.Image = CType(resources.GetObject("_btnPreview.Image"), System.Drawing.Image)
        Me._btnPreview.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._btnPreview.Location = New System.Drawing.Point(0, 0)
        Me._btnPreview.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me._btnPreview.Name = "_btnPreview"
        Me._btnPreview.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._btnPreview.Size = New System.Drawing.Size(92, 30)
        Me._btnPreview.TabIndex = 15
        Me._btnPreview.Text = "&Preview"
        Me._btnPreview.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me._btnPreview.UseVisualStyleBackColor = False
        '_btnSavePreview
        Me._btnSavePreview.BackColor = System.Drawing.Color.White
        Me._btnSavePreview.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._btnSavePreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._btnSavePreview.ForeColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(42, Byte), Integer), CType(CType(54, Byte), Integer))
        Me._btnSavePreview.Image = CType(resources.GetObject("_btnSavePreview.Image"), System.Drawing.Image)
        Me._btnSavePreview.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._btnSavePreview.Location = New System.Drawing.Point(0, 38)
        Me._btnSavePreview.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me._btnSavePreview.Name = "_btnSavePreview"
        Me._btnSavePreview.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._btnSavePreview.Size = New System.Drawing.Size(150, 30)
        Me._btnSavePreview.TabIndex = 18
        Me._btnSavePreview.Text = "Save print preview"
        Me._btnSavePreview.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me._btnSavePreview.UseVisualStyleBackColor = False
        '_lblStatus
        Me._lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._lblStatus.Location = New System.Drawing.Point(0, 738)
        Me._lblStatus.Name = "_lblStatus"
        Me._lblStatus.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me._lblStatus.Size = New System.Drawing.Size(1200, 26)
        Me._lblStatus.TabIndex = 1
        Me._lblStatus.Text = "Ready"
        Me._lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'FrmPrintMain
        Me.AcceptButton = Me._btnPrint
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1200, 764)
        Me.Controls.Add(Me.splitMain)
        Me.Controls.Add(Me._lblStatus)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(980, 680)
        Me.Name = "FrmPrintMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LanmeLin"
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel2.ResumeLayout(False)
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitMain.ResumeLayout(False)
        Me.leftPanel.ResumeLayout(False)
        Me.leftPanel.PerformLayout()
        Me.leftStackPanel.ResumeLayout(False)
        Me.templateGroup.ResumeLayout(False)
        Me.templateLayoutPanel.ResumeLayout(False)
        Me.templateLayoutPanel.PerformLayout()
        Me.templateActionsPanel.ResumeLayout(False)
        Me.itemGroup.ResumeLayout(False)
        Me.itemLayoutPanel.ResumeLayout(False)
        Me.itemLayoutPanel.PerformLayout()
        Me.barcodeActionPanel.ResumeLayout(False)
        Me.printGroup.ResumeLayout(False)
        Me.printLayoutPanel.ResumeLayout(False)
        Me.printLayoutPanel.PerformLayout()
        Me.printPrefixPanel.ResumeLayout(False)
        Me.printPrefixPanel.PerformLayout()
        CType(Me._nudQuantity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.printActionPanel.ResumeLayout(False)
        Me.previewPanel.ResumeLayout(False)
        Me.previewLayoutPanel.ResumeLayout(False)
        CType(Me._picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.connectionGroup.ResumeLayout(False)
        Me.connectionGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
