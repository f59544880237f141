<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_business_incubator_receive_stock
    Inherits PrisaVex.MyFrmStyle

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
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.rootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.titlePanel = New System.Windows.Forms.Panel()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.itemInfoCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.itemInfoLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblItemNameCaption = New System.Windows.Forms.Label()
        Me.lblItemNameValue = New System.Windows.Forms.Label()
        Me.lblBarcodeCaption = New System.Windows.Forms.Label()
        Me.lblBarcodeValue = New System.Windows.Forms.Label()
        Me.lblSupplierNameCaption = New System.Windows.Forms.Label()
        Me.lblSupplierNameValue = New System.Windows.Forms.Label()
        Me.mainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.inputCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.inputGrid = New MaxBootstrapWinFormsControls.usrBsFormGrid()
        Me._numQty = New MaxBootstrapWinFormsControls.usrBsNumericField()
        Me._dtpProduct = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me._dtpExpire = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me.lblEditState = New System.Windows.Forms.Label()
        Me.inputActions = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.historyCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me._gridActions = New System.Windows.Forms.DataGridView()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rootLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.actionBar.RightPanel.SuspendLayout()
        Me.titlePanel.SuspendLayout()
        Me.itemInfoCard.BodyPanel.SuspendLayout()
        Me.itemInfoLayout.SuspendLayout()
        Me.mainLayout.SuspendLayout()
        Me.inputCard.BodyPanel.SuspendLayout()
        CType(Me._numQty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.inputActions.SuspendLayout()
        Me.historyCard.BodyPanel.SuspendLayout()
        CType(Me._gridActions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.rootLayout.Controls.Add(Me.itemInfoCard, 0, 1)
        Me.rootLayout.Controls.Add(Me.mainLayout, 0, 2)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.rootLayout.RowCount = 3
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 94.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Size = New System.Drawing.Size(1080, 680)
        Me.rootLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "Receive stock actions"
        Me.actionBar.BackColor = System.Drawing.Color.White
        Me.actionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.Font = New System.Drawing.Font("Tahoma", 9.0!)
        '
        'actionBar.LeftPanel
        '
        Me.actionBar.LeftPanel.Controls.Add(Me.titlePanel)
        Me.actionBar.LeftPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.actionBar.LeftPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.LeftPanel.Name = "leftFlow"
        Me.actionBar.LeftPanel.Size = New System.Drawing.Size(832, 46)
        Me.actionBar.LeftPanel.TabIndex = 0
        Me.actionBar.LeftPanel.WrapContents = False
        Me.actionBar.Location = New System.Drawing.Point(12, 12)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.actionBar.MinimumSize = New System.Drawing.Size(800, 64)
        Me.actionBar.Name = "actionBar"
        Me.actionBar.Padding = New System.Windows.Forms.Padding(12, 9, 12, 9)
        '
        'actionBar.RightPanel
        '
        Me.actionBar.RightPanel.AutoSize = True
        Me.actionBar.RightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.actionBar.RightPanel.Controls.Add(Me.btnClose)
        Me.actionBar.RightPanel.Controls.Add(Me.btnNew)
        Me.actionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionBar.RightPanel.Location = New System.Drawing.Point(832, 0)
        Me.actionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.RightPanel.Name = "rightFlow"
        Me.actionBar.RightPanel.Size = New System.Drawing.Size(200, 46)
        Me.actionBar.RightPanel.TabIndex = 1
        Me.actionBar.RightPanel.WrapContents = False
        Me.actionBar.Size = New System.Drawing.Size(1056, 64)
        Me.actionBar.TabIndex = 0
        Me.actionBar.TabStop = False
        '
        'titlePanel
        '
        Me.titlePanel.AutoSize = False
        Me.titlePanel.Controls.Add(Me.lblSubtitle)
        Me.titlePanel.Controls.Add(Me.lblTitle)
        Me.titlePanel.Dock = System.Windows.Forms.DockStyle.None
        Me.titlePanel.Location = New System.Drawing.Point(0, 0)
        Me.titlePanel.Margin = New System.Windows.Forms.Padding(0)
        Me.titlePanel.MinimumSize = New System.Drawing.Size(320, 46)
        Me.titlePanel.Name = "titlePanel"
        Me.titlePanel.Size = New System.Drawing.Size(832, 46)
        Me.titlePanel.TabIndex = 0
        '
        'lblSubtitle
        '
        Me.lblSubtitle.AutoEllipsis = True
        Me.lblSubtitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSubtitle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblSubtitle.Location = New System.Drawing.Point(0, 27)
        Me.lblSubtitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(832, 19)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Business Incubator Receive Entry"
        Me.lblSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.AutoEllipsis = True
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(832, 27)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Receive Stock"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnClose
        '
        Me.btnClose.AccessibleName = "Close receive stock form"
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(108, 4)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(92, 38)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnNew
        '
        Me.btnNew.AccessibleName = "Clear receive stock action entry"
        Me.btnNew.BackColor = System.Drawing.Color.FromArgb(CType(CType(5, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNew.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnNew.ForeColor = System.Drawing.Color.White
        Me.btnNew.Location = New System.Drawing.Point(8, 4)
        Me.btnNew.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(92, 38)
        Me.btnNew.TabIndex = 1
        Me.btnNew.Text = "New"
        Me.btnNew.UseVisualStyleBackColor = False
        '
        'itemInfoCard
        '
        Me.itemInfoCard.AccessibleName = "Selected incubator item information"
        Me.itemInfoCard.BackColor = System.Drawing.Color.White
        Me.itemInfoCard.BodyBackColor = System.Drawing.Color.White
        '
        'itemInfoCard.BodyPanel
        '
        Me.itemInfoCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.itemInfoCard.BodyPanel.Controls.Add(Me.itemInfoLayout)
        Me.itemInfoCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itemInfoCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.itemInfoCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.itemInfoCard.BodyPanel.Name = "contentPanel"
        Me.itemInfoCard.BodyPanel.Size = New System.Drawing.Size(1042, 40)
        Me.itemInfoCard.BodyPanel.TabIndex = 1
        Me.itemInfoCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.itemInfoCard.CardBackColor = System.Drawing.Color.White
        Me.itemInfoCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itemInfoCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.itemInfoCard.Location = New System.Drawing.Point(12, 86)
        Me.itemInfoCard.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.itemInfoCard.MinimumSize = New System.Drawing.Size(800, 82)
        Me.itemInfoCard.Name = "itemInfoCard"
        Me.itemInfoCard.Size = New System.Drawing.Size(1056, 84)
        Me.itemInfoCard.TabIndex = 1
        Me.itemInfoCard.Title = "Item Information"
        Me.itemInfoCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'itemInfoLayout
        '
        Me.itemInfoLayout.ColumnCount = 6
        Me.itemInfoLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 92.0!))
        Me.itemInfoLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 42.0!))
        Me.itemInfoLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 72.0!))
        Me.itemInfoLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.itemInfoLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.itemInfoLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 38.0!))
        Me.itemInfoLayout.Controls.Add(Me.lblItemNameCaption, 0, 0)
        Me.itemInfoLayout.Controls.Add(Me.lblItemNameValue, 1, 0)
        Me.itemInfoLayout.Controls.Add(Me.lblBarcodeCaption, 2, 0)
        Me.itemInfoLayout.Controls.Add(Me.lblBarcodeValue, 3, 0)
        Me.itemInfoLayout.Controls.Add(Me.lblSupplierNameCaption, 4, 0)
        Me.itemInfoLayout.Controls.Add(Me.lblSupplierNameValue, 5, 0)
        Me.itemInfoLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itemInfoLayout.Location = New System.Drawing.Point(0, 0)
        Me.itemInfoLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.itemInfoLayout.Name = "itemInfoLayout"
        Me.itemInfoLayout.Padding = New System.Windows.Forms.Padding(14, 8, 14, 8)
        Me.itemInfoLayout.RowCount = 1
        Me.itemInfoLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.itemInfoLayout.Size = New System.Drawing.Size(1042, 40)
        Me.itemInfoLayout.TabIndex = 0
        '
        'lblItemNameCaption
        '
        Me.lblItemNameCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblItemNameCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblItemNameCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblItemNameCaption.Location = New System.Drawing.Point(18, 8)
        Me.lblItemNameCaption.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblItemNameCaption.Name = "lblItemNameCaption"
        Me.lblItemNameCaption.Size = New System.Drawing.Size(84, 24)
        Me.lblItemNameCaption.TabIndex = 0
        Me.lblItemNameCaption.Text = "Item Name"
        Me.lblItemNameCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblItemNameValue
        '
        Me.lblItemNameValue.AutoEllipsis = True
        Me.lblItemNameValue.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.lblItemNameValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblItemNameValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblItemNameValue.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblItemNameValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblItemNameValue.Location = New System.Drawing.Point(110, 8)
        Me.lblItemNameValue.Margin = New System.Windows.Forms.Padding(4, 0, 8, 0)
        Me.lblItemNameValue.Name = "lblItemNameValue"
        Me.lblItemNameValue.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lblItemNameValue.Size = New System.Drawing.Size(301, 24)
        Me.lblItemNameValue.TabIndex = 1
        Me.lblItemNameValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBarcodeCaption
        '
        Me.lblBarcodeCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBarcodeCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblBarcodeCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblBarcodeCaption.Location = New System.Drawing.Point(423, 8)
        Me.lblBarcodeCaption.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBarcodeCaption.Name = "lblBarcodeCaption"
        Me.lblBarcodeCaption.Size = New System.Drawing.Size(64, 24)
        Me.lblBarcodeCaption.TabIndex = 2
        Me.lblBarcodeCaption.Text = "Barcode"
        Me.lblBarcodeCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBarcodeValue
        '
        Me.lblBarcodeValue.AutoEllipsis = True
        Me.lblBarcodeValue.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.lblBarcodeValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBarcodeValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBarcodeValue.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblBarcodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblBarcodeValue.Location = New System.Drawing.Point(495, 8)
        Me.lblBarcodeValue.Margin = New System.Windows.Forms.Padding(4, 0, 8, 0)
        Me.lblBarcodeValue.Name = "lblBarcodeValue"
        Me.lblBarcodeValue.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lblBarcodeValue.Size = New System.Drawing.Size(137, 24)
        Me.lblBarcodeValue.TabIndex = 3
        Me.lblBarcodeValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSupplierNameCaption
        '
        Me.lblSupplierNameCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSupplierNameCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblSupplierNameCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblSupplierNameCaption.Location = New System.Drawing.Point(644, 8)
        Me.lblSupplierNameCaption.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSupplierNameCaption.Name = "lblSupplierNameCaption"
        Me.lblSupplierNameCaption.Size = New System.Drawing.Size(96, 24)
        Me.lblSupplierNameCaption.TabIndex = 4
        Me.lblSupplierNameCaption.Text = "Supplier"
        Me.lblSupplierNameCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSupplierNameValue
        '
        Me.lblSupplierNameValue.AutoEllipsis = True
        Me.lblSupplierNameValue.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.lblSupplierNameValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSupplierNameValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSupplierNameValue.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSupplierNameValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblSupplierNameValue.Location = New System.Drawing.Point(748, 8)
        Me.lblSupplierNameValue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSupplierNameValue.Name = "lblSupplierNameValue"
        Me.lblSupplierNameValue.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lblSupplierNameValue.Size = New System.Drawing.Size(276, 24)
        Me.lblSupplierNameValue.TabIndex = 5
        Me.lblSupplierNameValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mainLayout
        '
        Me.mainLayout.ColumnCount = 2
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.0!))
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 66.0!))
        Me.mainLayout.Controls.Add(Me.inputCard, 0, 0)
        Me.mainLayout.Controls.Add(Me.historyCard, 1, 0)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(12, 180)
        Me.mainLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.RowCount = 1
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Size = New System.Drawing.Size(1056, 488)
        Me.mainLayout.TabIndex = 2
        '
        'inputCard
        '
        Me.inputCard.AccessibleName = "Receive stock entry"
        Me.inputCard.BackColor = System.Drawing.Color.White
        Me.inputCard.BodyBackColor = System.Drawing.Color.White
        '
        'inputCard.BodyPanel
        '
        Me.inputCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.inputCard.BodyPanel.Controls.Add(Me.inputGrid)
        Me.inputCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.inputCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.inputCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.inputCard.BodyPanel.Name = "contentPanel"
        Me.inputCard.BodyPanel.Size = New System.Drawing.Size(335, 444)
        Me.inputCard.BodyPanel.TabIndex = 1
        Me.inputCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.inputCard.CardBackColor = System.Drawing.Color.White
        Me.inputCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.inputCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.inputCard.Location = New System.Drawing.Point(0, 0)
        Me.inputCard.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.inputCard.MinimumSize = New System.Drawing.Size(330, 230)
        Me.inputCard.Name = "inputCard"
        Me.inputCard.Size = New System.Drawing.Size(349, 488)
        Me.inputCard.TabIndex = 0
        Me.inputCard.Title = "Receive Entry"
        Me.inputCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'inputGrid
        '
        Me.inputGrid.AutoSize = True
        Me.inputGrid.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.inputGrid.BackColor = System.Drawing.Color.White
        Me.inputGrid.Dock = System.Windows.Forms.DockStyle.Top
        Me.inputGrid.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.inputGrid.Location = New System.Drawing.Point(0, 0)
        Me.inputGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.inputGrid.MinimumSize = New System.Drawing.Size(320, 220)
        Me.inputGrid.Name = "inputGrid"
        '
        'inputGrid.GridPanel
        '
        Me.inputGrid.GridPanel.AutoSize = True
        Me.inputGrid.GridPanel.BackColor = System.Drawing.Color.White
        Me.inputGrid.GridPanel.ColumnStyles.Clear()
        Me.inputGrid.GridPanel.ColumnCount = 12
        Me.inputGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.inputGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.inputGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.inputGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.inputGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.inputGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.inputGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.inputGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.inputGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.inputGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.inputGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.inputGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.inputGrid.GridPanel.RowStyles.Clear()
        Me.inputGrid.GridPanel.RowCount = 4
        Me.inputGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.inputGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.inputGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.inputGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.inputGrid.GridPanel.Controls.Add(Me._numQty, 0, 0)
        Me.inputGrid.GridPanel.Controls.Add(Me._dtpProduct, 0, 1)
        Me.inputGrid.GridPanel.Controls.Add(Me._dtpExpire, 6, 1)
        Me.inputGrid.GridPanel.Controls.Add(Me.lblEditState, 0, 2)
        Me.inputGrid.GridPanel.Controls.Add(Me.inputActions, 0, 3)
        Me.inputGrid.GridPanel.SetColumnSpan(Me._numQty, 12)
        Me.inputGrid.GridPanel.SetColumnSpan(Me._dtpProduct, 6)
        Me.inputGrid.GridPanel.SetColumnSpan(Me._dtpExpire, 6)
        Me.inputGrid.GridPanel.SetColumnSpan(Me.lblEditState, 12)
        Me.inputGrid.GridPanel.SetColumnSpan(Me.inputActions, 12)
        Me.inputGrid.Size = New System.Drawing.Size(335, 220)
        Me.inputGrid.TabIndex = 0
        '
        '_numQty
        '
        Me._numQty.AccessibleName = "Receive quantity"
        Me._numQty.BackColor = System.Drawing.Color.White
        Me._numQty.Caption = "Qty"
        Me._numQty.DecimalPlaces = 3
        Me._numQty.Dock = System.Windows.Forms.DockStyle.Fill
        Me._numQty.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._numQty.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me._numQty.Location = New System.Drawing.Point(4, 4)
        Me._numQty.Margin = New System.Windows.Forms.Padding(4)
        Me._numQty.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me._numQty.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me._numQty.Name = "_numQty"
        Me._numQty.Size = New System.Drawing.Size(327, 50)
        Me._numQty.TabIndex = 0
        Me._numQty.ThousandsSeparator = True
        Me._numQty.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        '_dtpProduct
        '
        Me._dtpProduct.AccessibleName = "Product date"
        Me._dtpProduct.BackColor = System.Drawing.Color.White
        Me._dtpProduct.Caption = "Product Date"
        Me._dtpProduct.Checked = True
        Me._dtpProduct.Dock = System.Windows.Forms.DockStyle.Fill
        Me._dtpProduct.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._dtpProduct.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me._dtpProduct.Location = New System.Drawing.Point(4, 62)
        Me._dtpProduct.Margin = New System.Windows.Forms.Padding(4)
        Me._dtpProduct.Name = "_dtpProduct"
        Me._dtpProduct.ShowCheckBox = False
        Me._dtpProduct.Size = New System.Drawing.Size(154, 50)
        Me._dtpProduct.TabIndex = 1
        Me._dtpProduct.Value = New Date(2026, 8, 31, 17, 23, 50, 913)
        '
        '_dtpExpire
        '
        Me._dtpExpire.AccessibleName = "Expire date"
        Me._dtpExpire.BackColor = System.Drawing.Color.White
        Me._dtpExpire.Caption = "Expire Date"
        Me._dtpExpire.Checked = True
        Me._dtpExpire.Dock = System.Windows.Forms.DockStyle.Fill
        Me._dtpExpire.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._dtpExpire.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me._dtpExpire.Location = New System.Drawing.Point(166, 62)
        Me._dtpExpire.Margin = New System.Windows.Forms.Padding(4)
        Me._dtpExpire.Name = "_dtpExpire"
        Me._dtpExpire.ShowCheckBox = False
        Me._dtpExpire.Size = New System.Drawing.Size(165, 50)
        Me._dtpExpire.TabIndex = 2
        Me._dtpExpire.Value = New Date(2026, 8, 31, 17, 23, 50, 916)
        '
        'lblEditState
        '
        Me.lblEditState.AccessibleName = "Receive action edit state"
        Me.lblEditState.AutoEllipsis = True
        Me.lblEditState.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEditState.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblEditState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblEditState.Location = New System.Drawing.Point(4, 120)
        Me.lblEditState.Margin = New System.Windows.Forms.Padding(4)
        Me.lblEditState.Name = "lblEditState"
        Me.lblEditState.Size = New System.Drawing.Size(327, 34)
        Me.lblEditState.TabIndex = 3
        Me.lblEditState.Text = "New receive action"
        Me.lblEditState.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'inputActions
        '
        Me.inputActions.AccessibleName = "Receive entry actions"
        Me.inputActions.Controls.Add(Me.btnSave)
        Me.inputActions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.inputActions.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.inputActions.Location = New System.Drawing.Point(4, 158)
        Me.inputActions.Margin = New System.Windows.Forms.Padding(4, 0, 4, 4)
        Me.inputActions.Name = "inputActions"
        Me.inputActions.Size = New System.Drawing.Size(327, 46)
        Me.inputActions.TabIndex = 4
        Me.inputActions.WrapContents = False
        '
        'btnSave
        '
        Me.btnSave.AccessibleName = "Save receive stock action"
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Location = New System.Drawing.Point(235, 4)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(92, 38)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'historyCard
        '
        Me.historyCard.AccessibleName = "Receive stock history"
        Me.historyCard.BackColor = System.Drawing.Color.White
        '
        'historyCard.BodyPanel
        '
        Me.historyCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.historyCard.BodyPanel.Controls.Add(Me._gridActions)
        Me.historyCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.historyCard.BodyPanel.Location = New System.Drawing.Point(1, 43)
        Me.historyCard.BodyPanel.Margin = New System.Windows.Forms.Padding(1)
        Me.historyCard.BodyPanel.Name = "contentPanel"
        Me.historyCard.BodyPanel.Size = New System.Drawing.Size(693, 442)
        Me.historyCard.BodyPanel.TabIndex = 1
        Me.historyCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.historyCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.historyCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.historyCard.Location = New System.Drawing.Point(359, 0)
        Me.historyCard.Margin = New System.Windows.Forms.Padding(0)
        Me.historyCard.MinimumSize = New System.Drawing.Size(520, 300)
        Me.historyCard.Name = "historyCard"
        Me.historyCard.Size = New System.Drawing.Size(697, 488)
        Me.historyCard.SummaryText = "Created receive actions"
        Me.historyCard.TabIndex = 1
        Me.historyCard.Title = "Action History"
        '
        '_gridActions
        '
        Me._gridActions.AllowUserToAddRows = False
        Me._gridActions.AllowUserToDeleteRows = False
        Me._gridActions.BackgroundColor = System.Drawing.Color.White
        Me._gridActions.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me._gridActions.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me._gridActions.ColumnHeadersHeight = 38
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me._gridActions.DefaultCellStyle = DataGridViewCellStyle12
        Me._gridActions.Dock = System.Windows.Forms.DockStyle.Fill
        Me._gridActions.EnableHeadersVisualStyles = False
        Me._gridActions.Location = New System.Drawing.Point(0, 0)
        Me._gridActions.Margin = New System.Windows.Forms.Padding(0)
        Me._gridActions.MultiSelect = False
        Me._gridActions.Name = "_gridActions"
        Me._gridActions.ReadOnly = True
        Me._gridActions.RowHeadersVisible = False
        Me._gridActions.RowTemplate.Height = 44
        Me._gridActions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me._gridActions.Size = New System.Drawing.Size(693, 442)
        Me._gridActions.TabIndex = 0
        '
        'frm_business_incubator_receive_stock
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(1080, 680)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.MinimumSize = New System.Drawing.Size(980, 620)
        Me.Name = "frm_business_incubator_receive_stock"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Receive Incubator Stock"
        Me.rootLayout.ResumeLayout(False)
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.actionBar.RightPanel.ResumeLayout(False)
        Me.titlePanel.ResumeLayout(False)
        Me.itemInfoCard.BodyPanel.ResumeLayout(False)
        Me.itemInfoLayout.ResumeLayout(False)
        Me.mainLayout.ResumeLayout(False)
        Me.inputCard.BodyPanel.ResumeLayout(False)
        CType(Me._numQty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.inputActions.ResumeLayout(False)
        Me.historyCard.BodyPanel.ResumeLayout(False)
        CType(Me._gridActions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rootLayout As TableLayoutPanel
    Friend WithEvents actionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents titlePanel As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblSubtitle As Label
    Friend WithEvents btnClose As Button
    Friend WithEvents btnNew As Button
    Friend WithEvents btnSave As Button
    Friend WithEvents itemInfoCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents itemInfoLayout As TableLayoutPanel
    Friend WithEvents lblItemNameCaption As Label
    Friend WithEvents lblItemNameValue As Label
    Friend WithEvents lblBarcodeCaption As Label
    Friend WithEvents lblBarcodeValue As Label
    Friend WithEvents lblSupplierNameCaption As Label
    Friend WithEvents lblSupplierNameValue As Label
    Friend WithEvents mainLayout As TableLayoutPanel
    Friend WithEvents inputCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents inputGrid As MaxBootstrapWinFormsControls.usrBsFormGrid
    Friend WithEvents _numQty As MaxBootstrapWinFormsControls.usrBsNumericField
    Friend WithEvents _dtpProduct As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents _dtpExpire As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents lblEditState As Label
    Friend WithEvents inputActions As FlowLayoutPanel
    Friend WithEvents historyCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents _gridActions As DataGridView
    Friend WithEvents ToolTip1 As ToolTip
End Class
