Namespace Forms
Partial Class FrmTemplateDesigner
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim LabelData1 As BarcodeTemplate.Core.Data.LabelData = New BarcodeTemplate.Core.Data.LabelData()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTemplateDesigner))
        Me._canvas = New BarcodeTemplate.Designer.WinForms.Controls.LabelDesignerCanvas()
        Me.canvasContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCanvasCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCanvasPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCanvasDuplicate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCanvasDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCanvasSepClipboard = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCanvasForward = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCanvasBackward = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCanvasSepArrange = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCanvasLock = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCanvasVisible = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCanvasSepTools = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCanvasTemplateSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.splitWorkspace = New System.Windows.Forms.SplitContainer()
        Me.toolboxPanel = New System.Windows.Forms.Panel()
        Me.toolboxButtons = New System.Windows.Forms.TableLayoutPanel()
        Me._btnToolText = New System.Windows.Forms.Button()
        Me._btnToolProductName = New System.Windows.Forms.Button()
        Me._btnToolPrice = New System.Windows.Forms.Button()
        Me._btnToolBarcode = New System.Windows.Forms.Button()
        Me._btnToolQr = New System.Windows.Forms.Button()
        Me._btnToolImage = New System.Windows.Forms.Button()
        Me._btnToolRectangle = New System.Windows.Forms.Button()
        Me._btnToolLine = New System.Windows.Forms.Button()
        Me._btnToolBorder = New System.Windows.Forms.Button()
        Me.lblToolboxTitle = New System.Windows.Forms.Label()
        Me._propertyGrid = New System.Windows.Forms.PropertyGrid()
        Me.quickScrollPanel = New System.Windows.Forms.Panel()
        Me.quickPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblQuickTitle = New System.Windows.Forms.Label()
        Me.lblQuickName = New System.Windows.Forms.Label()
        Me._txtQuickName = New System.Windows.Forms.TextBox()
        Me.lblQuickBindTo = New System.Windows.Forms.Label()
        Me.quickBindPanel = New System.Windows.Forms.TableLayoutPanel()
        Me._cmbQuickBindTo = New System.Windows.Forms.ComboBox()
        Me._btnQuickBindBrowse = New System.Windows.Forms.Button()
        Me._btnQuickBarcodeSettings = New System.Windows.Forms.Button()
        Me.lblQuickX = New System.Windows.Forms.Label()
        Me._nudQuickX = New System.Windows.Forms.NumericUpDown()
        Me.lblQuickY = New System.Windows.Forms.Label()
        Me._nudQuickY = New System.Windows.Forms.NumericUpDown()
        Me.lblQuickWidth = New System.Windows.Forms.Label()
        Me._nudQuickWidth = New System.Windows.Forms.NumericUpDown()
        Me.lblQuickHeight = New System.Windows.Forms.Label()
        Me._nudQuickHeight = New System.Windows.Forms.NumericUpDown()
        Me.lblQuickFont = New System.Windows.Forms.Label()
        Me._cmbQuickFont = New System.Windows.Forms.ComboBox()
        Me.lblQuickFontSize = New System.Windows.Forms.Label()
        Me._nudQuickFontSize = New System.Windows.Forms.NumericUpDown()
        Me.lblQuickAlign = New System.Windows.Forms.Label()
        Me._cmbQuickAlign = New System.Windows.Forms.ComboBox()
        Me._chkQuickBold = New System.Windows.Forms.CheckBox()
        Me._chkQuickItalic = New System.Windows.Forms.CheckBox()
        Me._chkQuickUnderline = New System.Windows.Forms.CheckBox()
        Me._chkQuickRightToLeft = New System.Windows.Forms.CheckBox()
        Me._chkQuickVisible = New System.Windows.Forms.CheckBox()
        Me._chkQuickLocked = New System.Windows.Forms.CheckBox()
        Me.lblQuickHelp = New System.Windows.Forms.Label()
        Me.validationPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblValidationHelp = New System.Windows.Forms.Label()
        Me._btnRunValidation = New System.Windows.Forms.Button()
        Me._validationList = New System.Windows.Forms.ListBox()
        Me.presetsPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPresetsHelp = New System.Windows.Forms.Label()
        Me._lstPresets = New System.Windows.Forms.ListBox()
        Me._btnApplyPreset = New System.Windows.Forms.Button()
        Me._zoomCombo = New System.Windows.Forms.ToolStripComboBox()
        Me._btnGrid = New System.Windows.Forms.ToolStripButton()
        Me._btnSnap = New System.Windows.Forms.ToolStripButton()
        Me._lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me._lblSelection = New System.Windows.Forms.ToolStripStatusLabel()
        Me._layerList = New BarcodeTemplate.Designer.WinForms.Controls.SafeListView()
        Me.columnLayerIndex = New System.Windows.Forms.ColumnHeader()
        Me.columnLayerName = New System.Windows.Forms.ColumnHeader()
        Me.columnLayerType = New System.Windows.Forms.ColumnHeader()
        Me.columnLayerX = New System.Windows.Forms.ColumnHeader()
        Me.columnLayerY = New System.Windows.Forms.ColumnHeader()
        Me.columnLayerW = New System.Windows.Forms.ColumnHeader()
        Me.columnLayerH = New System.Windows.Forms.ColumnHeader()
        Me.columnLayerLock = New System.Windows.Forms.ColumnHeader()
        Me.layerContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuLayerRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLayerUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLayerDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLayerTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLayerBottom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLayerSepArrange = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLayerLock = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLayerVisible = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLayerDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.layerToolbar = New System.Windows.Forms.ToolStrip()
        Me._btnLayerUp = New System.Windows.Forms.ToolStripButton()
        Me._btnLayerDown = New System.Windows.Forms.ToolStripButton()
        Me._btnLayerTop = New System.Windows.Forms.ToolStripButton()
        Me._btnLayerBottom = New System.Windows.Forms.ToolStripButton()
        Me._btnLayerRename = New System.Windows.Forms.ToolStripButton()
        Me._btnLayerLock = New System.Windows.Forms.ToolStripButton()
        Me._btnLayerVisible = New System.Windows.Forms.ToolStripButton()
        Me._btnLayerDelete = New System.Windows.Forms.ToolStripButton()
        Me._txtSampleBarcode = New System.Windows.Forms.TextBox()
        Me._txtSampleProduct = New System.Windows.Forms.TextBox()
        Me._txtSamplePrice = New System.Windows.Forms.TextBox()
        Me._txtSampleCurrency = New System.Windows.Forms.TextBox()
        Me.samplePresetPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSamplePreset = New System.Windows.Forms.Label()
        Me._cmbSamplePreset = New System.Windows.Forms.ComboBox()
        Me._btnApplySamplePreset = New System.Windows.Forms.Button()
        Me._btnUndo = New System.Windows.Forms.ToolStripButton()
        Me._btnRedo = New System.Windows.Forms.ToolStripButton()
        Me._btnCopy = New System.Windows.Forms.ToolStripButton()
        Me._btnPaste = New System.Windows.Forms.ToolStripButton()
        Me._btnDuplicate = New System.Windows.Forms.ToolStripButton()
        Me._btnDelete = New System.Windows.Forms.ToolStripButton()
        Me._btnBackward = New System.Windows.Forms.ToolStripButton()
        Me._btnForward = New System.Windows.Forms.ToolStripButton()
        Me._btnToggleLock = New System.Windows.Forms.ToolStripButton()
        Me._btnToggleVisible = New System.Windows.Forms.ToolStripButton()
        Me._alignMenu = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuAlignLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlignRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlignTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlignBottom = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepAlignEdge = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAlignHorizontalCenter = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlignVerticalCenter = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepAlignCenter = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSameWidth = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSameHeight = New System.Windows.Forms.ToolStripMenuItem()
        Me._distributeMenu = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuDistributeHorizontal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDistributeVertical = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolbarMain = New System.Windows.Forms.ToolStrip()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnOpen = New System.Windows.Forms.ToolStripButton()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnSaveAs = New System.Windows.Forms.ToolStripButton()
        Me._btnRecovery = New System.Windows.Forms.ToolStripButton()
        Me.sepRecovery = New System.Windows.Forms.ToolStripSeparator()
        Me._btnSqlTemplates = New System.Windows.Forms.ToolStripButton()
        Me._btnItemLookup = New System.Windows.Forms.ToolStripButton()
        Me._btnTemplateSettings = New System.Windows.Forms.ToolStripButton()
        Me.sepFile = New System.Windows.Forms.ToolStripSeparator()
        Me.sepHistory = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAddText = New System.Windows.Forms.ToolStripButton()
        Me.btnAddBarcode = New System.Windows.Forms.ToolStripButton()
        Me.btnAddImage = New System.Windows.Forms.ToolStripButton()
        Me.btnAddRect = New System.Windows.Forms.ToolStripButton()
        Me.btnAddLine = New System.Windows.Forms.ToolStripButton()
        Me.sepAdd = New System.Windows.Forms.ToolStripSeparator()
        Me.sepClipboard = New System.Windows.Forms.ToolStripSeparator()
        Me.sepArrange = New System.Windows.Forms.ToolStripSeparator()
        Me.lblZoom = New System.Windows.Forms.ToolStripLabel()
        Me.sepView = New System.Windows.Forms.ToolStripSeparator()
        Me.btnValidate = New System.Windows.Forms.ToolStripButton()
        Me._btnPreflight = New System.Windows.Forms.ToolStripButton()
        Me._btnScannerQa = New System.Windows.Forms.ToolStripButton()
        Me._btnPrinterDiagnostics = New System.Windows.Forms.ToolStripButton()
        Me.btnPrintForm = New System.Windows.Forms.ToolStripButton()
        Me._btnBatchPrint = New System.Windows.Forms.ToolStripButton()
        Me._btnCalibration = New System.Windows.Forms.ToolStripButton()
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        Me.tabsSide = New System.Windows.Forms.TabControl()
        Me.tabProperties = New System.Windows.Forms.TabPage()
        Me.tabAdvanced = New System.Windows.Forms.TabPage()
        Me.tabLayers = New System.Windows.Forms.TabPage()
        Me.pnlLayers = New System.Windows.Forms.Panel()
        Me.lblLayerHelp = New System.Windows.Forms.Label()
        Me.tabSampleData = New System.Windows.Forms.TabPage()
        Me.sampleDataPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSampleBarcode = New System.Windows.Forms.Label()
        Me.lblSampleProduct = New System.Windows.Forms.Label()
        Me.lblSamplePrice = New System.Windows.Forms.Label()
        Me.lblSampleCurrency = New System.Windows.Forms.Label()
        Me.lblSampleNote = New System.Windows.Forms.Label()
        Me.tabValidation = New System.Windows.Forms.TabPage()
        Me.tabPresets = New System.Windows.Forms.TabPage()
        Me.statusMain = New System.Windows.Forms.StatusStrip()
        Me.canvasContextMenu.SuspendLayout()
        CType(Me.splitWorkspace, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitWorkspace.Panel1.SuspendLayout()
        Me.splitWorkspace.Panel2.SuspendLayout()
        Me.splitWorkspace.SuspendLayout()
        Me.toolboxPanel.SuspendLayout()
        Me.toolboxButtons.SuspendLayout()
        Me.quickScrollPanel.SuspendLayout()
        Me.quickPanel.SuspendLayout()
        Me.quickBindPanel.SuspendLayout()
        CType(Me._nudQuickX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._nudQuickY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._nudQuickWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._nudQuickHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._nudQuickFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.validationPanel.SuspendLayout()
        Me.presetsPanel.SuspendLayout()
        Me.layerContextMenu.SuspendLayout()
        Me.layerToolbar.SuspendLayout()
        Me.samplePresetPanel.SuspendLayout()
        Me.toolbarMain.SuspendLayout()
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        Me.tabsSide.SuspendLayout()
        Me.tabProperties.SuspendLayout()
        Me.tabAdvanced.SuspendLayout()
        Me.tabLayers.SuspendLayout()
        Me.pnlLayers.SuspendLayout()
        Me.tabSampleData.SuspendLayout()
        Me.sampleDataPanel.SuspendLayout()
        Me.tabValidation.SuspendLayout()
        Me.tabPresets.SuspendLayout()
        Me.statusMain.SuspendLayout()
        Me.SuspendLayout()
        '
        '_canvas
        '
        Me._canvas.AutoScroll = True
        Me._canvas.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me._canvas.ContextMenuStrip = Me.canvasContextMenu
        Me._canvas.Dock = System.Windows.Forms.DockStyle.Fill
        Me._canvas.GridSizeMm = New Decimal(New Integer() {1, 0, 0, 0})
        Me._canvas.GridVisible = True
        Me._canvas.Location = New System.Drawing.Point(0, 0)
        Me._canvas.Name = "_canvas"
        LabelData1.Barcode = "123456789012"
        LabelData1.BatchNo = ""
        LabelData1.CompanyName = ""
        LabelData1.Currency = "BD"
        LabelData1.ExpDate = Nothing
        LabelData1.Extra = CType(resources.GetObject("LabelData1.Extra"), System.Collections.Generic.Dictionary(Of String, Object))
        LabelData1.ItemCode = "ITEM001"
        LabelData1.Price = New Decimal(New Integer() {15, 0, 0, 65536})
        LabelData1.ProDate = Nothing
        LabelData1.ProductName = "Sample Product"
        LabelData1.ProductNameAr = ""
        LabelData1.Quantity = New Decimal(New Integer() {1, 0, 0, 0})
        LabelData1.Weight = New Decimal(New Integer() {0, 0, 0, 0})
        Me._canvas.SampleData = LabelData1
        Me._canvas.SelectedElement = Nothing
        Me._canvas.ShowElementNames = True
        Me._canvas.Size = New System.Drawing.Size(801, 750)
        Me._canvas.SnapToGrid = True
        Me._canvas.TabIndex = 0
        Me._canvas.Template = Nothing
        Me._canvas.Zoom = 2.0!
        '
        'canvasContextMenu
        '
        Me.canvasContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCanvasCopy, Me.mnuCanvasPaste, Me.mnuCanvasDuplicate, Me.mnuCanvasDelete, Me.mnuCanvasSepClipboard, Me.mnuCanvasForward, Me.mnuCanvasBackward, Me.mnuCanvasSepArrange, Me.mnuCanvasLock, Me.mnuCanvasVisible, Me.mnuCanvasSepTools, Me.mnuCanvasTemplateSettings})
        Me.canvasContextMenu.Name = "canvasContextMenu"
        Me.canvasContextMenu.Size = New System.Drawing.Size(169, 220)
        '
        'mnuCanvasCopy
        '
        Me.mnuCanvasCopy.Name = "mnuCanvasCopy"
        Me.mnuCanvasCopy.Size = New System.Drawing.Size(168, 22)
        Me.mnuCanvasCopy.Text = "Copy"
        '
        'mnuCanvasPaste
        '
        Me.mnuCanvasPaste.Name = "mnuCanvasPaste"
        Me.mnuCanvasPaste.Size = New System.Drawing.Size(168, 22)
        Me.mnuCanvasPaste.Text = "Paste"
        '
        'mnuCanvasDuplicate
        '
        Me.mnuCanvasDuplicate.Name = "mnuCanvasDuplicate"
        Me.mnuCanvasDuplicate.Size = New System.Drawing.Size(168, 22)
        Me.mnuCanvasDuplicate.Text = "Duplicate"
        '
        'mnuCanvasDelete
        '
        Me.mnuCanvasDelete.Name = "mnuCanvasDelete"
        Me.mnuCanvasDelete.Size = New System.Drawing.Size(168, 22)
        Me.mnuCanvasDelete.Text = "Delete"
        '
        'mnuCanvasSepClipboard
        '
        Me.mnuCanvasSepClipboard.Name = "mnuCanvasSepClipboard"
        Me.mnuCanvasSepClipboard.Size = New System.Drawing.Size(165, 6)
        '
        'mnuCanvasForward
        '
        Me.mnuCanvasForward.Name = "mnuCanvasForward"
        Me.mnuCanvasForward.Size = New System.Drawing.Size(168, 22)
        Me.mnuCanvasForward.Text = "Bring Forward"
        '
        'mnuCanvasBackward
        '
        Me.mnuCanvasBackward.Name = "mnuCanvasBackward"
        Me.mnuCanvasBackward.Size = New System.Drawing.Size(168, 22)
        Me.mnuCanvasBackward.Text = "Send Backward"
        '
        'mnuCanvasSepArrange
        '
        Me.mnuCanvasSepArrange.Name = "mnuCanvasSepArrange"
        Me.mnuCanvasSepArrange.Size = New System.Drawing.Size(165, 6)
        '
        'mnuCanvasLock
        '
        Me.mnuCanvasLock.Name = "mnuCanvasLock"
        Me.mnuCanvasLock.Size = New System.Drawing.Size(168, 22)
        Me.mnuCanvasLock.Text = "Lock / Unlock"
        '
        'mnuCanvasVisible
        '
        Me.mnuCanvasVisible.Name = "mnuCanvasVisible"
        Me.mnuCanvasVisible.Size = New System.Drawing.Size(168, 22)
        Me.mnuCanvasVisible.Text = "Show / Hide"
        '
        'mnuCanvasSepTools
        '
        Me.mnuCanvasSepTools.Name = "mnuCanvasSepTools"
        Me.mnuCanvasSepTools.Size = New System.Drawing.Size(165, 6)
        '
        'mnuCanvasTemplateSettings
        '
        Me.mnuCanvasTemplateSettings.Name = "mnuCanvasTemplateSettings"
        Me.mnuCanvasTemplateSettings.Size = New System.Drawing.Size(168, 22)
        Me.mnuCanvasTemplateSettings.Text = "Template Settings"
        '
        'splitWorkspace
        '
        Me.splitWorkspace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitWorkspace.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitWorkspace.Location = New System.Drawing.Point(0, 0)
        Me.splitWorkspace.Name = "splitWorkspace"
        '
        'splitWorkspace.Panel1
        '
        Me.splitWorkspace.Panel1.Controls.Add(Me.toolboxPanel)
        Me.splitWorkspace.Panel1MinSize = 130
        '
        'splitWorkspace.Panel2
        '
        Me.splitWorkspace.Panel2.Controls.Add(Me._canvas)
        Me.splitWorkspace.Panel2MinSize = 300
        Me.splitWorkspace.Size = New System.Drawing.Size(960, 750)
        Me.splitWorkspace.SplitterDistance = 155
        Me.splitWorkspace.TabIndex = 0
        '
        'toolboxPanel
        '
        Me.toolboxPanel.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.toolboxPanel.Controls.Add(Me.toolboxButtons)
        Me.toolboxPanel.Controls.Add(Me.lblToolboxTitle)
        Me.toolboxPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.toolboxPanel.Location = New System.Drawing.Point(0, 0)
        Me.toolboxPanel.Name = "toolboxPanel"
        Me.toolboxPanel.Padding = New System.Windows.Forms.Padding(8)
        Me.toolboxPanel.Size = New System.Drawing.Size(155, 750)
        Me.toolboxPanel.TabIndex = 0
        '
        'toolboxButtons
        '
        Me.toolboxButtons.ColumnCount = 1
        Me.toolboxButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.toolboxButtons.Controls.Add(Me._btnToolText, 0, 0)
        Me.toolboxButtons.Controls.Add(Me._btnToolProductName, 0, 1)
        Me.toolboxButtons.Controls.Add(Me._btnToolPrice, 0, 2)
        Me.toolboxButtons.Controls.Add(Me._btnToolBarcode, 0, 3)
        Me.toolboxButtons.Controls.Add(Me._btnToolQr, 0, 4)
        Me.toolboxButtons.Controls.Add(Me._btnToolImage, 0, 5)
        Me.toolboxButtons.Controls.Add(Me._btnToolRectangle, 0, 6)
        Me.toolboxButtons.Controls.Add(Me._btnToolLine, 0, 7)
        Me.toolboxButtons.Controls.Add(Me._btnToolBorder, 0, 8)
        Me.toolboxButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.toolboxButtons.Location = New System.Drawing.Point(8, 36)
        Me.toolboxButtons.Name = "toolboxButtons"
        Me.toolboxButtons.RowCount = 9
        Me.toolboxButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.toolboxButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.toolboxButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.toolboxButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.toolboxButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.toolboxButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.toolboxButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.toolboxButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.toolboxButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.toolboxButtons.Size = New System.Drawing.Size(139, 306)
        Me.toolboxButtons.TabIndex = 1
        '
        '_btnToolText
        '
        Me._btnToolText.Dock = System.Windows.Forms.DockStyle.Fill
        Me._btnToolText.Location = New System.Drawing.Point(3, 3)
        Me._btnToolText.Name = "_btnToolText"
        Me._btnToolText.Size = New System.Drawing.Size(133, 28)
        Me._btnToolText.TabIndex = 0
        Me._btnToolText.Text = "Text"
        Me._btnToolText.UseVisualStyleBackColor = True
        '
        '_btnToolProductName
        '
        Me._btnToolProductName.Dock = System.Windows.Forms.DockStyle.Fill
        Me._btnToolProductName.Location = New System.Drawing.Point(3, 37)
        Me._btnToolProductName.Name = "_btnToolProductName"
        Me._btnToolProductName.Size = New System.Drawing.Size(133, 28)
        Me._btnToolProductName.TabIndex = 1
        Me._btnToolProductName.Text = "Product Name"
        Me._btnToolProductName.UseVisualStyleBackColor = True
        '
        '_btnToolPrice
        '
        Me._btnToolPrice.Dock = System.Windows.Forms.DockStyle.Fill
        Me._btnToolPrice.Location = New System.Drawing.Point(3, 71)
        Me._btnToolPrice.Name = "_btnToolPrice"
        Me._btnToolPrice.Size = New System.Drawing.Size(133, 28)
        Me._btnToolPrice.TabIndex = 2
        Me._btnToolPrice.Text = "Price"
        Me._btnToolPrice.UseVisualStyleBackColor = True
        '
        '_btnToolBarcode
        '
        Me._btnToolBarcode.Dock = System.Windows.Forms.DockStyle.Fill
        Me._btnToolBarcode.Location = New System.Drawing.Point(3, 105)
        Me._btnToolBarcode.Name = "_btnToolBarcode"
        Me._btnToolBarcode.Size = New System.Drawing.Size(133, 28)
        Me._btnToolBarcode.TabIndex = 3
        Me._btnToolBarcode.Text = "Barcode"
        Me._btnToolBarcode.UseVisualStyleBackColor = True
        '
        '_btnToolQr
        '
        Me._btnToolQr.Dock = System.Windows.Forms.DockStyle.Fill
        Me._btnToolQr.Location = New System.Drawing.Point(3, 139)
        Me._btnToolQr.Name = "_btnToolQr"
        Me._btnToolQr.Size = New System.Drawing.Size(133, 28)
        Me._btnToolQr.TabIndex = 4
        Me._btnToolQr.Text = "QR Code"
        Me._btnToolQr.UseVisualStyleBackColor = True
        '
        '_btnToolImage
        '
        Me._btnToolImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me._btnToolImage.Location = New System.Drawing.Point(3, 173)
        Me._btnToolImage.Name = "_btnToolImage"
        Me._btnToolImage.Size = New System.Drawing.Size(133, 28)
        Me._btnToolImage.TabIndex = 5
        Me._btnToolImage.Text = "Image"
        Me._btnToolImage.UseVisualStyleBackColor = True
        '
        '_btnToolRectangle
        '
        Me._btnToolRectangle.Dock = System.Windows.Forms.DockStyle.Fill
        Me._btnToolRectangle.Location = New System.Drawing.Point(3, 207)
        Me._btnToolRectangle.Name = "_btnToolRectangle"
        Me._btnToolRectangle.Size = New System.Drawing.Size(133, 28)
        Me._btnToolRectangle.TabIndex = 6
        Me._btnToolRectangle.Text = "Rectangle"
        Me._btnToolRectangle.UseVisualStyleBackColor = True
        '
        '_btnToolLine
        '
        Me._btnToolLine.Dock = System.Windows.Forms.DockStyle.Fill
        Me._btnToolLine.Location = New System.Drawing.Point(3, 241)
        Me._btnToolLine.Name = "_btnToolLine"
        Me._btnToolLine.Size = New System.Drawing.Size(133, 28)
        Me._btnToolLine.TabIndex = 7
        Me._btnToolLine.Text = "Line"
        Me._btnToolLine.UseVisualStyleBackColor = True
        '
        '_btnToolBorder
        '
        Me._btnToolBorder.Dock = System.Windows.Forms.DockStyle.Fill
        Me._btnToolBorder.Location = New System.Drawing.Point(3, 275)
        Me._btnToolBorder.Name = "_btnToolBorder"
        Me._btnToolBorder.Size = New System.Drawing.Size(133, 28)
        Me._btnToolBorder.TabIndex = 8
        Me._btnToolBorder.Text = "Border"
        Me._btnToolBorder.UseVisualStyleBackColor = True
        '
        'lblToolboxTitle
        '
        Me.lblToolboxTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblToolboxTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToolboxTitle.Location = New System.Drawing.Point(8, 8)
        Me.lblToolboxTitle.Name = "lblToolboxTitle"
        Me.lblToolboxTitle.Size = New System.Drawing.Size(139, 28)
        Me.lblToolboxTitle.TabIndex = 0
        Me.lblToolboxTitle.Text = "Toolbox"
        Me.lblToolboxTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_propertyGrid
        '
        Me._propertyGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me._propertyGrid.Location = New System.Drawing.Point(3, 3)
        Me._propertyGrid.Name = "_propertyGrid"
        Me._propertyGrid.Size = New System.Drawing.Size(382, 718)
        Me._propertyGrid.TabIndex = 0
        '
        'quickScrollPanel
        '
        Me.quickScrollPanel.AutoScroll = True
        Me.quickScrollPanel.Controls.Add(Me.quickPanel)
        Me.quickScrollPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.quickScrollPanel.Location = New System.Drawing.Point(3, 3)
        Me.quickScrollPanel.Name = "quickScrollPanel"
        Me.quickScrollPanel.Size = New System.Drawing.Size(382, 718)
        Me.quickScrollPanel.TabIndex = 0
        '
        'quickPanel
        '
        Me.quickPanel.AutoSize = True
        Me.quickPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.quickPanel.ColumnCount = 2
        Me.quickPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 92.0!))
        Me.quickPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.quickPanel.Controls.Add(Me.lblQuickTitle, 0, 0)
        Me.quickPanel.Controls.Add(Me.lblQuickName, 0, 1)
        Me.quickPanel.Controls.Add(Me._txtQuickName, 1, 1)
        Me.quickPanel.Controls.Add(Me.lblQuickBindTo, 0, 2)
        Me.quickPanel.Controls.Add(Me.quickBindPanel, 1, 2)
        Me.quickPanel.Controls.Add(Me._btnQuickBarcodeSettings, 1, 3)
        Me.quickPanel.Controls.Add(Me.lblQuickX, 0, 4)
        Me.quickPanel.Controls.Add(Me._nudQuickX, 1, 4)
        Me.quickPanel.Controls.Add(Me.lblQuickY, 0, 5)
        Me.quickPanel.Controls.Add(Me._nudQuickY, 1, 5)
        Me.quickPanel.Controls.Add(Me.lblQuickWidth, 0, 6)
        Me.quickPanel.Controls.Add(Me._nudQuickWidth, 1, 6)
        Me.quickPanel.Controls.Add(Me.lblQuickHeight, 0, 7)
        Me.quickPanel.Controls.Add(Me._nudQuickHeight, 1, 7)
        Me.quickPanel.Controls.Add(Me.lblQuickFont, 0, 8)
        Me.quickPanel.Controls.Add(Me._cmbQuickFont, 1, 8)
        Me.quickPanel.Controls.Add(Me.lblQuickFontSize, 0, 9)
        Me.quickPanel.Controls.Add(Me._nudQuickFontSize, 1, 9)
        Me.quickPanel.Controls.Add(Me.lblQuickAlign, 0, 10)
        Me.quickPanel.Controls.Add(Me._cmbQuickAlign, 1, 10)
        Me.quickPanel.Controls.Add(Me._chkQuickBold, 1, 11)
        Me.quickPanel.Controls.Add(Me._chkQuickItalic, 1, 12)
        Me.quickPanel.Controls.Add(Me._chkQuickUnderline, 1, 13)
        Me.quickPanel.Controls.Add(Me._chkQuickRightToLeft, 1, 14)
        Me.quickPanel.Controls.Add(Me._chkQuickVisible, 1, 15)
        Me.quickPanel.Controls.Add(Me._chkQuickLocked, 1, 16)
        Me.quickPanel.Controls.Add(Me.lblQuickHelp, 0, 17)
        Me.quickPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.quickPanel.Location = New System.Drawing.Point(0, 0)
        Me.quickPanel.Name = "quickPanel"
        Me.quickPanel.Padding = New System.Windows.Forms.Padding(12, 14, 12, 12)
        Me.quickPanel.RowCount = 18
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.quickPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.quickPanel.Size = New System.Drawing.Size(382, 566)
        Me.quickPanel.TabIndex = 0
        '
        'lblQuickTitle
        '
        Me.lblQuickTitle.AutoSize = True
        Me.quickPanel.SetColumnSpan(Me.lblQuickTitle, 2)
        Me.lblQuickTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQuickTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuickTitle.Location = New System.Drawing.Point(15, 14)
        Me.lblQuickTitle.Name = "lblQuickTitle"
        Me.lblQuickTitle.Size = New System.Drawing.Size(352, 31)
        Me.lblQuickTitle.TabIndex = 0
        Me.lblQuickTitle.Text = "Element"
        Me.lblQuickTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblQuickName
        '
        Me.lblQuickName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQuickName.Location = New System.Drawing.Point(15, 45)
        Me.lblQuickName.Name = "lblQuickName"
        Me.lblQuickName.Size = New System.Drawing.Size(86, 30)
        Me.lblQuickName.TabIndex = 1
        Me.lblQuickName.Text = "Name"
        Me.lblQuickName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_txtQuickName
        '
        Me._txtQuickName.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtQuickName.Location = New System.Drawing.Point(107, 48)
        Me._txtQuickName.Name = "_txtQuickName"
        Me._txtQuickName.Size = New System.Drawing.Size(260, 20)
        Me._txtQuickName.TabIndex = 2
        '
        'lblQuickBindTo
        '
        Me.lblQuickBindTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQuickBindTo.Location = New System.Drawing.Point(15, 75)
        Me.lblQuickBindTo.Name = "lblQuickBindTo"
        Me.lblQuickBindTo.Size = New System.Drawing.Size(86, 30)
        Me.lblQuickBindTo.TabIndex = 3
        Me.lblQuickBindTo.Text = "Bind To"
        Me.lblQuickBindTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'quickBindPanel
        '
        Me.quickBindPanel.ColumnCount = 2
        Me.quickBindPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.quickBindPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.quickBindPanel.Controls.Add(Me._cmbQuickBindTo, 0, 0)
        Me.quickBindPanel.Controls.Add(Me._btnQuickBindBrowse, 1, 0)
        Me.quickBindPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.quickBindPanel.Location = New System.Drawing.Point(104, 75)
        Me.quickBindPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.quickBindPanel.Name = "quickBindPanel"
        Me.quickBindPanel.RowCount = 1
        Me.quickBindPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.quickBindPanel.Size = New System.Drawing.Size(266, 30)
        Me.quickBindPanel.TabIndex = 4
        '
        '_cmbQuickBindTo
        '
        Me._cmbQuickBindTo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me._cmbQuickBindTo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me._cmbQuickBindTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me._cmbQuickBindTo.FormattingEnabled = True
        Me._cmbQuickBindTo.Location = New System.Drawing.Point(3, 3)
        Me._cmbQuickBindTo.Name = "_cmbQuickBindTo"
        Me._cmbQuickBindTo.Size = New System.Drawing.Size(222, 21)
        Me._cmbQuickBindTo.TabIndex = 0
        '
        '_btnQuickBindBrowse
        '
        Me._btnQuickBindBrowse.Dock = System.Windows.Forms.DockStyle.Fill
        Me._btnQuickBindBrowse.Location = New System.Drawing.Point(231, 3)
        Me._btnQuickBindBrowse.Name = "_btnQuickBindBrowse"
        Me._btnQuickBindBrowse.Size = New System.Drawing.Size(32, 24)
        Me._btnQuickBindBrowse.TabIndex = 1
        Me._btnQuickBindBrowse.Text = "..."
        Me._btnQuickBindBrowse.UseVisualStyleBackColor = True
        '
        '_btnQuickBarcodeSettings
        '
        Me._btnQuickBarcodeSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me._btnQuickBarcodeSettings.Location = New System.Drawing.Point(107, 108)
        Me._btnQuickBarcodeSettings.Name = "_btnQuickBarcodeSettings"
        Me._btnQuickBarcodeSettings.Size = New System.Drawing.Size(260, 28)
        Me._btnQuickBarcodeSettings.TabIndex = 5
        Me._btnQuickBarcodeSettings.Text = "Barcode Settings..."
        Me._btnQuickBarcodeSettings.UseVisualStyleBackColor = True
        '
        'lblQuickX
        '
        Me.lblQuickX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQuickX.Location = New System.Drawing.Point(15, 139)
        Me.lblQuickX.Name = "lblQuickX"
        Me.lblQuickX.Size = New System.Drawing.Size(86, 30)
        Me.lblQuickX.TabIndex = 6
        Me.lblQuickX.Text = "X mm"
        Me.lblQuickX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_nudQuickX
        '
        Me._nudQuickX.DecimalPlaces = 2
        Me._nudQuickX.Dock = System.Windows.Forms.DockStyle.Fill
        Me._nudQuickX.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me._nudQuickX.Location = New System.Drawing.Point(107, 142)
        Me._nudQuickX.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me._nudQuickX.Name = "_nudQuickX"
        Me._nudQuickX.Size = New System.Drawing.Size(260, 20)
        Me._nudQuickX.TabIndex = 7
        '
        'lblQuickY
        '
        Me.lblQuickY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQuickY.Location = New System.Drawing.Point(15, 169)
        Me.lblQuickY.Name = "lblQuickY"
        Me.lblQuickY.Size = New System.Drawing.Size(86, 30)
        Me.lblQuickY.TabIndex = 8
        Me.lblQuickY.Text = "Y mm"
        Me.lblQuickY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_nudQuickY
        '
        Me._nudQuickY.DecimalPlaces = 2
        Me._nudQuickY.Dock = System.Windows.Forms.DockStyle.Fill
        Me._nudQuickY.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me._nudQuickY.Location = New System.Drawing.Point(107, 172)
        Me._nudQuickY.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me._nudQuickY.Name = "_nudQuickY"
        Me._nudQuickY.Size = New System.Drawing.Size(260, 20)
        Me._nudQuickY.TabIndex = 9
        '
        'lblQuickWidth
        '
        Me.lblQuickWidth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQuickWidth.Location = New System.Drawing.Point(15, 199)
        Me.lblQuickWidth.Name = "lblQuickWidth"
        Me.lblQuickWidth.Size = New System.Drawing.Size(86, 30)
        Me.lblQuickWidth.TabIndex = 10
        Me.lblQuickWidth.Text = "Width mm"
        Me.lblQuickWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_nudQuickWidth
        '
        Me._nudQuickWidth.DecimalPlaces = 2
        Me._nudQuickWidth.Dock = System.Windows.Forms.DockStyle.Fill
        Me._nudQuickWidth.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me._nudQuickWidth.Location = New System.Drawing.Point(107, 202)
        Me._nudQuickWidth.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me._nudQuickWidth.Name = "_nudQuickWidth"
        Me._nudQuickWidth.Size = New System.Drawing.Size(260, 20)
        Me._nudQuickWidth.TabIndex = 11
        '
        'lblQuickHeight
        '
        Me.lblQuickHeight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQuickHeight.Location = New System.Drawing.Point(15, 229)
        Me.lblQuickHeight.Name = "lblQuickHeight"
        Me.lblQuickHeight.Size = New System.Drawing.Size(86, 30)
        Me.lblQuickHeight.TabIndex = 12
        Me.lblQuickHeight.Text = "Height mm"
        Me.lblQuickHeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_nudQuickHeight
        '
        Me._nudQuickHeight.DecimalPlaces = 2
        Me._nudQuickHeight.Dock = System.Windows.Forms.DockStyle.Fill
        Me._nudQuickHeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me._nudQuickHeight.Location = New System.Drawing.Point(107, 232)
        Me._nudQuickHeight.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me._nudQuickHeight.Name = "_nudQuickHeight"
        Me._nudQuickHeight.Size = New System.Drawing.Size(260, 20)
        Me._nudQuickHeight.TabIndex = 13
        '
        'lblQuickFont
        '
        Me.lblQuickFont.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQuickFont.Location = New System.Drawing.Point(15, 259)
        Me.lblQuickFont.Name = "lblQuickFont"
        Me.lblQuickFont.Size = New System.Drawing.Size(86, 30)
        Me.lblQuickFont.TabIndex = 14
        Me.lblQuickFont.Text = "Font"
        Me.lblQuickFont.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_cmbQuickFont
        '
        Me._cmbQuickFont.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me._cmbQuickFont.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me._cmbQuickFont.Dock = System.Windows.Forms.DockStyle.Fill
        Me._cmbQuickFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbQuickFont.FormattingEnabled = True
        Me._cmbQuickFont.Location = New System.Drawing.Point(107, 262)
        Me._cmbQuickFont.Name = "_cmbQuickFont"
        Me._cmbQuickFont.Size = New System.Drawing.Size(260, 21)
        Me._cmbQuickFont.TabIndex = 15
        '
        'lblQuickFontSize
        '
        Me.lblQuickFontSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQuickFontSize.Location = New System.Drawing.Point(15, 289)
        Me.lblQuickFontSize.Name = "lblQuickFontSize"
        Me.lblQuickFontSize.Size = New System.Drawing.Size(86, 30)
        Me.lblQuickFontSize.TabIndex = 16
        Me.lblQuickFontSize.Text = "Font Size"
        Me.lblQuickFontSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_nudQuickFontSize
        '
        Me._nudQuickFontSize.DecimalPlaces = 1
        Me._nudQuickFontSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me._nudQuickFontSize.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me._nudQuickFontSize.Location = New System.Drawing.Point(107, 292)
        Me._nudQuickFontSize.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me._nudQuickFontSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me._nudQuickFontSize.Name = "_nudQuickFontSize"
        Me._nudQuickFontSize.Size = New System.Drawing.Size(260, 20)
        Me._nudQuickFontSize.TabIndex = 17
        Me._nudQuickFontSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'lblQuickAlign
        '
        Me.lblQuickAlign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQuickAlign.Location = New System.Drawing.Point(15, 319)
        Me.lblQuickAlign.Name = "lblQuickAlign"
        Me.lblQuickAlign.Size = New System.Drawing.Size(86, 30)
        Me.lblQuickAlign.TabIndex = 18
        Me.lblQuickAlign.Text = "Align"
        Me.lblQuickAlign.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_cmbQuickAlign
        '
        Me._cmbQuickAlign.Dock = System.Windows.Forms.DockStyle.Fill
        Me._cmbQuickAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbQuickAlign.FormattingEnabled = True
        Me._cmbQuickAlign.Location = New System.Drawing.Point(107, 322)
        Me._cmbQuickAlign.Name = "_cmbQuickAlign"
        Me._cmbQuickAlign.Size = New System.Drawing.Size(260, 21)
        Me._cmbQuickAlign.TabIndex = 19
        '
        '_chkQuickBold
        '
        Me._chkQuickBold.AutoSize = True
        Me._chkQuickBold.Dock = System.Windows.Forms.DockStyle.Fill
        Me._chkQuickBold.Location = New System.Drawing.Point(107, 352)
        Me._chkQuickBold.Name = "_chkQuickBold"
        Me._chkQuickBold.Size = New System.Drawing.Size(260, 24)
        Me._chkQuickBold.TabIndex = 20
        Me._chkQuickBold.Text = "Bold"
        Me._chkQuickBold.UseVisualStyleBackColor = True
        '
        '_chkQuickItalic
        '
        Me._chkQuickItalic.AutoSize = True
        Me._chkQuickItalic.Dock = System.Windows.Forms.DockStyle.Fill
        Me._chkQuickItalic.Location = New System.Drawing.Point(107, 382)
        Me._chkQuickItalic.Name = "_chkQuickItalic"
        Me._chkQuickItalic.Size = New System.Drawing.Size(260, 24)
        Me._chkQuickItalic.TabIndex = 21
        Me._chkQuickItalic.Text = "Italic"
        Me._chkQuickItalic.UseVisualStyleBackColor = True
        '
        '_chkQuickUnderline
        '
        Me._chkQuickUnderline.AutoSize = True
        Me._chkQuickUnderline.Dock = System.Windows.Forms.DockStyle.Fill
        Me._chkQuickUnderline.Location = New System.Drawing.Point(107, 412)
        Me._chkQuickUnderline.Name = "_chkQuickUnderline"
        Me._chkQuickUnderline.Size = New System.Drawing.Size(260, 24)
        Me._chkQuickUnderline.TabIndex = 22
        Me._chkQuickUnderline.Text = "Underline"
        Me._chkQuickUnderline.UseVisualStyleBackColor = True
        '
        '_chkQuickRightToLeft
        '
        Me._chkQuickRightToLeft.AutoSize = True
        Me._chkQuickRightToLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me._chkQuickRightToLeft.Location = New System.Drawing.Point(107, 442)
        Me._chkQuickRightToLeft.Name = "_chkQuickRightToLeft"
        Me._chkQuickRightToLeft.Size = New System.Drawing.Size(260, 24)
        Me._chkQuickRightToLeft.TabIndex = 23
        Me._chkQuickRightToLeft.Text = "Right to left text"
        Me._chkQuickRightToLeft.UseVisualStyleBackColor = True
        '
        '_chkQuickVisible
        '
        Me._chkQuickVisible.AutoSize = True
        Me._chkQuickVisible.Dock = System.Windows.Forms.DockStyle.Fill
        Me._chkQuickVisible.Location = New System.Drawing.Point(107, 472)
        Me._chkQuickVisible.Name = "_chkQuickVisible"
        Me._chkQuickVisible.Size = New System.Drawing.Size(260, 24)
        Me._chkQuickVisible.TabIndex = 24
        Me._chkQuickVisible.Text = "Visible"
        Me._chkQuickVisible.UseVisualStyleBackColor = True
        '
        '_chkQuickLocked
        '
        Me._chkQuickLocked.AutoSize = True
        Me._chkQuickLocked.Dock = System.Windows.Forms.DockStyle.Fill
        Me._chkQuickLocked.Location = New System.Drawing.Point(107, 502)
        Me._chkQuickLocked.Name = "_chkQuickLocked"
        Me._chkQuickLocked.Size = New System.Drawing.Size(260, 24)
        Me._chkQuickLocked.TabIndex = 25
        Me._chkQuickLocked.Text = "Locked"
        Me._chkQuickLocked.UseVisualStyleBackColor = True
        '
        'lblQuickHelp
        '
        Me.lblQuickHelp.AutoSize = True
        Me.quickPanel.SetColumnSpan(Me.lblQuickHelp, 2)
        Me.lblQuickHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQuickHelp.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblQuickHelp.Location = New System.Drawing.Point(15, 529)
        Me.lblQuickHelp.Name = "lblQuickHelp"
        Me.lblQuickHelp.Padding = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.lblQuickHelp.Size = New System.Drawing.Size(352, 25)
        Me.lblQuickHelp.TabIndex = 26
        Me.lblQuickHelp.Text = "Advanced properties are still available in the Advanced tab."
        '
        'validationPanel
        '
        Me.validationPanel.ColumnCount = 1
        Me.validationPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.validationPanel.Controls.Add(Me.lblValidationHelp, 0, 0)
        Me.validationPanel.Controls.Add(Me._btnRunValidation, 0, 1)
        Me.validationPanel.Controls.Add(Me._validationList, 0, 2)
        Me.validationPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.validationPanel.Location = New System.Drawing.Point(3, 3)
        Me.validationPanel.Name = "validationPanel"
        Me.validationPanel.Padding = New System.Windows.Forms.Padding(12)
        Me.validationPanel.RowCount = 3
        Me.validationPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.validationPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.validationPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.validationPanel.Size = New System.Drawing.Size(382, 718)
        Me.validationPanel.TabIndex = 0
        '
        'lblValidationHelp
        '
        Me.lblValidationHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblValidationHelp.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblValidationHelp.Location = New System.Drawing.Point(15, 12)
        Me.lblValidationHelp.Name = "lblValidationHelp"
        Me.lblValidationHelp.Size = New System.Drawing.Size(352, 54)
        Me.lblValidationHelp.TabIndex = 0
        Me.lblValidationHelp.Text = "Run validation to check page size, empty expressions, out-of-range values, and barcode data issues."
        Me.lblValidationHelp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_btnRunValidation
        '
        Me._btnRunValidation.Dock = System.Windows.Forms.DockStyle.Fill
        Me._btnRunValidation.Location = New System.Drawing.Point(15, 69)
        Me._btnRunValidation.Name = "_btnRunValidation"
        Me._btnRunValidation.Size = New System.Drawing.Size(352, 28)
        Me._btnRunValidation.TabIndex = 1
        Me._btnRunValidation.Text = "Run Validation"
        Me._btnRunValidation.UseVisualStyleBackColor = True
        '
        '_validationList
        '
        Me._validationList.Dock = System.Windows.Forms.DockStyle.Fill
        Me._validationList.FormattingEnabled = True
        Me._validationList.IntegralHeight = False
        Me._validationList.Location = New System.Drawing.Point(15, 103)
        Me._validationList.Name = "_validationList"
        Me._validationList.Size = New System.Drawing.Size(352, 600)
        Me._validationList.TabIndex = 2
        '
        'presetsPanel
        '
        Me.presetsPanel.ColumnCount = 1
        Me.presetsPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.presetsPanel.Controls.Add(Me.lblPresetsHelp, 0, 0)
        Me.presetsPanel.Controls.Add(Me._lstPresets, 0, 1)
        Me.presetsPanel.Controls.Add(Me._btnApplyPreset, 0, 2)
        Me.presetsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.presetsPanel.Location = New System.Drawing.Point(3, 3)
        Me.presetsPanel.Name = "presetsPanel"
        Me.presetsPanel.Padding = New System.Windows.Forms.Padding(12)
        Me.presetsPanel.RowCount = 3
        Me.presetsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.presetsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.presetsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.presetsPanel.Size = New System.Drawing.Size(382, 718)
        Me.presetsPanel.TabIndex = 0
        '
        'lblPresetsHelp
        '
        Me.lblPresetsHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPresetsHelp.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblPresetsHelp.Location = New System.Drawing.Point(15, 12)
        Me.lblPresetsHelp.Name = "lblPresetsHelp"
        Me.lblPresetsHelp.Size = New System.Drawing.Size(352, 48)
        Me.lblPresetsHelp.TabIndex = 0
        Me.lblPresetsHelp.Text = "Select a preset to quickly adjust common barcode/text element settings."
        Me.lblPresetsHelp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_lstPresets
        '
        Me._lstPresets.Dock = System.Windows.Forms.DockStyle.Fill
        Me._lstPresets.FormattingEnabled = True
        Me._lstPresets.IntegralHeight = False
        Me._lstPresets.Location = New System.Drawing.Point(15, 63)
        Me._lstPresets.Name = "_lstPresets"
        Me._lstPresets.Size = New System.Drawing.Size(352, 604)
        Me._lstPresets.TabIndex = 1
        '
        '_btnApplyPreset
        '
        Me._btnApplyPreset.Dock = System.Windows.Forms.DockStyle.Fill
        Me._btnApplyPreset.Location = New System.Drawing.Point(15, 673)
        Me._btnApplyPreset.Name = "_btnApplyPreset"
        Me._btnApplyPreset.Size = New System.Drawing.Size(352, 30)
        Me._btnApplyPreset.TabIndex = 2
        Me._btnApplyPreset.Text = "Apply Preset"
        Me._btnApplyPreset.UseVisualStyleBackColor = True
        '
        '_zoomCombo
        '
        Me._zoomCombo.AutoSize = False
        Me._zoomCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._zoomCombo.Items.AddRange(New Object() {"25%", "50%", "75%", "100%", "150%", "200%", "300%", "400%", "800%"})
        Me._zoomCombo.Name = "_zoomCombo"
        Me._zoomCombo.Size = New System.Drawing.Size(75, 23)
        '
        '_btnGrid
        '
        Me._btnGrid.Checked = True
        Me._btnGrid.CheckOnClick = True
        Me._btnGrid.CheckState = System.Windows.Forms.CheckState.Checked
        Me._btnGrid.Name = "_btnGrid"
        Me._btnGrid.Size = New System.Drawing.Size(33, 19)
        Me._btnGrid.Text = "Grid"
        '
        '_btnSnap
        '
        Me._btnSnap.Checked = True
        Me._btnSnap.CheckOnClick = True
        Me._btnSnap.CheckState = System.Windows.Forms.CheckState.Checked
        Me._btnSnap.Name = "_btnSnap"
        Me._btnSnap.Size = New System.Drawing.Size(37, 19)
        Me._btnSnap.Text = "Snap"
        '
        '_lblStatus
        '
        Me._lblStatus.Name = "_lblStatus"
        Me._lblStatus.Size = New System.Drawing.Size(1310, 17)
        Me._lblStatus.Spring = True
        Me._lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_lblSelection
        '
        Me._lblSelection.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me._lblSelection.Name = "_lblSelection"
        Me._lblSelection.Size = New System.Drawing.Size(4, 17)
        Me._lblSelection.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_layerList
        '
        Me._layerList.CheckBoxes = True
        Me._layerList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnLayerIndex, Me.columnLayerName, Me.columnLayerType, Me.columnLayerX, Me.columnLayerY, Me.columnLayerW, Me.columnLayerH, Me.columnLayerLock})
        Me._layerList.ContextMenuStrip = Me.layerContextMenu
        Me._layerList.Dock = System.Windows.Forms.DockStyle.Fill
        Me._layerList.FullRowSelect = True
        Me._layerList.HideSelection = False
        Me._layerList.Location = New System.Drawing.Point(0, 25)
        Me._layerList.Name = "_layerList"
        Me._layerList.Size = New System.Drawing.Size(382, 651)
        Me._layerList.TabIndex = 0
        Me._layerList.UseCompatibleStateImageBehavior = False
        Me._layerList.View = System.Windows.Forms.View.Details
        '
        'columnLayerIndex
        '
        Me.columnLayerIndex.Text = "#"
        Me.columnLayerIndex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.columnLayerIndex.Width = 38
        '
        'columnLayerName
        '
        Me.columnLayerName.Text = "Name"
        Me.columnLayerName.Width = 130
        '
        'columnLayerType
        '
        Me.columnLayerType.Text = "Type"
        Me.columnLayerType.Width = 78
        '
        'columnLayerX
        '
        Me.columnLayerX.Text = "X"
        Me.columnLayerX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.columnLayerX.Width = 48
        '
        'columnLayerY
        '
        Me.columnLayerY.Text = "Y"
        Me.columnLayerY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.columnLayerY.Width = 48
        '
        'columnLayerW
        '
        Me.columnLayerW.Text = "W"
        Me.columnLayerW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.columnLayerW.Width = 48
        '
        'columnLayerH
        '
        Me.columnLayerH.Text = "H"
        Me.columnLayerH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.columnLayerH.Width = 48
        '
        'columnLayerLock
        '
        Me.columnLayerLock.Text = "Lock"
        Me.columnLayerLock.Width = 48
        '
        'layerContextMenu
        '
        Me.layerContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLayerRename, Me.mnuLayerUp, Me.mnuLayerDown, Me.mnuLayerTop, Me.mnuLayerBottom, Me.mnuLayerSepArrange, Me.mnuLayerLock, Me.mnuLayerVisible, Me.mnuLayerDelete})
        Me.layerContextMenu.Name = "layerContextMenu"
        Me.layerContextMenu.Size = New System.Drawing.Size(150, 186)
        '
        'mnuLayerRename
        '
        Me.mnuLayerRename.Name = "mnuLayerRename"
        Me.mnuLayerRename.Size = New System.Drawing.Size(149, 22)
        Me.mnuLayerRename.Text = "Rename"
        '
        'mnuLayerUp
        '
        Me.mnuLayerUp.Name = "mnuLayerUp"
        Me.mnuLayerUp.Size = New System.Drawing.Size(149, 22)
        Me.mnuLayerUp.Text = "Move Up"
        '
        'mnuLayerDown
        '
        Me.mnuLayerDown.Name = "mnuLayerDown"
        Me.mnuLayerDown.Size = New System.Drawing.Size(149, 22)
        Me.mnuLayerDown.Text = "Move Down"
        '
        'mnuLayerTop
        '
        Me.mnuLayerTop.Name = "mnuLayerTop"
        Me.mnuLayerTop.Size = New System.Drawing.Size(149, 22)
        Me.mnuLayerTop.Text = "Bring To Front"
        '
        'mnuLayerBottom
        '
        Me.mnuLayerBottom.Name = "mnuLayerBottom"
        Me.mnuLayerBottom.Size = New System.Drawing.Size(149, 22)
        Me.mnuLayerBottom.Text = "Send To Back"
        '
        'mnuLayerSepArrange
        '
        Me.mnuLayerSepArrange.Name = "mnuLayerSepArrange"
        Me.mnuLayerSepArrange.Size = New System.Drawing.Size(146, 6)
        '
        'mnuLayerLock
        '
        Me.mnuLayerLock.Name = "mnuLayerLock"
        Me.mnuLayerLock.Size = New System.Drawing.Size(149, 22)
        Me.mnuLayerLock.Text = "Lock / Unlock"
        '
        'mnuLayerVisible
        '
        Me.mnuLayerVisible.Name = "mnuLayerVisible"
        Me.mnuLayerVisible.Size = New System.Drawing.Size(149, 22)
        Me.mnuLayerVisible.Text = "Show / Hide"
        '
        'mnuLayerDelete
        '
        Me.mnuLayerDelete.Name = "mnuLayerDelete"
        Me.mnuLayerDelete.Size = New System.Drawing.Size(149, 22)
        Me.mnuLayerDelete.Text = "Delete"
        '
        'layerToolbar
        '
        Me.layerToolbar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.layerToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._btnLayerUp, Me._btnLayerDown, Me._btnLayerTop, Me._btnLayerBottom, Me._btnLayerRename, Me._btnLayerLock, Me._btnLayerVisible, Me._btnLayerDelete})
        Me.layerToolbar.Location = New System.Drawing.Point(0, 0)
        Me.layerToolbar.Name = "layerToolbar"
        Me.layerToolbar.Size = New System.Drawing.Size(382, 25)
        Me.layerToolbar.TabIndex = 0
        '
        '_btnLayerUp
        '
        Me._btnLayerUp.Name = "_btnLayerUp"
        Me._btnLayerUp.Size = New System.Drawing.Size(26, 22)
        Me._btnLayerUp.Text = "Up"
        Me._btnLayerUp.ToolTipText = "Bring selected layer one step forward"
        '
        '_btnLayerDown
        '
        Me._btnLayerDown.Name = "_btnLayerDown"
        Me._btnLayerDown.Size = New System.Drawing.Size(42, 22)
        Me._btnLayerDown.Text = "Down"
        Me._btnLayerDown.ToolTipText = "Send selected layer one step backward"
        '
        '_btnLayerTop
        '
        Me._btnLayerTop.Name = "_btnLayerTop"
        Me._btnLayerTop.Size = New System.Drawing.Size(31, 22)
        Me._btnLayerTop.Text = "Top"
        Me._btnLayerTop.ToolTipText = "Bring selected layer to front"
        '
        '_btnLayerBottom
        '
        Me._btnLayerBottom.Name = "_btnLayerBottom"
        Me._btnLayerBottom.Size = New System.Drawing.Size(51, 22)
        Me._btnLayerBottom.Text = "Bottom"
        Me._btnLayerBottom.ToolTipText = "Send selected layer to back"
        '
        '_btnLayerRename
        '
        Me._btnLayerRename.Name = "_btnLayerRename"
        Me._btnLayerRename.Size = New System.Drawing.Size(54, 22)
        Me._btnLayerRename.Text = "Rename"
        '
        '_btnLayerLock
        '
        Me._btnLayerLock.Name = "_btnLayerLock"
        Me._btnLayerLock.Size = New System.Drawing.Size(36, 22)
        Me._btnLayerLock.Text = "Lock"
        '
        '_btnLayerVisible
        '
        Me._btnLayerVisible.Name = "_btnLayerVisible"
        Me._btnLayerVisible.Size = New System.Drawing.Size(45, 22)
        Me._btnLayerVisible.Text = "Visible"
        '
        '_btnLayerDelete
        '
        Me._btnLayerDelete.Name = "_btnLayerDelete"
        Me._btnLayerDelete.Size = New System.Drawing.Size(44, 22)
        Me._btnLayerDelete.Text = "Delete"
        '
        '_txtSampleBarcode
        '
        Me._txtSampleBarcode.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtSampleBarcode.Location = New System.Drawing.Point(105, 15)
        Me._txtSampleBarcode.Name = "_txtSampleBarcode"
        Me._txtSampleBarcode.Size = New System.Drawing.Size(262, 20)
        Me._txtSampleBarcode.TabIndex = 1
        Me._txtSampleBarcode.Text = "123456789012"
        '
        '_txtSampleProduct
        '
        Me._txtSampleProduct.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtSampleProduct.Location = New System.Drawing.Point(105, 45)
        Me._txtSampleProduct.Name = "_txtSampleProduct"
        Me._txtSampleProduct.Size = New System.Drawing.Size(262, 20)
        Me._txtSampleProduct.TabIndex = 3
        Me._txtSampleProduct.Text = "Sample Product"
        '
        '_txtSamplePrice
        '
        Me._txtSamplePrice.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtSamplePrice.Location = New System.Drawing.Point(105, 75)
        Me._txtSamplePrice.Name = "_txtSamplePrice"
        Me._txtSamplePrice.Size = New System.Drawing.Size(262, 20)
        Me._txtSamplePrice.TabIndex = 5
        Me._txtSamplePrice.Text = "1.500"
        '
        '_txtSampleCurrency
        '
        Me._txtSampleCurrency.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtSampleCurrency.Location = New System.Drawing.Point(105, 105)
        Me._txtSampleCurrency.Name = "_txtSampleCurrency"
        Me._txtSampleCurrency.Size = New System.Drawing.Size(262, 20)
        Me._txtSampleCurrency.TabIndex = 7
        Me._txtSampleCurrency.Text = "BD"
        '
        'samplePresetPanel
        '
        Me.samplePresetPanel.ColumnCount = 3
        Me.samplePresetPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.samplePresetPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.samplePresetPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.samplePresetPanel.Controls.Add(Me.lblSamplePreset, 0, 0)
        Me.samplePresetPanel.Controls.Add(Me._cmbSamplePreset, 1, 0)
        Me.samplePresetPanel.Controls.Add(Me._btnApplySamplePreset, 2, 0)
        Me.samplePresetPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.samplePresetPanel.Location = New System.Drawing.Point(3, 3)
        Me.samplePresetPanel.Name = "samplePresetPanel"
        Me.samplePresetPanel.Padding = New System.Windows.Forms.Padding(12, 12, 12, 0)
        Me.samplePresetPanel.RowCount = 1
        Me.samplePresetPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.samplePresetPanel.Size = New System.Drawing.Size(382, 46)
        Me.samplePresetPanel.TabIndex = 0
        '
        'lblSamplePreset
        '
        Me.lblSamplePreset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSamplePreset.Location = New System.Drawing.Point(15, 12)
        Me.lblSamplePreset.Name = "lblSamplePreset"
        Me.lblSamplePreset.Size = New System.Drawing.Size(84, 34)
        Me.lblSamplePreset.TabIndex = 0
        Me.lblSamplePreset.Text = "Preset"
        Me.lblSamplePreset.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_cmbSamplePreset
        '
        Me._cmbSamplePreset.Dock = System.Windows.Forms.DockStyle.Fill
        Me._cmbSamplePreset.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbSamplePreset.FormattingEnabled = True
        Me._cmbSamplePreset.Location = New System.Drawing.Point(105, 15)
        Me._cmbSamplePreset.Name = "_cmbSamplePreset"
        Me._cmbSamplePreset.Size = New System.Drawing.Size(184, 21)
        Me._cmbSamplePreset.TabIndex = 1
        '
        '_btnApplySamplePreset
        '
        Me._btnApplySamplePreset.Dock = System.Windows.Forms.DockStyle.Fill
        Me._btnApplySamplePreset.Location = New System.Drawing.Point(295, 15)
        Me._btnApplySamplePreset.Name = "_btnApplySamplePreset"
        Me._btnApplySamplePreset.Size = New System.Drawing.Size(72, 28)
        Me._btnApplySamplePreset.TabIndex = 2
        Me._btnApplySamplePreset.Text = "Apply"
        Me._btnApplySamplePreset.UseVisualStyleBackColor = True
        '
        '_btnUndo
        '
        Me._btnUndo.Name = "_btnUndo"
        Me._btnUndo.Size = New System.Drawing.Size(40, 24)
        Me._btnUndo.Text = "Undo"
        Me._btnUndo.ToolTipText = "Undo (Ctrl+Z)"
        '
        '_btnRedo
        '
        Me._btnRedo.Name = "_btnRedo"
        Me._btnRedo.Size = New System.Drawing.Size(38, 24)
        Me._btnRedo.Text = "Redo"
        Me._btnRedo.ToolTipText = "Redo (Ctrl+Y / Ctrl+Shift+Z)"
        '
        '_btnCopy
        '
        Me._btnCopy.Name = "_btnCopy"
        Me._btnCopy.Size = New System.Drawing.Size(39, 24)
        Me._btnCopy.Text = "Copy"
        Me._btnCopy.ToolTipText = "Copy selected elements (Ctrl+C)"
        '
        '_btnPaste
        '
        Me._btnPaste.Name = "_btnPaste"
        Me._btnPaste.Size = New System.Drawing.Size(39, 24)
        Me._btnPaste.Text = "Paste"
        Me._btnPaste.ToolTipText = "Paste copied elements (Ctrl+V)"
        '
        '_btnDuplicate
        '
        Me._btnDuplicate.Name = "_btnDuplicate"
        Me._btnDuplicate.Size = New System.Drawing.Size(61, 24)
        Me._btnDuplicate.Text = "Duplicate"
        Me._btnDuplicate.ToolTipText = "Duplicate selected elements (Ctrl+D)"
        '
        '_btnDelete
        '
        Me._btnDelete.Name = "_btnDelete"
        Me._btnDelete.Size = New System.Drawing.Size(44, 24)
        Me._btnDelete.Text = "Delete"
        Me._btnDelete.ToolTipText = "Delete selected elements (Delete)"
        '
        '_btnBackward
        '
        Me._btnBackward.Name = "_btnBackward"
        Me._btnBackward.Size = New System.Drawing.Size(62, 24)
        Me._btnBackward.Text = "Backward"
        Me._btnBackward.ToolTipText = "Send selected elements one layer backward"
        '
        '_btnForward
        '
        Me._btnForward.Name = "_btnForward"
        Me._btnForward.Size = New System.Drawing.Size(54, 24)
        Me._btnForward.Text = "Forward"
        Me._btnForward.ToolTipText = "Bring selected elements one layer forward"
        '
        '_btnToggleLock
        '
        Me._btnToggleLock.Name = "_btnToggleLock"
        Me._btnToggleLock.Size = New System.Drawing.Size(36, 24)
        Me._btnToggleLock.Text = "Lock"
        Me._btnToggleLock.ToolTipText = "Lock or unlock selected elements"
        '
        '_btnToggleVisible
        '
        Me._btnToggleVisible.Name = "_btnToggleVisible"
        Me._btnToggleVisible.Size = New System.Drawing.Size(45, 19)
        Me._btnToggleVisible.Text = "Visible"
        Me._btnToggleVisible.ToolTipText = "Show or hide selected elements"
        '
        '_alignMenu
        '
        Me._alignMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAlignLeft, Me.mnuAlignRight, Me.mnuAlignTop, Me.mnuAlignBottom, Me.sepAlignEdge, Me.mnuAlignHorizontalCenter, Me.mnuAlignVerticalCenter, Me.sepAlignCenter, Me.mnuSameWidth, Me.mnuSameHeight})
        Me._alignMenu.Name = "_alignMenu"
        Me._alignMenu.Size = New System.Drawing.Size(48, 24)
        Me._alignMenu.Text = "Align"
        '
        'mnuAlignLeft
        '
        Me.mnuAlignLeft.Name = "mnuAlignLeft"
        Me.mnuAlignLeft.Size = New System.Drawing.Size(165, 22)
        Me.mnuAlignLeft.Text = "Left"
        '
        'mnuAlignRight
        '
        Me.mnuAlignRight.Name = "mnuAlignRight"
        Me.mnuAlignRight.Size = New System.Drawing.Size(165, 22)
        Me.mnuAlignRight.Text = "Right"
        '
        'mnuAlignTop
        '
        Me.mnuAlignTop.Name = "mnuAlignTop"
        Me.mnuAlignTop.Size = New System.Drawing.Size(165, 22)
        Me.mnuAlignTop.Text = "Top"
        '
        'mnuAlignBottom
        '
        Me.mnuAlignBottom.Name = "mnuAlignBottom"
        Me.mnuAlignBottom.Size = New System.Drawing.Size(165, 22)
        Me.mnuAlignBottom.Text = "Bottom"
        '
        'sepAlignEdge
        '
        Me.sepAlignEdge.Name = "sepAlignEdge"
        Me.sepAlignEdge.Size = New System.Drawing.Size(162, 6)
        '
        'mnuAlignHorizontalCenter
        '
        Me.mnuAlignHorizontalCenter.Name = "mnuAlignHorizontalCenter"
        Me.mnuAlignHorizontalCenter.Size = New System.Drawing.Size(165, 22)
        Me.mnuAlignHorizontalCenter.Text = "Horizontal center"
        '
        'mnuAlignVerticalCenter
        '
        Me.mnuAlignVerticalCenter.Name = "mnuAlignVerticalCenter"
        Me.mnuAlignVerticalCenter.Size = New System.Drawing.Size(165, 22)
        Me.mnuAlignVerticalCenter.Text = "Vertical center"
        '
        'sepAlignCenter
        '
        Me.sepAlignCenter.Name = "sepAlignCenter"
        Me.sepAlignCenter.Size = New System.Drawing.Size(162, 6)
        '
        'mnuSameWidth
        '
        Me.mnuSameWidth.Name = "mnuSameWidth"
        Me.mnuSameWidth.Size = New System.Drawing.Size(165, 22)
        Me.mnuSameWidth.Text = "Same width"
        '
        'mnuSameHeight
        '
        Me.mnuSameHeight.Name = "mnuSameHeight"
        Me.mnuSameHeight.Size = New System.Drawing.Size(165, 22)
        Me.mnuSameHeight.Text = "Same height"
        '
        '_distributeMenu
        '
        Me._distributeMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDistributeHorizontal, Me.mnuDistributeVertical})
        Me._distributeMenu.Name = "_distributeMenu"
        Me._distributeMenu.Size = New System.Drawing.Size(71, 24)
        Me._distributeMenu.Text = "Distribute"
        '
        'mnuDistributeHorizontal
        '
        Me.mnuDistributeHorizontal.Name = "mnuDistributeHorizontal"
        Me.mnuDistributeHorizontal.Size = New System.Drawing.Size(173, 22)
        Me.mnuDistributeHorizontal.Text = "Horizontal spacing"
        '
        'mnuDistributeVertical
        '
        Me.mnuDistributeVertical.Name = "mnuDistributeVertical"
        Me.mnuDistributeVertical.Size = New System.Drawing.Size(173, 22)
        Me.mnuDistributeVertical.Text = "Vertical spacing"
        '
        'toolbarMain
        '
        Me.toolbarMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolbarMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnOpen, Me.btnSave, Me.btnSaveAs, Me._btnRecovery, Me.sepRecovery, Me._btnSqlTemplates, Me._btnItemLookup, Me._btnTemplateSettings, Me.sepFile, Me._btnUndo, Me._btnRedo, Me.sepHistory, Me.btnAddText, Me.btnAddBarcode, Me.btnAddImage, Me.btnAddRect, Me.btnAddLine, Me.sepAdd, Me._btnCopy, Me._btnPaste, Me._btnDuplicate, Me._btnDelete, Me.sepClipboard, Me._btnBackward, Me._btnForward, Me._alignMenu, Me._distributeMenu, Me._btnToggleLock, Me._btnToggleVisible, Me.sepArrange, Me.lblZoom, Me._zoomCombo, Me._btnGrid, Me._btnSnap, Me.sepView, Me.btnValidate, Me._btnPreflight, Me._btnScannerQa, Me._btnPrinterDiagnostics, Me.btnPrintForm, Me._btnBatchPrint, Me._btnCalibration})
        Me.toolbarMain.Location = New System.Drawing.Point(0, 0)
        Me.toolbarMain.Name = "toolbarMain"
        Me.toolbarMain.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.toolbarMain.Size = New System.Drawing.Size(1360, 31)
        Me.toolbarMain.TabIndex = 0
        '
        'btnNew
        '
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(35, 24)
        Me.btnNew.Text = "New"
        Me.btnNew.ToolTipText = "Create a new template (Ctrl+N)"
        '
        'btnOpen
        '
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(67, 24)
        Me.btnOpen.Text = "Open XML"
        Me.btnOpen.ToolTipText = "Open template XML (Ctrl+O)"
        '
        'btnSave
        '
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(62, 24)
        Me.btnSave.Text = "Save XML"
        Me.btnSave.ToolTipText = "Save template XML (Ctrl+S)"
        '
        'btnSaveAs
        '
        Me.btnSaveAs.Name = "btnSaveAs"
        Me.btnSaveAs.Size = New System.Drawing.Size(51, 24)
        Me.btnSaveAs.Text = "Save As"
        Me.btnSaveAs.ToolTipText = "Save template XML as a new file (Ctrl+Shift+S)"
        '
        '_btnRecovery
        '
        Me._btnRecovery.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me._btnRecovery.Name = "_btnRecovery"
        Me._btnRecovery.Size = New System.Drawing.Size(59, 24)
        Me._btnRecovery.Text = "Recovery"
        Me._btnRecovery.ToolTipText = "Open auto-recovery and backup snapshots (Ctrl+Shift+R)"
        '
        'sepRecovery
        '
        Me.sepRecovery.Name = "sepRecovery"
        Me.sepRecovery.Size = New System.Drawing.Size(6, 27)
        '
        '_btnSqlTemplates
        '
        Me._btnSqlTemplates.Name = "_btnSqlTemplates"
        Me._btnSqlTemplates.Size = New System.Drawing.Size(89, 24)
        Me._btnSqlTemplates.Text = "SQL Templates"
        Me._btnSqlTemplates.ToolTipText = "Open SQL template browser"
        '
        '_btnItemLookup
        '
        Me._btnItemLookup.Name = "_btnItemLookup"
        Me._btnItemLookup.Size = New System.Drawing.Size(78, 24)
        Me._btnItemLookup.Text = "Item Lookup"
        Me._btnItemLookup.ToolTipText = "Search ERP item data and apply it as live sample data"
        '
        '_btnTemplateSettings
        '
        Me._btnTemplateSettings.Name = "_btnTemplateSettings"
        Me._btnTemplateSettings.Size = New System.Drawing.Size(105, 24)
        Me._btnTemplateSettings.Text = "Template Settings"
        Me._btnTemplateSettings.ToolTipText = "Edit template/page settings"
        '
        'sepFile
        '
        Me.sepFile.Name = "sepFile"
        Me.sepFile.Size = New System.Drawing.Size(6, 27)
        '
        'sepHistory
        '
        Me.sepHistory.Name = "sepHistory"
        Me.sepHistory.Size = New System.Drawing.Size(6, 27)
        '
        'btnAddText
        '
        Me.btnAddText.Name = "btnAddText"
        Me.btnAddText.Size = New System.Drawing.Size(32, 24)
        Me.btnAddText.Text = "Text"
        '
        'btnAddBarcode
        '
        Me.btnAddBarcode.Name = "btnAddBarcode"
        Me.btnAddBarcode.Size = New System.Drawing.Size(54, 24)
        Me.btnAddBarcode.Text = "Barcode"
        '
        'btnAddImage
        '
        Me.btnAddImage.Name = "btnAddImage"
        Me.btnAddImage.Size = New System.Drawing.Size(44, 24)
        Me.btnAddImage.Text = "Image"
        '
        'btnAddRect
        '
        Me.btnAddRect.Name = "btnAddRect"
        Me.btnAddRect.Size = New System.Drawing.Size(63, 24)
        Me.btnAddRect.Text = "Rectangle"
        '
        'btnAddLine
        '
        Me.btnAddLine.Name = "btnAddLine"
        Me.btnAddLine.Size = New System.Drawing.Size(33, 24)
        Me.btnAddLine.Text = "Line"
        '
        'sepAdd
        '
        Me.sepAdd.Name = "sepAdd"
        Me.sepAdd.Size = New System.Drawing.Size(6, 27)
        '
        'sepClipboard
        '
        Me.sepClipboard.Name = "sepClipboard"
        Me.sepClipboard.Size = New System.Drawing.Size(6, 27)
        '
        'sepArrange
        '
        Me.sepArrange.Name = "sepArrange"
        Me.sepArrange.Size = New System.Drawing.Size(6, 27)
        '
        'lblZoom
        '
        Me.lblZoom.Name = "lblZoom"
        Me.lblZoom.Size = New System.Drawing.Size(39, 15)
        Me.lblZoom.Text = "Zoom"
        '
        'sepView
        '
        Me.sepView.Name = "sepView"
        Me.sepView.Size = New System.Drawing.Size(6, 27)
        '
        'btnValidate
        '
        Me.btnValidate.Name = "btnValidate"
        Me.btnValidate.Size = New System.Drawing.Size(52, 19)
        Me.btnValidate.Text = "Validate"
        Me.btnValidate.ToolTipText = "Run quick validation for the current sample row"
        '
        '_btnPreflight
        '
        Me._btnPreflight.Name = "_btnPreflight"
        Me._btnPreflight.Size = New System.Drawing.Size(76, 19)
        Me._btnPreflight.Text = "Preflight QA"
        Me._btnPreflight.ToolTipText = "Run production preflight checks across scanner, Arabic, long-name, and pricing samples"
        '
        '_btnScannerQa
        '
        Me._btnScannerQa.Name = "_btnScannerQa"
        Me._btnScannerQa.Size = New System.Drawing.Size(73, 19)
        Me._btnScannerQa.Text = "Scanner QA"
        Me._btnScannerQa.ToolTipText = "Print scanner test labels, record scanned values, and export physical QA results"
        '
        '_btnPrinterDiagnostics
        '
        Me._btnPrinterDiagnostics.Name = "_btnPrinterDiagnostics"
        Me._btnPrinterDiagnostics.Size = New System.Drawing.Size(110, 19)
        Me._btnPrinterDiagnostics.Text = "Printer Diagnostics"
        Me._btnPrinterDiagnostics.ToolTipText = "Inspect selected printer metrics and send a diagnostic test print"
        '
        'btnPrintForm
        '
        Me.btnPrintForm.Name = "btnPrintForm"
        Me.btnPrintForm.Size = New System.Drawing.Size(67, 19)
        Me.btnPrintForm.Text = "Print Label"
        '
        '_btnBatchPrint
        '
        Me._btnBatchPrint.Name = "_btnBatchPrint"
        Me._btnBatchPrint.Size = New System.Drawing.Size(69, 19)
        Me._btnBatchPrint.Text = "Batch Print"
        '
        '_btnCalibration
        '
        Me._btnCalibration.Name = "_btnCalibration"
        Me._btnCalibration.Size = New System.Drawing.Size(69, 19)
        Me._btnCalibration.Text = "Calibration"
        Me._btnCalibration.ToolTipText = "Open printer calibration profile"
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitMain.Location = New System.Drawing.Point(0, 31)
        Me.splitMain.Name = "splitMain"
        '
        'splitMain.Panel1
        '
        Me.splitMain.Panel1.Controls.Add(Me.splitWorkspace)
        '
        'splitMain.Panel2
        '
        Me.splitMain.Panel2.Controls.Add(Me.tabsSide)
        Me.splitMain.Size = New System.Drawing.Size(1360, 750)
        Me.splitMain.SplitterDistance = 960
        Me.splitMain.TabIndex = 1
        '
        'tabsSide
        '
        Me.tabsSide.Controls.Add(Me.tabAdvanced)
        Me.tabsSide.Controls.Add(Me.tabLayers)
        Me.tabsSide.Controls.Add(Me.tabSampleData)
        Me.tabsSide.Controls.Add(Me.tabValidation)
        Me.tabsSide.Controls.Add(Me.tabPresets)
        Me.tabsSide.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabsSide.Location = New System.Drawing.Point(0, 0)
        Me.tabsSide.Name = "tabsSide"
        Me.tabsSide.SelectedIndex = 0
        Me.tabsSide.Size = New System.Drawing.Size(396, 750)
        Me.tabsSide.TabIndex = 0
        '
        'tabProperties
        '
        Me.tabProperties.Controls.Add(Me.quickScrollPanel)
        Me.tabProperties.Location = New System.Drawing.Point(4, 22)
        Me.tabProperties.Name = "tabProperties"
        Me.tabProperties.Padding = New System.Windows.Forms.Padding(3)
        Me.tabProperties.Size = New System.Drawing.Size(388, 724)
        Me.tabProperties.TabIndex = 0
        Me.tabProperties.Text = "Quick"
        Me.tabProperties.UseVisualStyleBackColor = True
        '
        'tabAdvanced
        '
        Me.tabAdvanced.Controls.Add(Me._propertyGrid)
        Me.tabAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.tabAdvanced.Name = "tabAdvanced"
        Me.tabAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAdvanced.Size = New System.Drawing.Size(388, 724)
        Me.tabAdvanced.TabIndex = 1
        Me.tabAdvanced.Text = "Properties"
        Me.tabAdvanced.UseVisualStyleBackColor = True
        '
        'tabLayers
        '
        Me.tabLayers.Controls.Add(Me.pnlLayers)
        Me.tabLayers.Location = New System.Drawing.Point(4, 22)
        Me.tabLayers.Name = "tabLayers"
        Me.tabLayers.Padding = New System.Windows.Forms.Padding(3)
        Me.tabLayers.Size = New System.Drawing.Size(388, 724)
        Me.tabLayers.TabIndex = 2
        Me.tabLayers.Text = "Layers"
        Me.tabLayers.UseVisualStyleBackColor = True
        '
        'pnlLayers
        '
        Me.pnlLayers.Controls.Add(Me._layerList)
        Me.pnlLayers.Controls.Add(Me.layerToolbar)
        Me.pnlLayers.Controls.Add(Me.lblLayerHelp)
        Me.pnlLayers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLayers.Location = New System.Drawing.Point(3, 3)
        Me.pnlLayers.Name = "pnlLayers"
        Me.pnlLayers.Size = New System.Drawing.Size(382, 718)
        Me.pnlLayers.TabIndex = 0
        '
        'lblLayerHelp
        '
        Me.lblLayerHelp.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblLayerHelp.Location = New System.Drawing.Point(0, 676)
        Me.lblLayerHelp.Name = "lblLayerHelp"
        Me.lblLayerHelp.Padding = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblLayerHelp.Size = New System.Drawing.Size(382, 42)
        Me.lblLayerHelp.TabIndex = 1
        Me.lblLayerHelp.Text = "Checked = visible. Select multiple rows to move, align, lock, copy, or delete together."
        Me.lblLayerHelp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabSampleData
        '
        Me.tabSampleData.Controls.Add(Me.sampleDataPanel)
        Me.tabSampleData.Controls.Add(Me.samplePresetPanel)
        Me.tabSampleData.Location = New System.Drawing.Point(4, 22)
        Me.tabSampleData.Name = "tabSampleData"
        Me.tabSampleData.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSampleData.Size = New System.Drawing.Size(388, 724)
        Me.tabSampleData.TabIndex = 3
        Me.tabSampleData.Text = "Sample Data"
        Me.tabSampleData.UseVisualStyleBackColor = True
        '
        'sampleDataPanel
        '
        Me.sampleDataPanel.AutoSize = True
        Me.sampleDataPanel.ColumnCount = 2
        Me.sampleDataPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.sampleDataPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.sampleDataPanel.Controls.Add(Me.lblSampleBarcode, 0, 0)
        Me.sampleDataPanel.Controls.Add(Me._txtSampleBarcode, 1, 0)
        Me.sampleDataPanel.Controls.Add(Me.lblSampleProduct, 0, 1)
        Me.sampleDataPanel.Controls.Add(Me._txtSampleProduct, 1, 1)
        Me.sampleDataPanel.Controls.Add(Me.lblSamplePrice, 0, 2)
        Me.sampleDataPanel.Controls.Add(Me._txtSamplePrice, 1, 2)
        Me.sampleDataPanel.Controls.Add(Me.lblSampleCurrency, 0, 3)
        Me.sampleDataPanel.Controls.Add(Me._txtSampleCurrency, 1, 3)
        Me.sampleDataPanel.Controls.Add(Me.lblSampleNote, 0, 4)
        Me.sampleDataPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.sampleDataPanel.Location = New System.Drawing.Point(3, 49)
        Me.sampleDataPanel.Name = "sampleDataPanel"
        Me.sampleDataPanel.Padding = New System.Windows.Forms.Padding(12)
        Me.sampleDataPanel.RowCount = 5
        Me.sampleDataPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.sampleDataPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.sampleDataPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.sampleDataPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.sampleDataPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.sampleDataPanel.Size = New System.Drawing.Size(382, 180)
        Me.sampleDataPanel.TabIndex = 0
        '
        'lblSampleBarcode
        '
        Me.lblSampleBarcode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSampleBarcode.Location = New System.Drawing.Point(15, 12)
        Me.lblSampleBarcode.Name = "lblSampleBarcode"
        Me.lblSampleBarcode.Size = New System.Drawing.Size(84, 30)
        Me.lblSampleBarcode.TabIndex = 0
        Me.lblSampleBarcode.Text = "Barcode"
        Me.lblSampleBarcode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSampleProduct
        '
        Me.lblSampleProduct.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSampleProduct.Location = New System.Drawing.Point(15, 42)
        Me.lblSampleProduct.Name = "lblSampleProduct"
        Me.lblSampleProduct.Size = New System.Drawing.Size(84, 30)
        Me.lblSampleProduct.TabIndex = 2
        Me.lblSampleProduct.Text = "Product"
        Me.lblSampleProduct.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSamplePrice
        '
        Me.lblSamplePrice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSamplePrice.Location = New System.Drawing.Point(15, 72)
        Me.lblSamplePrice.Name = "lblSamplePrice"
        Me.lblSamplePrice.Size = New System.Drawing.Size(84, 30)
        Me.lblSamplePrice.TabIndex = 4
        Me.lblSamplePrice.Text = "Price"
        Me.lblSamplePrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSampleCurrency
        '
        Me.lblSampleCurrency.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSampleCurrency.Location = New System.Drawing.Point(15, 102)
        Me.lblSampleCurrency.Name = "lblSampleCurrency"
        Me.lblSampleCurrency.Size = New System.Drawing.Size(84, 30)
        Me.lblSampleCurrency.TabIndex = 6
        Me.lblSampleCurrency.Text = "Currency"
        Me.lblSampleCurrency.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSampleNote
        '
        Me.lblSampleNote.AutoSize = True
        Me.sampleDataPanel.SetColumnSpan(Me.lblSampleNote, 2)
        Me.lblSampleNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSampleNote.Location = New System.Drawing.Point(15, 132)
        Me.lblSampleNote.Name = "lblSampleNote"
        Me.lblSampleNote.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.lblSampleNote.Size = New System.Drawing.Size(352, 36)
        Me.lblSampleNote.TabIndex = 8
        Me.lblSampleNote.Text = "These values are preview data only. They do not get saved inside the template XML."
        '
        'tabValidation
        '
        Me.tabValidation.Controls.Add(Me.validationPanel)
        Me.tabValidation.Location = New System.Drawing.Point(4, 22)
        Me.tabValidation.Name = "tabValidation"
        Me.tabValidation.Padding = New System.Windows.Forms.Padding(3)
        Me.tabValidation.Size = New System.Drawing.Size(388, 724)
        Me.tabValidation.TabIndex = 4
        Me.tabValidation.Text = "Validation"
        Me.tabValidation.UseVisualStyleBackColor = True
        '
        'tabPresets
        '
        Me.tabPresets.Controls.Add(Me.presetsPanel)
        Me.tabPresets.Location = New System.Drawing.Point(4, 22)
        Me.tabPresets.Name = "tabPresets"
        Me.tabPresets.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPresets.Size = New System.Drawing.Size(388, 724)
        Me.tabPresets.TabIndex = 5
        Me.tabPresets.Text = "Presets"
        Me.tabPresets.UseVisualStyleBackColor = True
        '
        'statusMain
        '
        Me.statusMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._lblStatus, Me._lblSelection})
        Me.statusMain.Location = New System.Drawing.Point(0, 781)
        Me.statusMain.Name = "statusMain"
        Me.statusMain.Size = New System.Drawing.Size(1360, 22)
        Me.statusMain.TabIndex = 2
        '
        'FrmTemplateDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1360, 803)
        Me.Controls.Add(Me.splitMain)
        Me.Controls.Add(Me.statusMain)
        Me.Controls.Add(Me.toolbarMain)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1080, 640)
        Me.Name = "FrmTemplateDesigner"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Barcode Template Designer"
        Me.canvasContextMenu.ResumeLayout(False)
        Me.splitWorkspace.Panel1.ResumeLayout(False)
        Me.splitWorkspace.Panel2.ResumeLayout(False)
        CType(Me.splitWorkspace, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitWorkspace.ResumeLayout(False)
        Me.toolboxPanel.ResumeLayout(False)
        Me.toolboxButtons.ResumeLayout(False)
        Me.quickScrollPanel.ResumeLayout(False)
        Me.quickScrollPanel.PerformLayout()
        Me.quickPanel.ResumeLayout(False)
        Me.quickPanel.PerformLayout()
        Me.quickBindPanel.ResumeLayout(False)
        CType(Me._nudQuickX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._nudQuickY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._nudQuickWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._nudQuickHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._nudQuickFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.validationPanel.ResumeLayout(False)
        Me.presetsPanel.ResumeLayout(False)
        Me.layerContextMenu.ResumeLayout(False)
        Me.layerToolbar.ResumeLayout(False)
        Me.layerToolbar.PerformLayout()
        Me.samplePresetPanel.ResumeLayout(False)
        Me.toolbarMain.ResumeLayout(False)
        Me.toolbarMain.PerformLayout()
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel2.ResumeLayout(False)
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitMain.ResumeLayout(False)
        Me.tabsSide.ResumeLayout(False)
        Me.tabProperties.ResumeLayout(False)
        Me.tabAdvanced.ResumeLayout(False)
        Me.tabLayers.ResumeLayout(False)
        Me.pnlLayers.ResumeLayout(False)
        Me.pnlLayers.PerformLayout()
        Me.tabSampleData.ResumeLayout(False)
        Me.tabSampleData.PerformLayout()
        Me.sampleDataPanel.ResumeLayout(False)
        Me.sampleDataPanel.PerformLayout()
        Me.tabValidation.ResumeLayout(False)
        Me.tabPresets.ResumeLayout(False)
        Me.statusMain.ResumeLayout(False)
        Me.statusMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents splitWorkspace As System.Windows.Forms.SplitContainer
    Friend WithEvents toolboxPanel As System.Windows.Forms.Panel
    Friend WithEvents toolboxButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _btnToolText As System.Windows.Forms.Button
    Friend WithEvents _btnToolProductName As System.Windows.Forms.Button
    Friend WithEvents _btnToolPrice As System.Windows.Forms.Button
    Friend WithEvents _btnToolBarcode As System.Windows.Forms.Button
    Friend WithEvents _btnToolQr As System.Windows.Forms.Button
    Friend WithEvents _btnToolImage As System.Windows.Forms.Button
    Friend WithEvents _btnToolRectangle As System.Windows.Forms.Button
    Friend WithEvents _btnToolLine As System.Windows.Forms.Button
    Friend WithEvents _btnToolBorder As System.Windows.Forms.Button
    Friend WithEvents lblToolboxTitle As System.Windows.Forms.Label
    Friend WithEvents _propertyGrid As System.Windows.Forms.PropertyGrid
    Friend WithEvents quickScrollPanel As System.Windows.Forms.Panel
    Friend WithEvents quickPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblQuickTitle As System.Windows.Forms.Label
    Friend WithEvents lblQuickName As System.Windows.Forms.Label
    Friend WithEvents _txtQuickName As System.Windows.Forms.TextBox
    Friend WithEvents lblQuickBindTo As System.Windows.Forms.Label
    Friend WithEvents quickBindPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _cmbQuickBindTo As System.Windows.Forms.ComboBox
    Friend WithEvents _btnQuickBindBrowse As System.Windows.Forms.Button
    Friend WithEvents _btnQuickBarcodeSettings As System.Windows.Forms.Button
    Friend WithEvents lblQuickX As System.Windows.Forms.Label
    Friend WithEvents _nudQuickX As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblQuickY As System.Windows.Forms.Label
    Friend WithEvents _nudQuickY As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblQuickWidth As System.Windows.Forms.Label
    Friend WithEvents _nudQuickWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblQuickHeight As System.Windows.Forms.Label
    Friend WithEvents _nudQuickHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblQuickFont As System.Windows.Forms.Label
    Friend WithEvents _cmbQuickFont As System.Windows.Forms.ComboBox
    Friend WithEvents lblQuickFontSize As System.Windows.Forms.Label
    Friend WithEvents _nudQuickFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblQuickAlign As System.Windows.Forms.Label
    Friend WithEvents _cmbQuickAlign As System.Windows.Forms.ComboBox
    Friend WithEvents _chkQuickBold As System.Windows.Forms.CheckBox
    Friend WithEvents _chkQuickItalic As System.Windows.Forms.CheckBox
    Friend WithEvents _chkQuickUnderline As System.Windows.Forms.CheckBox
    Friend WithEvents _chkQuickRightToLeft As System.Windows.Forms.CheckBox
    Friend WithEvents _chkQuickVisible As System.Windows.Forms.CheckBox
    Friend WithEvents _chkQuickLocked As System.Windows.Forms.CheckBox
    Friend WithEvents lblQuickHelp As System.Windows.Forms.Label
    Friend WithEvents validationPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblValidationHelp As System.Windows.Forms.Label
    Friend WithEvents _btnRunValidation As System.Windows.Forms.Button
    Friend WithEvents _validationList As System.Windows.Forms.ListBox
    Friend WithEvents presetsPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblPresetsHelp As System.Windows.Forms.Label
    Friend WithEvents _lstPresets As System.Windows.Forms.ListBox
    Friend WithEvents _btnApplyPreset As System.Windows.Forms.Button
    Friend WithEvents _zoomCombo As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents _btnGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnSnap As System.Windows.Forms.ToolStripButton
    Friend WithEvents _lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _lblSelection As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _layerList As BarcodeTemplate.Designer.WinForms.Controls.SafeListView
    Friend WithEvents columnLayerIndex As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnLayerName As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnLayerType As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnLayerX As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnLayerY As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnLayerW As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnLayerH As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnLayerLock As System.Windows.Forms.ColumnHeader
    Friend WithEvents layerContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuLayerRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLayerUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLayerDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLayerTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLayerBottom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLayerSepArrange As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLayerLock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLayerVisible As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLayerDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents layerToolbar As System.Windows.Forms.ToolStrip
    Friend WithEvents _btnLayerUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnLayerDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnLayerTop As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnLayerBottom As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnLayerRename As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnLayerLock As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnLayerVisible As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnLayerDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents _txtSampleBarcode As System.Windows.Forms.TextBox
    Friend WithEvents _txtSampleProduct As System.Windows.Forms.TextBox
    Friend WithEvents _txtSamplePrice As System.Windows.Forms.TextBox
    Friend WithEvents _txtSampleCurrency As System.Windows.Forms.TextBox
    Friend WithEvents samplePresetPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSamplePreset As System.Windows.Forms.Label
    Friend WithEvents _cmbSamplePreset As System.Windows.Forms.ComboBox
    Friend WithEvents _btnApplySamplePreset As System.Windows.Forms.Button
    Friend WithEvents _btnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnDuplicate As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnBackward As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnForward As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnToggleLock As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnToggleVisible As System.Windows.Forms.ToolStripButton
    Friend WithEvents _alignMenu As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuAlignLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlignRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlignTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlignBottom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepAlignEdge As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAlignHorizontalCenter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlignVerticalCenter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepAlignCenter As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSameWidth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSameHeight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _distributeMenu As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuDistributeHorizontal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDistributeVertical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolbarMain As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSaveAs As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnRecovery As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepRecovery As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _btnSqlTemplates As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnItemLookup As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnTemplateSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepFile As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepHistory As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAddText As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAddBarcode As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAddImage As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAddRect As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAddLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepAdd As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepClipboard As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepArrange As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblZoom As System.Windows.Forms.ToolStripLabel
    Friend WithEvents sepView As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnValidate As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnPreflight As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnScannerQa As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnPrinterDiagnostics As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPrintForm As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnBatchPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents _btnCalibration As System.Windows.Forms.ToolStripButton
    Friend WithEvents splitMain As System.Windows.Forms.SplitContainer
    Friend WithEvents tabsSide As System.Windows.Forms.TabControl
    Friend WithEvents tabProperties As System.Windows.Forms.TabPage
    Friend WithEvents tabAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents tabLayers As System.Windows.Forms.TabPage
    Friend WithEvents pnlLayers As System.Windows.Forms.Panel
    Friend WithEvents lblLayerHelp As System.Windows.Forms.Label
    Friend WithEvents tabSampleData As System.Windows.Forms.TabPage
    Friend WithEvents sampleDataPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSampleBarcode As System.Windows.Forms.Label
    Friend WithEvents lblSampleProduct As System.Windows.Forms.Label
    Friend WithEvents lblSamplePrice As System.Windows.Forms.Label
    Friend WithEvents lblSampleCurrency As System.Windows.Forms.Label
    Friend WithEvents lblSampleNote As System.Windows.Forms.Label
    Friend WithEvents tabValidation As System.Windows.Forms.TabPage
    Friend WithEvents tabPresets As System.Windows.Forms.TabPage
    Friend WithEvents statusMain As System.Windows.Forms.StatusStrip
    Friend WithEvents _canvas As BarcodeTemplate.Designer.WinForms.Controls.LabelDesignerCanvas
End Class
End Namespace
