<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_business_incubator_quick_item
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
        Me.components = New System.ComponentModel.Container()
        Me.rootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.titlePanel = New System.Windows.Forms.Panel()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.itemCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.itemScrollPanel = New System.Windows.Forms.Panel()
        Me.itemFieldsGrid = New MaxBootstrapWinFormsControls.usrBsFormGrid()
        Me._dtpProduct = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me._dtpExpire = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me._txtEnName = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtArName = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtItemCode = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtBarcode = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtUnit = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._numQty = New MaxBootstrapWinFormsControls.usrBsNumericField()
        Me._cmbShelf = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me._numSalesPrice = New MaxBootstrapWinFormsControls.usrBsNumericField()
        Me._numBuyPrice = New MaxBootstrapWinFormsControls.usrBsNumericField()
        Me._cmbTaxHeader = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.lblHint = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rootLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.actionBar.RightPanel.SuspendLayout()
        Me.titlePanel.SuspendLayout()
        Me.itemCard.BodyPanel.SuspendLayout()
        Me.itemScrollPanel.SuspendLayout()
        CType(Me._numQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._numSalesPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._numBuyPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.rootLayout.Controls.Add(Me.itemCard, 0, 1)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.rootLayout.RowCount = 2
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Size = New System.Drawing.Size(860, 560)
        Me.rootLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "Quick incubator item actions"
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
        Me.actionBar.LeftPanel.Size = New System.Drawing.Size(596, 46)
        Me.actionBar.LeftPanel.TabIndex = 0
        Me.actionBar.LeftPanel.WrapContents = False
        Me.actionBar.Location = New System.Drawing.Point(12, 12)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.actionBar.MinimumSize = New System.Drawing.Size(740, 64)
        Me.actionBar.Name = "actionBar"
        Me.actionBar.Padding = New System.Windows.Forms.Padding(12, 9, 12, 9)
        '
        'actionBar.RightPanel
        '
        Me.actionBar.RightPanel.AutoSize = True
        Me.actionBar.RightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.actionBar.RightPanel.Controls.Add(Me.btnCancel)
        Me.actionBar.RightPanel.Controls.Add(Me.btnSave)
        Me.actionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionBar.RightPanel.Location = New System.Drawing.Point(596, 0)
        Me.actionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.RightPanel.Name = "rightFlow"
        Me.actionBar.RightPanel.Size = New System.Drawing.Size(216, 46)
        Me.actionBar.RightPanel.TabIndex = 1
        Me.actionBar.RightPanel.WrapContents = False
        Me.actionBar.Size = New System.Drawing.Size(836, 64)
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
        Me.titlePanel.MinimumSize = New System.Drawing.Size(300, 46)
        Me.titlePanel.Name = "titlePanel"
        Me.titlePanel.Size = New System.Drawing.Size(596, 46)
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
        Me.lblSubtitle.Size = New System.Drawing.Size(596, 19)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Leave item code or barcode blank to auto-generate"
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
        Me.lblTitle.Size = New System.Drawing.Size(596, 27)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Quick Incubator Item / صنف حاضنة جديد"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleName = "Cancel incubator item entry"
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(116, 4)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 38)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnSave
        '
        Me.btnSave.AccessibleName = "Save incubator item"
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Location = New System.Drawing.Point(8, 4)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(100, 38)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Save Item"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'itemCard
        '
        Me.itemCard.AccessibleName = "Quick incubator item fields"
        Me.itemCard.BackColor = System.Drawing.Color.White
        Me.itemCard.BodyBackColor = System.Drawing.Color.White
        '
        'itemCard.BodyPanel
        '
        Me.itemCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.itemCard.BodyPanel.Controls.Add(Me.itemScrollPanel)
        Me.itemCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itemCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.itemCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.itemCard.BodyPanel.Name = "contentPanel"
        Me.itemCard.BodyPanel.Size = New System.Drawing.Size(822, 418)
        Me.itemCard.BodyPanel.TabIndex = 1
        Me.itemCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.itemCard.CardBackColor = System.Drawing.Color.White
        Me.itemCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itemCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.itemCard.Location = New System.Drawing.Point(12, 86)
        Me.itemCard.Margin = New System.Windows.Forms.Padding(0)
        Me.itemCard.MinimumSize = New System.Drawing.Size(740, 420)
        Me.itemCard.Name = "itemCard"
        Me.itemCard.Size = New System.Drawing.Size(836, 462)
        Me.itemCard.TabIndex = 1
        Me.itemCard.Title = "Item Details"
        Me.itemCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'itemScrollPanel
        '
        Me.itemScrollPanel.AutoScroll = True
        Me.itemScrollPanel.BackColor = System.Drawing.Color.White
        Me.itemScrollPanel.Controls.Add(Me.itemFieldsGrid)
        Me.itemScrollPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itemScrollPanel.Location = New System.Drawing.Point(0, 0)
        Me.itemScrollPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.itemScrollPanel.Name = "itemScrollPanel"
        Me.itemScrollPanel.Padding = New System.Windows.Forms.Padding(2)
        Me.itemScrollPanel.Size = New System.Drawing.Size(822, 418)
        Me.itemScrollPanel.TabIndex = 0
        '
        'itemFieldsGrid
        '
        Me.itemFieldsGrid.AutoSize = True
        Me.itemFieldsGrid.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.itemFieldsGrid.BackColor = System.Drawing.Color.White
        Me.itemFieldsGrid.Dock = System.Windows.Forms.DockStyle.Top
        Me.itemFieldsGrid.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.itemFieldsGrid.Location = New System.Drawing.Point(2, 2)
        Me.itemFieldsGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.itemFieldsGrid.MinimumSize = New System.Drawing.Size(740, 340)
        Me.itemFieldsGrid.Name = "itemFieldsGrid"
        Me.itemFieldsGrid.Size = New System.Drawing.Size(818, 340)
        Me.itemFieldsGrid.TabIndex = 0
        '
        'itemFieldsGrid.GridPanel
        '
        Me.itemFieldsGrid.GridPanel.AutoSize = True
        Me.itemFieldsGrid.GridPanel.BackColor = System.Drawing.Color.White
        Me.itemFieldsGrid.GridPanel.ColumnStyles.Clear()
        Me.itemFieldsGrid.GridPanel.ColumnCount = 12
        Me.itemFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.itemFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.itemFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.itemFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.itemFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.itemFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.itemFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.itemFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.itemFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.itemFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.itemFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.itemFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.itemFieldsGrid.GridPanel.RowStyles.Clear()
        Me.itemFieldsGrid.GridPanel.RowCount = 6
        Me.itemFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.itemFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.itemFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.itemFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.itemFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.itemFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.itemFieldsGrid.GridPanel.Controls.Add(Me._dtpProduct, 0, 0)
        Me.itemFieldsGrid.GridPanel.Controls.Add(Me._dtpExpire, 6, 0)
        Me.itemFieldsGrid.GridPanel.Controls.Add(Me._txtEnName, 0, 1)
        Me.itemFieldsGrid.GridPanel.Controls.Add(Me._txtArName, 6, 1)
        Me.itemFieldsGrid.GridPanel.Controls.Add(Me._txtItemCode, 0, 2)
        Me.itemFieldsGrid.GridPanel.Controls.Add(Me._txtBarcode, 6, 2)
        Me.itemFieldsGrid.GridPanel.Controls.Add(Me._txtUnit, 0, 3)
        Me.itemFieldsGrid.GridPanel.Controls.Add(Me._numQty, 4, 3)
        Me.itemFieldsGrid.GridPanel.Controls.Add(Me._cmbShelf, 8, 3)
        Me.itemFieldsGrid.GridPanel.Controls.Add(Me._numSalesPrice, 0, 4)
        Me.itemFieldsGrid.GridPanel.Controls.Add(Me._numBuyPrice, 4, 4)
        Me.itemFieldsGrid.GridPanel.Controls.Add(Me._cmbTaxHeader, 8, 4)
        Me.itemFieldsGrid.GridPanel.Controls.Add(Me.lblHint, 0, 5)
        Me.itemFieldsGrid.GridPanel.SetColumnSpan(Me._dtpProduct, 6)
        Me.itemFieldsGrid.GridPanel.SetColumnSpan(Me._dtpExpire, 6)
        Me.itemFieldsGrid.GridPanel.SetColumnSpan(Me._txtEnName, 6)
        Me.itemFieldsGrid.GridPanel.SetColumnSpan(Me._txtArName, 6)
        Me.itemFieldsGrid.GridPanel.SetColumnSpan(Me._txtItemCode, 6)
        Me.itemFieldsGrid.GridPanel.SetColumnSpan(Me._txtBarcode, 6)
        Me.itemFieldsGrid.GridPanel.SetColumnSpan(Me._txtUnit, 4)
        Me.itemFieldsGrid.GridPanel.SetColumnSpan(Me._numQty, 4)
        Me.itemFieldsGrid.GridPanel.SetColumnSpan(Me._cmbShelf, 4)
        Me.itemFieldsGrid.GridPanel.SetColumnSpan(Me._numSalesPrice, 4)
        Me.itemFieldsGrid.GridPanel.SetColumnSpan(Me._numBuyPrice, 4)
        Me.itemFieldsGrid.GridPanel.SetColumnSpan(Me._cmbTaxHeader, 4)
        Me.itemFieldsGrid.GridPanel.SetColumnSpan(Me.lblHint, 12)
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
        Me._dtpProduct.Location = New System.Drawing.Point(4, 4)
        Me._dtpProduct.Margin = New System.Windows.Forms.Padding(4)
        Me._dtpProduct.Name = "_dtpProduct"
        Me._dtpProduct.ShowCheckBox = False
        Me._dtpProduct.Size = New System.Drawing.Size(400, 50)
        Me._dtpProduct.TabIndex = 0
        Me._dtpProduct.Value = New Date(2026, 8, 31, 17, 23, 52, 287)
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
        Me._dtpExpire.Location = New System.Drawing.Point(412, 4)
        Me._dtpExpire.Margin = New System.Windows.Forms.Padding(4)
        Me._dtpExpire.Name = "_dtpExpire"
        Me._dtpExpire.ShowCheckBox = False
        Me._dtpExpire.Size = New System.Drawing.Size(406, 50)
        Me._dtpExpire.TabIndex = 1
        Me._dtpExpire.Value = New Date(2026, 8, 31, 17, 23, 52, 289)
        '
        '_txtEnName
        '
        Me._txtEnName.AccessibleName = "English item name"
        Me._txtEnName.BackColor = System.Drawing.Color.White
        Me._txtEnName.Caption = "EN Name"
        Me._txtEnName.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtEnName.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtEnName.Location = New System.Drawing.Point(4, 62)
        Me._txtEnName.Margin = New System.Windows.Forms.Padding(4)
        Me._txtEnName.Multiline = False
        Me._txtEnName.Name = "_txtEnName"
        Me._txtEnName.ReadOnly = False
        Me._txtEnName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtEnName.Size = New System.Drawing.Size(400, 50)
        Me._txtEnName.TabIndex = 2
        Me._txtEnName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtEnName.UseSystemPasswordChar = False
        '
        '_txtArName
        '
        Me._txtArName.AccessibleName = "Arabic item name"
        Me._txtArName.BackColor = System.Drawing.Color.White
        Me._txtArName.Caption = "AR Name / الاسم العربي"
        Me._txtArName.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtArName.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtArName.Location = New System.Drawing.Point(412, 62)
        Me._txtArName.Margin = New System.Windows.Forms.Padding(4)
        Me._txtArName.Multiline = False
        Me._txtArName.Name = "_txtArName"
        Me._txtArName.ReadOnly = False
        Me._txtArName.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me._txtArName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtArName.Size = New System.Drawing.Size(406, 50)
        Me._txtArName.TabIndex = 3
        Me._txtArName.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._txtArName.UseSystemPasswordChar = False
        '
        '_txtItemCode
        '
        Me._txtItemCode.AccessibleName = "Item code"
        Me._txtItemCode.BackColor = System.Drawing.Color.White
        Me._txtItemCode.Caption = "Item Code"
        Me._txtItemCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtItemCode.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtItemCode.Location = New System.Drawing.Point(4, 120)
        Me._txtItemCode.Margin = New System.Windows.Forms.Padding(4)
        Me._txtItemCode.Multiline = False
        Me._txtItemCode.Name = "_txtItemCode"
        Me._txtItemCode.ReadOnly = False
        Me._txtItemCode.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtItemCode.Size = New System.Drawing.Size(400, 50)
        Me._txtItemCode.TabIndex = 4
        Me._txtItemCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.ToolTip1.SetToolTip(Me._txtItemCode, "Leave blank to auto-generate the item code")
        Me._txtItemCode.UseSystemPasswordChar = False
        '
        '_txtBarcode
        '
        Me._txtBarcode.AccessibleName = "Item barcode"
        Me._txtBarcode.BackColor = System.Drawing.Color.White
        Me._txtBarcode.Caption = "Barcode"
        Me._txtBarcode.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtBarcode.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtBarcode.Location = New System.Drawing.Point(412, 120)
        Me._txtBarcode.Margin = New System.Windows.Forms.Padding(4)
        Me._txtBarcode.Multiline = False
        Me._txtBarcode.Name = "_txtBarcode"
        Me._txtBarcode.ReadOnly = False
        Me._txtBarcode.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBarcode.Size = New System.Drawing.Size(406, 50)
        Me._txtBarcode.TabIndex = 5
        Me._txtBarcode.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.ToolTip1.SetToolTip(Me._txtBarcode, "Leave blank to auto-generate the barcode")
        Me._txtBarcode.UseSystemPasswordChar = False
        '
        '_txtUnit
        '
        Me._txtUnit.AccessibleName = "Item unit"
        Me._txtUnit.BackColor = System.Drawing.Color.White
        Me._txtUnit.Caption = "Unit"
        Me._txtUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtUnit.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtUnit.Location = New System.Drawing.Point(4, 178)
        Me._txtUnit.Margin = New System.Windows.Forms.Padding(4)
        Me._txtUnit.Multiline = False
        Me._txtUnit.Name = "_txtUnit"
        Me._txtUnit.ReadOnly = False
        Me._txtUnit.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtUnit.Size = New System.Drawing.Size(264, 50)
        Me._txtUnit.TabIndex = 6
        Me._txtUnit.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtUnit.UseSystemPasswordChar = False
        '
        '_numQty
        '
        Me._numQty.AccessibleName = "Initial receive quantity"
        Me._numQty.BackColor = System.Drawing.Color.White
        Me._numQty.Caption = "Initial Receive Qty"
        Me._numQty.DecimalPlaces = 3
        Me._numQty.Dock = System.Windows.Forms.DockStyle.Fill
        Me._numQty.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._numQty.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me._numQty.Location = New System.Drawing.Point(276, 178)
        Me._numQty.Margin = New System.Windows.Forms.Padding(4)
        Me._numQty.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me._numQty.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me._numQty.Name = "_numQty"
        Me._numQty.Size = New System.Drawing.Size(264, 50)
        Me._numQty.TabIndex = 7
        Me._numQty.ThousandsSeparator = True
        Me._numQty.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        '_cmbShelf
        '
        Me._cmbShelf.AccessibleName = "Shelf or contract"
        Me._cmbShelf.BackColor = System.Drawing.Color.White
        Me._cmbShelf.Caption = "Shelf / Contract"
        Me._cmbShelf.DataSource = Nothing
        Me._cmbShelf.DisplayMember = ""
        Me._cmbShelf.Dock = System.Windows.Forms.DockStyle.Fill
        Me._cmbShelf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbShelf.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._cmbShelf.FormattingEnabled = True
        Me._cmbShelf.Location = New System.Drawing.Point(548, 178)
        Me._cmbShelf.Margin = New System.Windows.Forms.Padding(4)
        Me._cmbShelf.Name = "_cmbShelf"
        Me._cmbShelf.SelectedIndex = -1
        Me._cmbShelf.SelectedItem = Nothing
        Me._cmbShelf.SelectedValue = Nothing
        Me._cmbShelf.Size = New System.Drawing.Size(270, 50)
        Me._cmbShelf.TabIndex = 8
        Me._cmbShelf.ValueMember = ""
        '
        '_numSalesPrice
        '
        Me._numSalesPrice.AccessibleName = "Sales price"
        Me._numSalesPrice.BackColor = System.Drawing.Color.White
        Me._numSalesPrice.Caption = "Sales Price"
        Me._numSalesPrice.DecimalPlaces = 3
        Me._numSalesPrice.Dock = System.Windows.Forms.DockStyle.Fill
        Me._numSalesPrice.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._numSalesPrice.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me._numSalesPrice.Location = New System.Drawing.Point(4, 236)
        Me._numSalesPrice.Margin = New System.Windows.Forms.Padding(4)
        Me._numSalesPrice.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me._numSalesPrice.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me._numSalesPrice.Name = "_numSalesPrice"
        Me._numSalesPrice.Size = New System.Drawing.Size(264, 50)
        Me._numSalesPrice.TabIndex = 9
        Me._numSalesPrice.ThousandsSeparator = True
        Me._numSalesPrice.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        '_numBuyPrice
        '
        Me._numBuyPrice.AccessibleName = "Buy price"
        Me._numBuyPrice.BackColor = System.Drawing.Color.White
        Me._numBuyPrice.Caption = "Buy Price"
        Me._numBuyPrice.DecimalPlaces = 3
        Me._numBuyPrice.Dock = System.Windows.Forms.DockStyle.Fill
        Me._numBuyPrice.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._numBuyPrice.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me._numBuyPrice.Location = New System.Drawing.Point(276, 236)
        Me._numBuyPrice.Margin = New System.Windows.Forms.Padding(4)
        Me._numBuyPrice.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me._numBuyPrice.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me._numBuyPrice.Name = "_numBuyPrice"
        Me._numBuyPrice.Size = New System.Drawing.Size(264, 50)
        Me._numBuyPrice.TabIndex = 10
        Me._numBuyPrice.ThousandsSeparator = True
        Me._numBuyPrice.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        '_cmbTaxHeader
        '
        Me._cmbTaxHeader.AccessibleName = "Tax profile"
        Me._cmbTaxHeader.BackColor = System.Drawing.Color.White
        Me._cmbTaxHeader.Caption = "Tax Profile"
        Me._cmbTaxHeader.DataSource = Nothing
        Me._cmbTaxHeader.DisplayMember = ""
        Me._cmbTaxHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me._cmbTaxHeader.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbTaxHeader.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._cmbTaxHeader.FormattingEnabled = True
        Me._cmbTaxHeader.Location = New System.Drawing.Point(548, 236)
        Me._cmbTaxHeader.Margin = New System.Windows.Forms.Padding(4)
        Me._cmbTaxHeader.Name = "_cmbTaxHeader"
        Me._cmbTaxHeader.SelectedIndex = -1
        Me._cmbTaxHeader.SelectedItem = Nothing
        Me._cmbTaxHeader.SelectedValue = Nothing
        Me._cmbTaxHeader.Size = New System.Drawing.Size(270, 50)
        Me._cmbTaxHeader.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me._cmbTaxHeader, "Select the item tax profile")
        Me._cmbTaxHeader.ValueMember = ""
        '
        'lblHint
        '
        Me.lblHint.AccessibleName = "Auto generation hint"
        Me.lblHint.AutoEllipsis = True
        Me.lblHint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHint.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblHint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblHint.Location = New System.Drawing.Point(4, 294)
        Me.lblHint.Margin = New System.Windows.Forms.Padding(4)
        Me.lblHint.Name = "lblHint"
        Me.lblHint.Size = New System.Drawing.Size(814, 36)
        Me.lblHint.TabIndex = 12
        Me.lblHint.Text = "Auto code and auto barcode are generated when blank. Initial Receive Qty is saved " & _
    "as a Business Incubator receive stock action."
        Me.lblHint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frm_business_incubator_quick_item
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(860, 560)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.MinimumSize = New System.Drawing.Size(780, 520)
        Me.Name = "frm_business_incubator_quick_item"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Incubator Item"
        Me.rootLayout.ResumeLayout(False)
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.actionBar.RightPanel.ResumeLayout(False)
        Me.titlePanel.ResumeLayout(False)
        Me.itemCard.BodyPanel.ResumeLayout(False)
        Me.itemScrollPanel.ResumeLayout(False)
        CType(Me._numQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._numSalesPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._numBuyPrice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rootLayout As TableLayoutPanel
    Friend WithEvents actionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents titlePanel As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblSubtitle As Label
    Friend WithEvents btnSave As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents itemCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents itemScrollPanel As Panel
    Friend WithEvents itemFieldsGrid As MaxBootstrapWinFormsControls.usrBsFormGrid
    Friend WithEvents _dtpProduct As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents _dtpExpire As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents _txtEnName As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtArName As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtItemCode As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtBarcode As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtUnit As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _numQty As MaxBootstrapWinFormsControls.usrBsNumericField
    Friend WithEvents _cmbShelf As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents _numSalesPrice As MaxBootstrapWinFormsControls.usrBsNumericField
    Friend WithEvents _numBuyPrice As MaxBootstrapWinFormsControls.usrBsNumericField
    Friend WithEvents _cmbTaxHeader As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents lblHint As Label
    Friend WithEvents ToolTip1 As ToolTip
End Class
