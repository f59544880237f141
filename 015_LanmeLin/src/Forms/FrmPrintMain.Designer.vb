Namespace Forms
Partial Class FrmPrintMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPrintMain))
        splitMain = New System.Windows.Forms.SplitContainer()
        leftPanel = New System.Windows.Forms.Panel()
        leftStackPanel = New System.Windows.Forms.TableLayoutPanel()
        templateGroup = New System.Windows.Forms.GroupBox()
        templateLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        lblSavedConnection = New System.Windows.Forms.Label()
        _cmbConnections = New System.Windows.Forms.ComboBox()
        _btnChooseConnection = New System.Windows.Forms.Button()
        lblTemplate = New System.Windows.Forms.Label()
        _cmbTemplates = New System.Windows.Forms.ComboBox()
        templateActionsPanel = New System.Windows.Forms.FlowLayoutPanel()
        _btnSelectTemplate = New System.Windows.Forms.Button()
        _btnEditTemplate = New System.Windows.Forms.Button()
        _lblConnectionInfo = New System.Windows.Forms.Label()
        _lblTemplateInfo = New System.Windows.Forms.Label()
        itemGroup = New System.Windows.Forms.GroupBox()
        itemLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        lblBarcode = New System.Windows.Forms.Label()
        _txtBarcode = New System.Windows.Forms.TextBox()
        barcodeActionPanel = New System.Windows.Forms.FlowLayoutPanel()
        _btnFindBarcode = New System.Windows.Forms.Button()
        _btnItemLookup = New System.Windows.Forms.Button()
        lblItemCode = New System.Windows.Forms.Label()
        _txtItemCode = New System.Windows.Forms.TextBox()
        lblPriceCode = New System.Windows.Forms.Label()
        _txtPriceCode = New System.Windows.Forms.TextBox()
        lblProductName = New System.Windows.Forms.Label()
        _txtProductName = New System.Windows.Forms.TextBox()
        lblProductNameAr = New System.Windows.Forms.Label()
        _txtProductNameAr = New System.Windows.Forms.TextBox()
        lblPrice = New System.Windows.Forms.Label()
        _txtPrice = New System.Windows.Forms.TextBox()
        lblCurrency = New System.Windows.Forms.Label()
        _txtCurrency = New System.Windows.Forms.TextBox()
        _lblItemInfo = New System.Windows.Forms.Label()
        printGroup = New System.Windows.Forms.GroupBox()
        printLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        lblWeight = New System.Windows.Forms.Label()
        _txtWeight = New System.Windows.Forms.TextBox()
        lblScalePrefix = New System.Windows.Forms.Label()
        printPrefixPanel = New System.Windows.Forms.FlowLayoutPanel()
        _txtScalePrefix = New System.Windows.Forms.TextBox()
        _chkWeighted = New System.Windows.Forms.CheckBox()
        lblQuantity = New System.Windows.Forms.Label()
        _nudQuantity = New System.Windows.Forms.NumericUpDown()
        lblProduction = New System.Windows.Forms.Label()
        _dtpProduction = New System.Windows.Forms.DateTimePicker()
        lblExpiry = New System.Windows.Forms.Label()
        _dtpExpiry = New System.Windows.Forms.DateTimePicker()
        lblPrinter = New System.Windows.Forms.Label()
        _cboPrinter = New System.Windows.Forms.ComboBox()
        lblMode = New System.Windows.Forms.Label()
        _cboMode = New System.Windows.Forms.ComboBox()
        printActionPanel = New System.Windows.Forms.FlowLayoutPanel()
        _btnPrintFromDocuments = New System.Windows.Forms.Button()
        _btnBulkPrintImport = New System.Windows.Forms.Button()
        _btnExportCommand = New System.Windows.Forms.Button()
        _btnPrint = New System.Windows.Forms.Button()
        previewPanel = New System.Windows.Forms.Panel()
        previewLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        lblPreviewTitle = New System.Windows.Forms.Label()
        _picPreview = New System.Windows.Forms.PictureBox()
        connectionGroup = New System.Windows.Forms.GroupBox()
        _btnTestConnection = New System.Windows.Forms.Button()
        _btnLoadGreenTech = New System.Windows.Forms.Button()
        _chkIntegrated = New System.Windows.Forms.CheckBox()
        _txtPassword = New System.Windows.Forms.TextBox()
        lblPassword = New System.Windows.Forms.Label()
        _txtUser = New System.Windows.Forms.TextBox()
        lblUser = New System.Windows.Forms.Label()
        _txtDatabase = New System.Windows.Forms.TextBox()
        lblDatabase = New System.Windows.Forms.Label()
        _txtServer = New System.Windows.Forms.TextBox()
        lblServer = New System.Windows.Forms.Label()
        _btnPreview = New System.Windows.Forms.Button()
        _btnSavePreview = New System.Windows.Forms.Button()
        _lblStatus = New System.Windows.Forms.Label()
        CType(splitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        splitMain.Panel1.SuspendLayout()
        splitMain.Panel2.SuspendLayout()
        splitMain.SuspendLayout()
        leftPanel.SuspendLayout()
        leftStackPanel.SuspendLayout()
        templateGroup.SuspendLayout()
        templateLayoutPanel.SuspendLayout()
        templateActionsPanel.SuspendLayout()
        itemGroup.SuspendLayout()
        itemLayoutPanel.SuspendLayout()
        barcodeActionPanel.SuspendLayout()
        printGroup.SuspendLayout()
        printLayoutPanel.SuspendLayout()
        printPrefixPanel.SuspendLayout()
        CType(_nudQuantity, System.ComponentModel.ISupportInitialize).BeginInit()
        printActionPanel.SuspendLayout()
        previewPanel.SuspendLayout()
        previewLayoutPanel.SuspendLayout()
        CType(_picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        connectionGroup.SuspendLayout()
        SuspendLayout()
        ' 
        ' splitMain
        ' 
        splitMain.BackColor = System.Drawing.Color.FromArgb(CByte(220), CByte(226), CByte(234))
        splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        splitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        splitMain.Location = New System.Drawing.Point(0, 0)
        splitMain.Name = "splitMain"
        ' 
        ' splitMain.Panel1
        ' 
        splitMain.Panel1.Controls.Add(leftPanel)
        splitMain.Panel1MinSize = 430
        ' 
        ' splitMain.Panel2
        ' 
        splitMain.Panel2.Controls.Add(previewPanel)
        splitMain.Panel2MinSize = 420
        splitMain.Size = New System.Drawing.Size(1200, 738)
        splitMain.SplitterDistance = 606
        splitMain.SplitterWidth = 6
        splitMain.TabIndex = 0
        ' 
        ' leftPanel
        ' 
        leftPanel.AutoScroll = True
        leftPanel.BackColor = System.Drawing.Color.White
        leftPanel.Controls.Add(leftStackPanel)
        leftPanel.Dock = System.Windows.Forms.DockStyle.Fill
        leftPanel.Location = New System.Drawing.Point(0, 0)
        leftPanel.Name = "leftPanel"
        leftPanel.Padding = New System.Windows.Forms.Padding(12)
        leftPanel.Size = New System.Drawing.Size(606, 738)
        leftPanel.TabIndex = 0
        ' 
        ' leftStackPanel
        ' 
        leftStackPanel.AutoSize = True
        leftStackPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        leftStackPanel.ColumnCount = 1
        leftStackPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F))
        leftStackPanel.Controls.Add(templateGroup, 0, 0)
        leftStackPanel.Controls.Add(itemGroup, 0, 1)
        leftStackPanel.Controls.Add(printGroup, 0, 2)
        leftStackPanel.Dock = System.Windows.Forms.DockStyle.Top
        leftStackPanel.Location = New System.Drawing.Point(12, 12)
        leftStackPanel.Name = "leftStackPanel"
        leftStackPanel.RowCount = 3
        leftStackPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 144F))
        leftStackPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 230F))
        leftStackPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 274F))
        leftStackPanel.Size = New System.Drawing.Size(582, 648)
        leftStackPanel.TabIndex = 0
        ' 
        ' templateGroup
        ' 
        templateGroup.Controls.Add(templateLayoutPanel)
        templateGroup.Dock = System.Windows.Forms.DockStyle.Fill
        templateGroup.Font = New System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        templateGroup.Location = New System.Drawing.Point(0, 0)
        templateGroup.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        templateGroup.Name = "templateGroup"
        templateGroup.Padding = New System.Windows.Forms.Padding(12, 8, 12, 12)
        templateGroup.Size = New System.Drawing.Size(582, 134)
        templateGroup.TabIndex = 1
        templateGroup.TabStop = False
        templateGroup.Text = "Saved templates"
        ' 
        ' templateLayoutPanel
        ' 
        templateLayoutPanel.ColumnCount = 3
        templateLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82F))
        templateLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F))
        templateLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 174F))
        templateLayoutPanel.Controls.Add(lblSavedConnection, 0, 0)
        templateLayoutPanel.Controls.Add(_cmbConnections, 1, 0)
        templateLayoutPanel.Controls.Add(_btnChooseConnection, 2, 0)
        templateLayoutPanel.Controls.Add(lblTemplate, 0, 1)
        templateLayoutPanel.Controls.Add(_cmbTemplates, 1, 1)
        templateLayoutPanel.Controls.Add(templateActionsPanel, 2, 1)
        templateLayoutPanel.Controls.Add(_lblConnectionInfo, 1, 2)
        templateLayoutPanel.Controls.Add(_lblTemplateInfo, 1, 3)
        templateLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        templateLayoutPanel.Location = New System.Drawing.Point(12, 24)
        templateLayoutPanel.Name = "templateLayoutPanel"
        templateLayoutPanel.RowCount = 4
        templateLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        templateLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        templateLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22F))
        templateLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F))
        templateLayoutPanel.Size = New System.Drawing.Size(558, 98)
        templateLayoutPanel.TabIndex = 0
        ' 
        ' lblSavedConnection
        ' 
        lblSavedConnection.AutoSize = True
        lblSavedConnection.Dock = System.Windows.Forms.DockStyle.Fill
        lblSavedConnection.Location = New System.Drawing.Point(0, 0)
        lblSavedConnection.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        lblSavedConnection.Name = "lblSavedConnection"
        lblSavedConnection.Size = New System.Drawing.Size(74, 32)
        lblSavedConnection.TabIndex = 0
        lblSavedConnection.Text = "Connection"
        lblSavedConnection.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _cmbConnections
        ' 
        _cmbConnections.AccessibleName = "Saved connection"
        _cmbConnections.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cmbConnections.FormattingEnabled = True
        _cmbConnections.Location = New System.Drawing.Point(82, 4)
        _cmbConnections.Margin = New System.Windows.Forms.Padding(0, 4, 8, 0)
        _cmbConnections.Name = "_cmbConnections"
        _cmbConnections.Size = New System.Drawing.Size(216, 23)
        _cmbConnections.TabIndex = 1
        ' 
        ' _btnChooseConnection
        ' 
        _btnChooseConnection.Image = CType(resources.GetObject("_btnChooseConnection.Image"), System.Drawing.Image)
        _btnChooseConnection.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        _btnChooseConnection.Location = New System.Drawing.Point(384, 0)
        _btnChooseConnection.Margin = New System.Windows.Forms.Padding(0, 0, 0, 4)
        _btnChooseConnection.Name = "_btnChooseConnection"
        _btnChooseConnection.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        _btnChooseConnection.Size = New System.Drawing.Size(104, 28)
        _btnChooseConnection.TabIndex = 2
        _btnChooseConnection.Text = "Choose"
        _btnChooseConnection.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        _btnChooseConnection.UseVisualStyleBackColor = True
        ' 
        ' lblTemplate
        ' 
        lblTemplate.AutoSize = True
        lblTemplate.Dock = System.Windows.Forms.DockStyle.Fill
        lblTemplate.Location = New System.Drawing.Point(0, 32)
        lblTemplate.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        lblTemplate.Name = "lblTemplate"
        lblTemplate.Size = New System.Drawing.Size(74, 32)
        lblTemplate.TabIndex = 3
        lblTemplate.Text = "Template"
        lblTemplate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _cmbTemplates
        ' 
        _cmbTemplates.AccessibleName = "Label template"
        _cmbTemplates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cmbTemplates.FormattingEnabled = True
        _cmbTemplates.Location = New System.Drawing.Point(82, 36)
        _cmbTemplates.Margin = New System.Windows.Forms.Padding(0, 4, 8, 0)
        _cmbTemplates.Name = "_cmbTemplates"
        _cmbTemplates.Size = New System.Drawing.Size(176, 23)
        _cmbTemplates.TabIndex = 4
        ' 
        ' templateActionsPanel
        ' 
        templateActionsPanel.Controls.Add(_btnSelectTemplate)
        templateActionsPanel.Controls.Add(_btnEditTemplate)
        templateActionsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        templateActionsPanel.Location = New System.Drawing.Point(384, 32)
        templateActionsPanel.Margin = New System.Windows.Forms.Padding(0)
        templateActionsPanel.Name = "templateActionsPanel"
        templateActionsPanel.Size = New System.Drawing.Size(174, 32)
        templateActionsPanel.TabIndex = 5
        templateActionsPanel.WrapContents = False
        ' 
        ' _btnSelectTemplate
        ' 
        _btnSelectTemplate.Image = CType(resources.GetObject("_btnSelectTemplate.Image"), System.Drawing.Image)
        _btnSelectTemplate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        _btnSelectTemplate.Location = New System.Drawing.Point(0, 0)
        _btnSelectTemplate.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        _btnSelectTemplate.Name = "_btnSelectTemplate"
        _btnSelectTemplate.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        _btnSelectTemplate.Size = New System.Drawing.Size(84, 28)
        _btnSelectTemplate.TabIndex = 5
        _btnSelectTemplate.Text = "Browse"
        _btnSelectTemplate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        _btnSelectTemplate.UseVisualStyleBackColor = True
        ' 
        ' _btnEditTemplate
        ' 
        _btnEditTemplate.Image = CType(resources.GetObject("_btnEditTemplate.Image"), System.Drawing.Image)
        _btnEditTemplate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        _btnEditTemplate.Location = New System.Drawing.Point(92, 0)
        _btnEditTemplate.Margin = New System.Windows.Forms.Padding(0)
        _btnEditTemplate.Name = "_btnEditTemplate"
        _btnEditTemplate.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        _btnEditTemplate.Size = New System.Drawing.Size(78, 28)
        _btnEditTemplate.TabIndex = 6
        _btnEditTemplate.Text = "Edit"
        _btnEditTemplate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        _btnEditTemplate.UseVisualStyleBackColor = True
        ' 
        ' _lblConnectionInfo
        ' 
        _lblConnectionInfo.AutoEllipsis = True
        templateLayoutPanel.SetColumnSpan(_lblConnectionInfo, 2)
        _lblConnectionInfo.Dock = System.Windows.Forms.DockStyle.Fill
        _lblConnectionInfo.Location = New System.Drawing.Point(82, 64)
        _lblConnectionInfo.Margin = New System.Windows.Forms.Padding(0)
        _lblConnectionInfo.Name = "_lblConnectionInfo"
        _lblConnectionInfo.Size = New System.Drawing.Size(476, 22)
        _lblConnectionInfo.TabIndex = 7
        _lblConnectionInfo.Text = "Connection: not selected"
        _lblConnectionInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _lblTemplateInfo
        ' 
        _lblTemplateInfo.AutoEllipsis = True
        templateLayoutPanel.SetColumnSpan(_lblTemplateInfo, 2)
        _lblTemplateInfo.Dock = System.Windows.Forms.DockStyle.Fill
        _lblTemplateInfo.Location = New System.Drawing.Point(82, 86)
        _lblTemplateInfo.Margin = New System.Windows.Forms.Padding(0)
        _lblTemplateInfo.Name = "_lblTemplateInfo"
        _lblTemplateInfo.Size = New System.Drawing.Size(476, 12)
        _lblTemplateInfo.TabIndex = 8
        _lblTemplateInfo.Text = "Templates load after selecting a connection."
        _lblTemplateInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' itemGroup
        ' 
        itemGroup.Controls.Add(itemLayoutPanel)
        itemGroup.Dock = System.Windows.Forms.DockStyle.Fill
        itemGroup.Font = New System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        itemGroup.Location = New System.Drawing.Point(0, 144)
        itemGroup.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        itemGroup.Name = "itemGroup"
        itemGroup.Padding = New System.Windows.Forms.Padding(12, 8, 12, 12)
        itemGroup.Size = New System.Drawing.Size(582, 220)
        itemGroup.TabIndex = 2
        itemGroup.TabStop = False
        itemGroup.Text = "Item lookup"
        ' 
        ' itemLayoutPanel
        ' 
        itemLayoutPanel.ColumnCount = 4
        itemLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82F))
        itemLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F))
        itemLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93F))
        itemLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 78F))
        itemLayoutPanel.Controls.Add(lblBarcode, 0, 0)
        itemLayoutPanel.Controls.Add(_txtBarcode, 1, 0)
        itemLayoutPanel.Controls.Add(barcodeActionPanel, 2, 0)
        itemLayoutPanel.Controls.Add(lblItemCode, 0, 1)
        itemLayoutPanel.Controls.Add(_txtItemCode, 1, 1)
        itemLayoutPanel.Controls.Add(lblPriceCode, 2, 1)
        itemLayoutPanel.Controls.Add(_txtPriceCode, 3, 1)
        itemLayoutPanel.Controls.Add(lblProductName, 0, 2)
        itemLayoutPanel.Controls.Add(_txtProductName, 1, 2)
        itemLayoutPanel.Controls.Add(lblProductNameAr, 0, 3)
        itemLayoutPanel.Controls.Add(_txtProductNameAr, 1, 3)
        itemLayoutPanel.Controls.Add(lblPrice, 0, 4)
        itemLayoutPanel.Controls.Add(_txtPrice, 1, 4)
        itemLayoutPanel.Controls.Add(lblCurrency, 2, 4)
        itemLayoutPanel.Controls.Add(_txtCurrency, 3, 4)
        itemLayoutPanel.Controls.Add(_lblItemInfo, 1, 5)
        itemLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        itemLayoutPanel.Location = New System.Drawing.Point(12, 24)
        itemLayoutPanel.Name = "itemLayoutPanel"
        itemLayoutPanel.RowCount = 6
        itemLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        itemLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        itemLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        itemLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        itemLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        itemLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F))
        itemLayoutPanel.Size = New System.Drawing.Size(558, 184)
        itemLayoutPanel.TabIndex = 0
        ' 
        ' lblBarcode
        ' 
        lblBarcode.AutoSize = True
        lblBarcode.Dock = System.Windows.Forms.DockStyle.Fill
        lblBarcode.Location = New System.Drawing.Point(0, 0)
        lblBarcode.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        lblBarcode.Name = "lblBarcode"
        lblBarcode.Size = New System.Drawing.Size(74, 32)
        lblBarcode.TabIndex = 0
        lblBarcode.Text = "Barcode"
        lblBarcode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _txtBarcode
        ' 
        _txtBarcode.AccessibleName = "Barcode"
        _txtBarcode.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        _txtBarcode.Location = New System.Drawing.Point(82, 6)
        _txtBarcode.Margin = New System.Windows.Forms.Padding(0, 4, 8, 0)
        _txtBarcode.Name = "_txtBarcode"
        _txtBarcode.Size = New System.Drawing.Size(297, 23)
        _txtBarcode.TabIndex = 1
        ' 
        ' barcodeActionPanel
        ' 
        itemLayoutPanel.SetColumnSpan(barcodeActionPanel, 2)
        barcodeActionPanel.Controls.Add(_btnFindBarcode)
        barcodeActionPanel.Controls.Add(_btnItemLookup)
        barcodeActionPanel.Dock = System.Windows.Forms.DockStyle.Fill
        barcodeActionPanel.Location = New System.Drawing.Point(387, 0)
        barcodeActionPanel.Margin = New System.Windows.Forms.Padding(0)
        barcodeActionPanel.Name = "barcodeActionPanel"
        barcodeActionPanel.Size = New System.Drawing.Size(171, 32)
        barcodeActionPanel.TabIndex = 2
        barcodeActionPanel.WrapContents = False
        ' 
        ' _btnFindBarcode
        ' 
        _btnFindBarcode.Image = CType(resources.GetObject("_btnFindBarcode.Image"), System.Drawing.Image)
        _btnFindBarcode.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        _btnFindBarcode.Location = New System.Drawing.Point(0, 0)
        _btnFindBarcode.Margin = New System.Windows.Forms.Padding(0, 0, 8, 4)
        _btnFindBarcode.Name = "_btnFindBarcode"
        _btnFindBarcode.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        _btnFindBarcode.Size = New System.Drawing.Size(78, 28)
        _btnFindBarcode.TabIndex = 2
        _btnFindBarcode.Text = "Find"
        _btnFindBarcode.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        _btnFindBarcode.UseVisualStyleBackColor = True
        ' 
        ' _btnItemLookup
        ' 
        _btnItemLookup.Image = CType(resources.GetObject("_btnItemLookup.Image"), System.Drawing.Image)
        _btnItemLookup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        _btnItemLookup.Location = New System.Drawing.Point(86, 0)
        _btnItemLookup.Margin = New System.Windows.Forms.Padding(0, 0, 0, 4)
        _btnItemLookup.Name = "_btnItemLookup"
        _btnItemLookup.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        _btnItemLookup.Size = New System.Drawing.Size(83, 28)
        _btnItemLookup.TabIndex = 3
        _btnItemLookup.Text = "Lookup"
        _btnItemLookup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        _btnItemLookup.UseVisualStyleBackColor = True
        ' 
        ' lblItemCode
        ' 
        lblItemCode.AutoSize = True
        lblItemCode.Dock = System.Windows.Forms.DockStyle.Fill
        lblItemCode.Location = New System.Drawing.Point(0, 32)
        lblItemCode.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        lblItemCode.Name = "lblItemCode"
        lblItemCode.Size = New System.Drawing.Size(74, 32)
        lblItemCode.TabIndex = 4
        lblItemCode.Text = "Item code"
        lblItemCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _txtItemCode
        ' 
        _txtItemCode.AccessibleName = "Item code"
        _txtItemCode.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        _txtItemCode.Location = New System.Drawing.Point(82, 38)
        _txtItemCode.Margin = New System.Windows.Forms.Padding(0, 4, 8, 0)
        _txtItemCode.Name = "_txtItemCode"
        _txtItemCode.Size = New System.Drawing.Size(297, 23)
        _txtItemCode.TabIndex = 5
        ' 
        ' lblPriceCode
        ' 
        lblPriceCode.AutoSize = True
        lblPriceCode.Dock = System.Windows.Forms.DockStyle.Fill
        lblPriceCode.Location = New System.Drawing.Point(395, 32)
        lblPriceCode.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        lblPriceCode.Name = "lblPriceCode"
        lblPriceCode.Size = New System.Drawing.Size(77, 32)
        lblPriceCode.TabIndex = 6
        lblPriceCode.Text = "Price code"
        lblPriceCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _txtPriceCode
        ' 
        _txtPriceCode.AccessibleName = "Price code"
        _txtPriceCode.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        _txtPriceCode.Location = New System.Drawing.Point(480, 38)
        _txtPriceCode.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        _txtPriceCode.Name = "_txtPriceCode"
        _txtPriceCode.Size = New System.Drawing.Size(78, 23)
        _txtPriceCode.TabIndex = 7
        _txtPriceCode.Text = "RTL"
        ' 
        ' lblProductName
        ' 
        lblProductName.AutoSize = True
        lblProductName.Dock = System.Windows.Forms.DockStyle.Fill
        lblProductName.Location = New System.Drawing.Point(0, 64)
        lblProductName.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        lblProductName.Name = "lblProductName"
        lblProductName.Size = New System.Drawing.Size(74, 32)
        lblProductName.TabIndex = 8
        lblProductName.Text = "Product"
        lblProductName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _txtProductName
        ' 
        _txtProductName.AccessibleName = "Product name"
        _txtProductName.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        itemLayoutPanel.SetColumnSpan(_txtProductName, 3)
        _txtProductName.Location = New System.Drawing.Point(82, 70)
        _txtProductName.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        _txtProductName.Name = "_txtProductName"
        _txtProductName.Size = New System.Drawing.Size(476, 23)
        _txtProductName.TabIndex = 9
        ' 
        ' lblProductNameAr
        ' 
        lblProductNameAr.AutoSize = True
        lblProductNameAr.Dock = System.Windows.Forms.DockStyle.Fill
        lblProductNameAr.Location = New System.Drawing.Point(0, 96)
        lblProductNameAr.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        lblProductNameAr.Name = "lblProductNameAr"
        lblProductNameAr.Size = New System.Drawing.Size(74, 32)
        lblProductNameAr.TabIndex = 10
        lblProductNameAr.Text = "Arabic name"
        lblProductNameAr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _txtProductNameAr
        ' 
        _txtProductNameAr.AccessibleName = "Arabic product name"
        _txtProductNameAr.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        itemLayoutPanel.SetColumnSpan(_txtProductNameAr, 3)
        _txtProductNameAr.Location = New System.Drawing.Point(82, 102)
        _txtProductNameAr.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        _txtProductNameAr.Name = "_txtProductNameAr"
        _txtProductNameAr.Size = New System.Drawing.Size(476, 23)
        _txtProductNameAr.TabIndex = 11
        ' 
        ' lblPrice
        ' 
        lblPrice.AutoSize = True
        lblPrice.Dock = System.Windows.Forms.DockStyle.Fill
        lblPrice.Location = New System.Drawing.Point(0, 128)
        lblPrice.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        lblPrice.Name = "lblPrice"
        lblPrice.Size = New System.Drawing.Size(74, 32)
        lblPrice.TabIndex = 12
        lblPrice.Text = "Price"
        lblPrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _txtPrice
        ' 
        _txtPrice.AccessibleName = "Price"
        _txtPrice.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        _txtPrice.Location = New System.Drawing.Point(82, 134)
        _txtPrice.Margin = New System.Windows.Forms.Padding(0, 4, 8, 0)
        _txtPrice.Name = "_txtPrice"
        _txtPrice.Size = New System.Drawing.Size(297, 23)
        _txtPrice.TabIndex = 13
        _txtPrice.Text = "0.000"
        ' 
        ' lblCurrency
        ' 
        lblCurrency.AutoSize = True
        lblCurrency.Dock = System.Windows.Forms.DockStyle.Fill
        lblCurrency.Location = New System.Drawing.Point(395, 128)
        lblCurrency.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        lblCurrency.Name = "lblCurrency"
        lblCurrency.Size = New System.Drawing.Size(77, 32)
        lblCurrency.TabIndex = 14
        lblCurrency.Text = "Currency"
        lblCurrency.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _txtCurrency
        ' 
        _txtCurrency.AccessibleName = "Currency"
        _txtCurrency.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        _txtCurrency.Location = New System.Drawing.Point(480, 134)
        _txtCurrency.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        _txtCurrency.Name = "_txtCurrency"
        _txtCurrency.Size = New System.Drawing.Size(78, 23)
        _txtCurrency.TabIndex = 15
        _txtCurrency.Text = "BD"
        ' 
        ' _lblItemInfo
        ' 
        _lblItemInfo.AutoEllipsis = True
        itemLayoutPanel.SetColumnSpan(_lblItemInfo, 3)
        _lblItemInfo.Dock = System.Windows.Forms.DockStyle.Fill
        _lblItemInfo.Location = New System.Drawing.Point(82, 160)
        _lblItemInfo.Margin = New System.Windows.Forms.Padding(0)
        _lblItemInfo.Name = "_lblItemInfo"
        _lblItemInfo.Size = New System.Drawing.Size(476, 24)
        _lblItemInfo.TabIndex = 16
        _lblItemInfo.Text = "No item loaded."
        _lblItemInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' printGroup
        ' 
        printGroup.Controls.Add(printLayoutPanel)
        printGroup.Dock = System.Windows.Forms.DockStyle.Fill
        printGroup.Font = New System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        printGroup.Location = New System.Drawing.Point(0, 374)
        printGroup.Margin = New System.Windows.Forms.Padding(0)
        printGroup.Name = "printGroup"
        printGroup.Padding = New System.Windows.Forms.Padding(12, 8, 12, 12)
        printGroup.Size = New System.Drawing.Size(582, 274)
        printGroup.TabIndex = 3
        printGroup.TabStop = False
        printGroup.Text = "Print"
        ' 
        ' printLayoutPanel
        ' 
        printLayoutPanel.ColumnCount = 4
        printLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82F))
        printLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 96F))
        printLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70F))
        printLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F))
        printLayoutPanel.Controls.Add(lblWeight, 0, 0)
        printLayoutPanel.Controls.Add(_txtWeight, 1, 0)
        printLayoutPanel.Controls.Add(lblScalePrefix, 2, 0)
        printLayoutPanel.Controls.Add(printPrefixPanel, 3, 0)
        printLayoutPanel.Controls.Add(lblQuantity, 0, 1)
        printLayoutPanel.Controls.Add(_nudQuantity, 1, 1)
        printLayoutPanel.Controls.Add(lblProduction, 2, 1)
        printLayoutPanel.Controls.Add(_dtpProduction, 3, 1)
        printLayoutPanel.Controls.Add(lblExpiry, 0, 2)
        printLayoutPanel.Controls.Add(_dtpExpiry, 1, 2)
        printLayoutPanel.Controls.Add(lblPrinter, 0, 3)
        printLayoutPanel.Controls.Add(_cboPrinter, 1, 3)
        printLayoutPanel.Controls.Add(lblMode, 0, 4)
        printLayoutPanel.Controls.Add(_cboMode, 1, 4)
        printLayoutPanel.Controls.Add(printActionPanel, 0, 5)
        printLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        printLayoutPanel.Location = New System.Drawing.Point(12, 24)
        printLayoutPanel.Name = "printLayoutPanel"
        printLayoutPanel.RowCount = 6
        printLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        printLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        printLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        printLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        printLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F))
        printLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F))
        printLayoutPanel.Size = New System.Drawing.Size(558, 238)
        printLayoutPanel.TabIndex = 0
        ' 
        ' lblWeight
        ' 
        lblWeight.AutoSize = True
        lblWeight.Dock = System.Windows.Forms.DockStyle.Fill
        lblWeight.Location = New System.Drawing.Point(0, 0)
        lblWeight.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        lblWeight.Name = "lblWeight"
        lblWeight.Size = New System.Drawing.Size(74, 32)
        lblWeight.TabIndex = 0
        lblWeight.Text = "Weight"
        lblWeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _txtWeight
        ' 
        _txtWeight.AccessibleName = "Weight"
        _txtWeight.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        _txtWeight.Location = New System.Drawing.Point(82, 6)
        _txtWeight.Margin = New System.Windows.Forms.Padding(0, 4, 8, 0)
        _txtWeight.Name = "_txtWeight"
        _txtWeight.Size = New System.Drawing.Size(88, 23)
        _txtWeight.TabIndex = 1
        _txtWeight.Text = "0.000"
        ' 
        ' lblScalePrefix
        ' 
        lblScalePrefix.AutoSize = True
        lblScalePrefix.Dock = System.Windows.Forms.DockStyle.Fill
        lblScalePrefix.Location = New System.Drawing.Point(186, 0)
        lblScalePrefix.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        lblScalePrefix.Name = "lblScalePrefix"
        lblScalePrefix.Size = New System.Drawing.Size(54, 32)
        lblScalePrefix.TabIndex = 2
        lblScalePrefix.Text = "Prefix"
        lblScalePrefix.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' printPrefixPanel
        ' 
        printPrefixPanel.Controls.Add(_txtScalePrefix)
        printPrefixPanel.Controls.Add(_chkWeighted)
        printPrefixPanel.Dock = System.Windows.Forms.DockStyle.Fill
        printPrefixPanel.Location = New System.Drawing.Point(248, 0)
        printPrefixPanel.Margin = New System.Windows.Forms.Padding(0)
        printPrefixPanel.Name = "printPrefixPanel"
        printPrefixPanel.Size = New System.Drawing.Size(310, 32)
        printPrefixPanel.TabIndex = 3
        printPrefixPanel.WrapContents = False
        ' 
        ' _txtScalePrefix
        ' 
        _txtScalePrefix.AccessibleName = "Scale prefix"
        _txtScalePrefix.Location = New System.Drawing.Point(0, 4)
        _txtScalePrefix.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        _txtScalePrefix.Name = "_txtScalePrefix"
        _txtScalePrefix.Size = New System.Drawing.Size(48, 23)
        _txtScalePrefix.TabIndex = 3
        _txtScalePrefix.Text = "21"
        ' 
        ' _chkWeighted
        ' 
        _chkWeighted.AutoSize = True
        _chkWeighted.Location = New System.Drawing.Point(56, 5)
        _chkWeighted.Margin = New System.Windows.Forms.Padding(8, 5, 0, 0)
        _chkWeighted.Name = "_chkWeighted"
        _chkWeighted.Size = New System.Drawing.Size(112, 19)
        _chkWeighted.TabIndex = 4
        _chkWeighted.Text = "Price embedded"
        _chkWeighted.UseVisualStyleBackColor = True
        ' 
        ' lblQuantity
        ' 
        lblQuantity.AutoSize = True
        lblQuantity.Dock = System.Windows.Forms.DockStyle.Fill
        lblQuantity.Location = New System.Drawing.Point(0, 32)
        lblQuantity.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        lblQuantity.Name = "lblQuantity"
        lblQuantity.Size = New System.Drawing.Size(74, 32)
        lblQuantity.TabIndex = 5
        lblQuantity.Text = "Quantity"
        lblQuantity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _nudQuantity
        ' 
        _nudQuantity.AccessibleName = "Quantity"
        _nudQuantity.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        _nudQuantity.Location = New System.Drawing.Point(82, 38)
        _nudQuantity.Margin = New System.Windows.Forms.Padding(0, 4, 8, 0)
        _nudQuantity.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        _nudQuantity.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        _nudQuantity.Name = "_nudQuantity"
        _nudQuantity.Size = New System.Drawing.Size(88, 23)
        _nudQuantity.TabIndex = 6
        _nudQuantity.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ' 
        ' lblProduction
        ' 
        lblProduction.AutoSize = True
        lblProduction.Dock = System.Windows.Forms.DockStyle.Fill
        lblProduction.Location = New System.Drawing.Point(186, 32)
        lblProduction.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        lblProduction.Name = "lblProduction"
        lblProduction.Size = New System.Drawing.Size(54, 32)
        lblProduction.TabIndex = 7
        lblProduction.Text = "Production"
        lblProduction.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _dtpProduction
        ' 
        _dtpProduction.AccessibleName = "Production date"
        _dtpProduction.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        _dtpProduction.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        _dtpProduction.Location = New System.Drawing.Point(248, 38)
        _dtpProduction.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        _dtpProduction.Name = "_dtpProduction"
        _dtpProduction.Size = New System.Drawing.Size(310, 23)
        _dtpProduction.TabIndex = 8
        ' 
        ' lblExpiry
        ' 
        lblExpiry.AutoSize = True
        lblExpiry.Dock = System.Windows.Forms.DockStyle.Fill
        lblExpiry.Location = New System.Drawing.Point(0, 64)
        lblExpiry.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        lblExpiry.Name = "lblExpiry"
        lblExpiry.Size = New System.Drawing.Size(74, 32)
        lblExpiry.TabIndex = 9
        lblExpiry.Text = "Expiry"
        lblExpiry.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _dtpExpiry
        ' 
        _dtpExpiry.AccessibleName = "Expiry date"
        _dtpExpiry.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        printLayoutPanel.SetColumnSpan(_dtpExpiry, 3)
        _dtpExpiry.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        _dtpExpiry.Location = New System.Drawing.Point(82, 70)
        _dtpExpiry.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        _dtpExpiry.Name = "_dtpExpiry"
        _dtpExpiry.Size = New System.Drawing.Size(476, 23)
        _dtpExpiry.TabIndex = 10
        ' 
        ' lblPrinter
        ' 
        lblPrinter.AutoSize = True
        lblPrinter.Dock = System.Windows.Forms.DockStyle.Fill
        lblPrinter.Location = New System.Drawing.Point(0, 96)
        lblPrinter.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        lblPrinter.Name = "lblPrinter"
        lblPrinter.Size = New System.Drawing.Size(74, 32)
        lblPrinter.TabIndex = 11
        lblPrinter.Text = "Printer"
        lblPrinter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _cboPrinter
        ' 
        _cboPrinter.AccessibleName = "Printer"
        _cboPrinter.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        printLayoutPanel.SetColumnSpan(_cboPrinter, 3)
        _cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboPrinter.FormattingEnabled = True
        _cboPrinter.Location = New System.Drawing.Point(82, 103)
        _cboPrinter.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        _cboPrinter.Name = "_cboPrinter"
        _cboPrinter.Size = New System.Drawing.Size(476, 23)
        _cboPrinter.TabIndex = 12
        ' 
        ' lblMode
        ' 
        lblMode.AutoSize = True
        lblMode.Dock = System.Windows.Forms.DockStyle.Fill
        lblMode.Location = New System.Drawing.Point(0, 128)
        lblMode.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        lblMode.Name = "lblMode"
        lblMode.Size = New System.Drawing.Size(74, 32)
        lblMode.TabIndex = 13
        lblMode.Text = "Mode"
        lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _cboMode
        ' 
        _cboMode.AccessibleName = "Printer mode"
        _cboMode.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        printLayoutPanel.SetColumnSpan(_cboMode, 3)
        _cboMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        _cboMode.FormattingEnabled = True
        _cboMode.Location = New System.Drawing.Point(82, 135)
        _cboMode.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        _cboMode.Name = "_cboMode"
        _cboMode.Size = New System.Drawing.Size(476, 23)
        _cboMode.TabIndex = 14
        ' 
        ' printActionPanel
        ' 
        printLayoutPanel.SetColumnSpan(printActionPanel, 4)
        printActionPanel.Controls.Add(_btnPrintFromDocuments)
        printActionPanel.Controls.Add(_btnBulkPrintImport)
        printActionPanel.Controls.Add(_btnExportCommand)
        printActionPanel.Controls.Add(_btnPrint)
        printActionPanel.Controls.Add(_btnPreview)
        printActionPanel.Controls.Add(_btnSavePreview)
        printActionPanel.Dock = System.Windows.Forms.DockStyle.Fill
        printActionPanel.Location = New System.Drawing.Point(0, 168)
        printActionPanel.Margin = New System.Windows.Forms.Padding(0, 8, 0, 0)
        printActionPanel.Name = "printActionPanel"
        printActionPanel.Size = New System.Drawing.Size(558, 70)
        printActionPanel.TabIndex = 15
        ' 
        ' _btnPrintFromDocuments
        ' 
        _btnPrintFromDocuments.BackColor = System.Drawing.Color.White
        _btnPrintFromDocuments.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CByte(194), CByte(202), CByte(214))
        _btnPrintFromDocuments.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        _btnPrintFromDocuments.ForeColor = System.Drawing.Color.FromArgb(CByte(32), CByte(42), CByte(54))
        _btnPrintFromDocuments.Image = CType(resources.GetObject("_btnPrintFromDocuments.Image"), System.Drawing.Image)
        _btnPrintFromDocuments.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        _btnPrintFromDocuments.Location = New System.Drawing.Point(0, 0)
        _btnPrintFromDocuments.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        _btnPrintFromDocuments.Name = "_btnPrintFromDocuments"
        _btnPrintFromDocuments.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        _btnPrintFromDocuments.Size = New System.Drawing.Size(161, 30)
        _btnPrintFromDocuments.TabIndex = 16
        _btnPrintFromDocuments.Text = "Print from documents"
        _btnPrintFromDocuments.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        _btnPrintFromDocuments.UseVisualStyleBackColor = False
        ' 
        ' _btnBulkPrintImport
        ' 
        _btnBulkPrintImport.BackColor = System.Drawing.Color.White
        _btnBulkPrintImport.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CByte(194), CByte(202), CByte(214))
        _btnBulkPrintImport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        _btnBulkPrintImport.ForeColor = System.Drawing.Color.FromArgb(CByte(32), CByte(42), CByte(54))
        _btnBulkPrintImport.Image = CType(resources.GetObject("_btnBulkPrintImport.Image"), System.Drawing.Image)
        _btnBulkPrintImport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        _btnBulkPrintImport.Location = New System.Drawing.Point(169, 0)
        _btnBulkPrintImport.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        _btnBulkPrintImport.Name = "_btnBulkPrintImport"
        _btnBulkPrintImport.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        _btnBulkPrintImport.Size = New System.Drawing.Size(116, 30)
        _btnBulkPrintImport.TabIndex = 18
        _btnBulkPrintImport.Text = "Bulk import"
        _btnBulkPrintImport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        _btnBulkPrintImport.UseVisualStyleBackColor = False
        ' 
        ' _btnExportCommand
        ' 
        _btnExportCommand.BackColor = System.Drawing.Color.White
        _btnExportCommand.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CByte(194), CByte(202), CByte(214))
        _btnExportCommand.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        _btnExportCommand.ForeColor = System.Drawing.Color.FromArgb(CByte(32), CByte(42), CByte(54))
        _btnExportCommand.Image = CType(resources.GetObject("_btnExportCommand.Image"), System.Drawing.Image)
        _btnExportCommand.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        _btnExportCommand.Location = New System.Drawing.Point(293, 0)
        _btnExportCommand.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        _btnExportCommand.Name = "_btnExportCommand"
        _btnExportCommand.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        _btnExportCommand.Size = New System.Drawing.Size(105, 30)
        _btnExportCommand.TabIndex = 17
        _btnExportCommand.Text = "Export"
        _btnExportCommand.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        _btnExportCommand.UseVisualStyleBackColor = False
        ' 
        ' _btnPrint
        ' 
        _btnPrint.BackColor = System.Drawing.Color.FromArgb(CByte(0), CByte(120), CByte(215))
        _btnPrint.FlatAppearance.BorderSize = 0
        _btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        _btnPrint.ForeColor = System.Drawing.Color.White
        _btnPrint.Image = CType(resources.GetObject("_btnPrint.Image"), System.Drawing.Image)
        _btnPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        _btnPrint.Location = New System.Drawing.Point(406, 0)
        _btnPrint.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        _btnPrint.Name = "_btnPrint"
        _btnPrint.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        _btnPrint.Size = New System.Drawing.Size(121, 30)
        _btnPrint.TabIndex = 15
        _btnPrint.Text = "&Print"
        _btnPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        _btnPrint.UseVisualStyleBackColor = False
        ' 
        ' previewPanel
        ' 
        previewPanel.BackColor = System.Drawing.Color.FromArgb(CByte(246), CByte(248), CByte(251))
        previewPanel.Controls.Add(previewLayoutPanel)
        previewPanel.Dock = System.Windows.Forms.DockStyle.Fill
        previewPanel.Location = New System.Drawing.Point(0, 0)
        previewPanel.Name = "previewPanel"
        previewPanel.Padding = New System.Windows.Forms.Padding(16)
        previewPanel.Size = New System.Drawing.Size(588, 738)
        previewPanel.TabIndex = 0
        ' 
        ' previewLayoutPanel
        ' 
        previewLayoutPanel.ColumnCount = 1
        previewLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F))
        previewLayoutPanel.Controls.Add(lblPreviewTitle, 0, 0)
        previewLayoutPanel.Controls.Add(_picPreview, 0, 1)
        previewLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        previewLayoutPanel.Location = New System.Drawing.Point(16, 16)
        previewLayoutPanel.Name = "previewLayoutPanel"
        previewLayoutPanel.RowCount = 2
        previewLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38F))
        previewLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F))
        previewLayoutPanel.Size = New System.Drawing.Size(556, 706)
        previewLayoutPanel.TabIndex = 0
        ' 
        ' lblPreviewTitle
        ' 
        lblPreviewTitle.Dock = System.Windows.Forms.DockStyle.Fill
        lblPreviewTitle.Font = New System.Drawing.Font("Segoe UI", 10F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        lblPreviewTitle.ForeColor = System.Drawing.Color.FromArgb(CByte(34), CByte(45), CByte(60))
        lblPreviewTitle.Location = New System.Drawing.Point(0, 0)
        lblPreviewTitle.Margin = New System.Windows.Forms.Padding(0)
        lblPreviewTitle.Name = "lblPreviewTitle"
        lblPreviewTitle.Size = New System.Drawing.Size(556, 38)
        lblPreviewTitle.TabIndex = 0
        lblPreviewTitle.Text = "Production preview"
        lblPreviewTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' _picPreview
        ' 
        _picPreview.AccessibleName = "Rendered barcode label preview"
        _picPreview.BackColor = System.Drawing.Color.White
        _picPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        _picPreview.Dock = System.Windows.Forms.DockStyle.Fill
        _picPreview.Location = New System.Drawing.Point(0, 38)
        _picPreview.Margin = New System.Windows.Forms.Padding(0)
        _picPreview.Name = "_picPreview"
        _picPreview.Size = New System.Drawing.Size(556, 668)
        _picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        _picPreview.TabIndex = 1
        _picPreview.TabStop = False
        ' 
        ' connectionGroup
        ' 
        connectionGroup.Controls.Add(_btnTestConnection)
        connectionGroup.Controls.Add(_btnLoadGreenTech)
        connectionGroup.Controls.Add(_chkIntegrated)
        connectionGroup.Controls.Add(_txtPassword)
        connectionGroup.Controls.Add(lblPassword)
        connectionGroup.Controls.Add(_txtUser)
        connectionGroup.Controls.Add(lblUser)
        connectionGroup.Controls.Add(_txtDatabase)
        connectionGroup.Controls.Add(lblDatabase)
        connectionGroup.Controls.Add(_txtServer)
        connectionGroup.Controls.Add(lblServer)
        connectionGroup.Dock = System.Windows.Forms.DockStyle.Fill
        connectionGroup.Font = New System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        connectionGroup.Location = New System.Drawing.Point(0, 0)
        connectionGroup.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        connectionGroup.Name = "connectionGroup"
        connectionGroup.Padding = New System.Windows.Forms.Padding(12, 8, 12, 12)
        connectionGroup.Size = New System.Drawing.Size(444, 146)
        connectionGroup.TabIndex = 0
        connectionGroup.TabStop = False
        connectionGroup.Text = "SQL connection"
        ' 
        ' _btnTestConnection
        ' 
        _btnTestConnection.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        _btnTestConnection.Location = New System.Drawing.Point(334, 106)
        _btnTestConnection.Name = "_btnTestConnection"
        _btnTestConnection.Size = New System.Drawing.Size(86, 30)
        _btnTestConnection.TabIndex = 10
        _btnTestConnection.Text = "Test"
        _btnTestConnection.UseVisualStyleBackColor = True
        ' 
        ' _btnLoadGreenTech
        ' 
        _btnLoadGreenTech.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        _btnLoadGreenTech.Location = New System.Drawing.Point(238, 106)
        _btnLoadGreenTech.Name = "_btnLoadGreenTech"
        _btnLoadGreenTech.Size = New System.Drawing.Size(90, 30)
        _btnLoadGreenTech.TabIndex = 9
        _btnLoadGreenTech.Text = "Load saved"
        _btnLoadGreenTech.UseVisualStyleBackColor = True
        ' 
        ' _chkIntegrated
        ' 
        _chkIntegrated.AutoSize = True
        _chkIntegrated.Enabled = False
        _chkIntegrated.Location = New System.Drawing.Point(94, 110)
        _chkIntegrated.Name = "_chkIntegrated"
        _chkIntegrated.Size = New System.Drawing.Size(124, 19)
        _chkIntegrated.TabIndex = 8
        _chkIntegrated.Text = "Integrated security"
        _chkIntegrated.UseVisualStyleBackColor = True
        ' 
        ' _txtPassword
        ' 
        _txtPassword.AccessibleName = "SQL password"
        _txtPassword.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        _txtPassword.Location = New System.Drawing.Point(319, 78)
        _txtPassword.Name = "_txtPassword"
        _txtPassword.PasswordChar = "*"c
        _txtPassword.ReadOnly = True
        _txtPassword.Size = New System.Drawing.Size(101, 23)
        _txtPassword.TabIndex = 7
        ' 
        ' lblPassword
        ' 
        lblPassword.AutoSize = True
        lblPassword.Location = New System.Drawing.Point(244, 82)
        lblPassword.Name = "lblPassword"
        lblPassword.Size = New System.Drawing.Size(57, 15)
        lblPassword.TabIndex = 6
        lblPassword.Text = "Password"
        ' 
        ' _txtUser
        ' 
        _txtUser.AccessibleName = "SQL user"
        _txtUser.Location = New System.Drawing.Point(94, 78)
        _txtUser.Name = "_txtUser"
        _txtUser.ReadOnly = True
        _txtUser.Size = New System.Drawing.Size(140, 23)
        _txtUser.TabIndex = 5
        ' 
        ' lblUser
        ' 
        lblUser.AutoSize = True
        lblUser.Location = New System.Drawing.Point(12, 76)
        lblUser.Name = "lblUser"
        lblUser.Size = New System.Drawing.Size(30, 15)
        lblUser.TabIndex = 4
        lblUser.Text = "User"
        ' 
        ' _txtDatabase
        ' 
        _txtDatabase.AccessibleName = "SQL database"
        _txtDatabase.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        _txtDatabase.Location = New System.Drawing.Point(94, 50)
        _txtDatabase.Name = "_txtDatabase"
        _txtDatabase.ReadOnly = True
        _txtDatabase.Size = New System.Drawing.Size(326, 23)
        _txtDatabase.TabIndex = 3
        ' 
        ' lblDatabase
        ' 
        lblDatabase.AutoSize = True
        lblDatabase.Location = New System.Drawing.Point(12, 50)
        lblDatabase.Name = "lblDatabase"
        lblDatabase.Size = New System.Drawing.Size(55, 15)
        lblDatabase.TabIndex = 2
        lblDatabase.Text = "Database"
        ' 
        ' _txtServer
        ' 
        _txtServer.AccessibleName = "SQL server"
        _txtServer.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        _txtServer.Location = New System.Drawing.Point(94, 22)
        _txtServer.Name = "_txtServer"
        _txtServer.ReadOnly = True
        _txtServer.Size = New System.Drawing.Size(326, 23)
        _txtServer.TabIndex = 1
        ' 
        ' lblServer
        ' 
        lblServer.AutoSize = True
        lblServer.Location = New System.Drawing.Point(12, 24)
        lblServer.Name = "lblServer"
        lblServer.Size = New System.Drawing.Size(39, 15)
        lblServer.TabIndex = 0
        lblServer.Text = "Server"
        ' 
        ' _btnPreview
        ' 
        _btnPreview.BackColor = System.Drawing.Color.White
        _btnPreview.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CByte(194), CByte(202), CByte(214))
        _btnPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        _btnPreview.ForeColor = System.Drawing.Color.FromArgb(CByte(32), CByte(42), CByte(54))
        _btnPreview.Image = CType(resources.GetObject("_btnPreview.Image"), System.Drawing.Image)
        _btnPreview.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        _btnPreview.Location = New System.Drawing.Point(0, 38)
        _btnPreview.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        _btnPreview.Name = "_btnPreview"
        _btnPreview.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        _btnPreview.Size = New System.Drawing.Size(92, 30)
        _btnPreview.TabIndex = 15
        _btnPreview.Text = "&Preview"
        _btnPreview.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        _btnPreview.UseVisualStyleBackColor = False
        ' 
        ' _btnSavePreview
        ' 
        _btnSavePreview.BackColor = System.Drawing.Color.White
        _btnSavePreview.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CByte(194), CByte(202), CByte(214))
        _btnSavePreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        _btnSavePreview.ForeColor = System.Drawing.Color.FromArgb(CByte(32), CByte(42), CByte(54))
        _btnSavePreview.Image = CType(resources.GetObject("_btnSavePreview.Image"), System.Drawing.Image)
        _btnSavePreview.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        _btnSavePreview.Location = New System.Drawing.Point(100, 38)
        _btnSavePreview.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        _btnSavePreview.Name = "_btnSavePreview"
        _btnSavePreview.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        _btnSavePreview.Size = New System.Drawing.Size(150, 30)
        _btnSavePreview.TabIndex = 18
        _btnSavePreview.Text = "Save print preview"
        _btnSavePreview.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        _btnSavePreview.UseVisualStyleBackColor = False
        ' 
        ' _lblStatus
        ' 
        _lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        _lblStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        _lblStatus.Location = New System.Drawing.Point(0, 738)
        _lblStatus.Name = "_lblStatus"
        _lblStatus.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        _lblStatus.Size = New System.Drawing.Size(1200, 26)
        _lblStatus.TabIndex = 1
        _lblStatus.Text = "Ready"
        _lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' FrmPrintMain
        ' 
        AcceptButton = _btnPrint
        AutoScaleDimensions = New System.Drawing.SizeF(7F, 15F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        BackColor = System.Drawing.Color.White
        ClientSize = New System.Drawing.Size(1200, 764)
        Controls.Add(splitMain)
        Controls.Add(_lblStatus)
        Font = New System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        MinimumSize = New System.Drawing.Size(980, 680)
        Name = "FrmPrintMain"
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Text = "LanmeLin"
        splitMain.Panel1.ResumeLayout(False)
        splitMain.Panel2.ResumeLayout(False)
        CType(splitMain, System.ComponentModel.ISupportInitialize).EndInit()
        splitMain.ResumeLayout(False)
        leftPanel.ResumeLayout(False)
        leftPanel.PerformLayout()
        leftStackPanel.ResumeLayout(False)
        templateGroup.ResumeLayout(False)
        templateLayoutPanel.ResumeLayout(False)
        templateLayoutPanel.PerformLayout()
        templateActionsPanel.ResumeLayout(False)
        itemGroup.ResumeLayout(False)
        itemLayoutPanel.ResumeLayout(False)
        itemLayoutPanel.PerformLayout()
        barcodeActionPanel.ResumeLayout(False)
        printGroup.ResumeLayout(False)
        printLayoutPanel.ResumeLayout(False)
        printLayoutPanel.PerformLayout()
        printPrefixPanel.ResumeLayout(False)
        printPrefixPanel.PerformLayout()
        CType(_nudQuantity, System.ComponentModel.ISupportInitialize).EndInit()
        printActionPanel.ResumeLayout(False)
        previewPanel.ResumeLayout(False)
        previewLayoutPanel.ResumeLayout(False)
        CType(_picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        connectionGroup.ResumeLayout(False)
        connectionGroup.PerformLayout()
        ResumeLayout(False)
    End Sub

End Class
End Namespace
