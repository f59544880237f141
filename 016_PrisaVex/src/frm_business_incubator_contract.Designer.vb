<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_business_incubator_contract
    Inherits MyFrmStyle

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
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
        Me.contractCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.contractScrollPanel = New System.Windows.Forms.Panel()
        Me.contractFieldsGrid = New MaxBootstrapWinFormsControls.usrBsFormGrid()
        Me._txtSuppCode = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtSupplierName = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtSupplierShortName = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtMobile = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtTel = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtSupplierCrNo = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtVatRef = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtEmail = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtContractNo = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._cmbStatus = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me._dtpStart = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me._dtpEnd = New MaxBootstrapWinFormsControls.usrBsDateField()
        Me._numCommission = New MaxBootstrapWinFormsControls.usrBsNumericField()
        Me._numRent = New MaxBootstrapWinFormsControls.usrBsNumericField()
        Me._cmbCommissionTax = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me._cmbRentTax = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me._cmbSettlementCycle = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me._txtShelfCode = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtShelfName = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtAddress = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtNotes = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rootLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.actionBar.RightPanel.SuspendLayout()
        Me.titlePanel.SuspendLayout()
        Me.contractCard.BodyPanel.SuspendLayout()
        Me.contractScrollPanel.SuspendLayout()
        CType(Me._numCommission, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._numRent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.rootLayout.Controls.Add(Me.contractCard, 0, 1)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.rootLayout.RowCount = 2
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Size = New System.Drawing.Size(960, 680)
        Me.rootLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "Incubator supplier contract actions"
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
        Me.actionBar.LeftPanel.Size = New System.Drawing.Size(664, 46)
        Me.actionBar.LeftPanel.TabIndex = 0
        Me.actionBar.LeftPanel.WrapContents = False
        Me.actionBar.Location = New System.Drawing.Point(12, 12)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.actionBar.MinimumSize = New System.Drawing.Size(760, 64)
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
        Me.actionBar.RightPanel.Location = New System.Drawing.Point(664, 0)
        Me.actionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.RightPanel.Name = "rightFlow"
        Me.actionBar.RightPanel.Size = New System.Drawing.Size(248, 46)
        Me.actionBar.RightPanel.TabIndex = 1
        Me.actionBar.RightPanel.WrapContents = False
        Me.actionBar.Size = New System.Drawing.Size(936, 64)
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
        Me.titlePanel.Size = New System.Drawing.Size(664, 46)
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
        Me.lblSubtitle.Size = New System.Drawing.Size(664, 19)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Supplier identity stays in supplier master; short name controls the POS group dis" & _
    "play"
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
        Me.lblTitle.Size = New System.Drawing.Size(664, 27)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Supplier Contract / عقد المورد"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleName = "Cancel contract editing"
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(148, 4)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 38)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnSave
        '
        Me.btnSave.AccessibleName = "Save incubator supplier contract"
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Location = New System.Drawing.Point(8, 4)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(8, 4, 0, 4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(132, 38)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Save Contract"
        Me.ToolTip1.SetToolTip(Me.btnSave, "Save supplier and contract details")
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'contractCard
        '
        Me.contractCard.AccessibleName = "Incubator supplier contract fields"
        Me.contractCard.BackColor = System.Drawing.Color.White
        Me.contractCard.BodyBackColor = System.Drawing.Color.White
        '
        'contractCard.BodyPanel
        '
        Me.contractCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.contractCard.BodyPanel.Controls.Add(Me.contractScrollPanel)
        Me.contractCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.contractCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.contractCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.contractCard.BodyPanel.Name = "contentPanel"
        Me.contractCard.BodyPanel.Size = New System.Drawing.Size(922, 538)
        Me.contractCard.BodyPanel.TabIndex = 1
        Me.contractCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.contractCard.CardBackColor = System.Drawing.Color.White
        Me.contractCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.contractCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.contractCard.Location = New System.Drawing.Point(12, 86)
        Me.contractCard.Margin = New System.Windows.Forms.Padding(0)
        Me.contractCard.MinimumSize = New System.Drawing.Size(760, 520)
        Me.contractCard.Name = "contractCard"
        Me.contractCard.Size = New System.Drawing.Size(936, 582)
        Me.contractCard.TabIndex = 1
        Me.contractCard.Title = "Contract Details"
        Me.contractCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'contractScrollPanel
        '
        Me.contractScrollPanel.AutoScroll = True
        Me.contractScrollPanel.BackColor = System.Drawing.Color.White
        Me.contractScrollPanel.Controls.Add(Me.contractFieldsGrid)
        Me.contractScrollPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.contractScrollPanel.Location = New System.Drawing.Point(0, 0)
        Me.contractScrollPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.contractScrollPanel.Name = "contractScrollPanel"
        Me.contractScrollPanel.Padding = New System.Windows.Forms.Padding(2)
        Me.contractScrollPanel.Size = New System.Drawing.Size(922, 538)
        Me.contractScrollPanel.TabIndex = 0
        '
        'contractFieldsGrid
        '
        Me.contractFieldsGrid.AutoSize = True
        Me.contractFieldsGrid.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.contractFieldsGrid.BackColor = System.Drawing.Color.White
        Me.contractFieldsGrid.Dock = System.Windows.Forms.DockStyle.Top
        Me.contractFieldsGrid.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.contractFieldsGrid.Location = New System.Drawing.Point(2, 2)
        Me.contractFieldsGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.contractFieldsGrid.MinimumSize = New System.Drawing.Size(760, 486)
        Me.contractFieldsGrid.Name = "contractFieldsGrid"
        Me.contractFieldsGrid.Size = New System.Drawing.Size(918, 486)
        Me.contractFieldsGrid.TabIndex = 0
        '
        'contractFieldsGrid.GridPanel
        '
        Me.contractFieldsGrid.GridPanel.AutoSize = True
        Me.contractFieldsGrid.GridPanel.BackColor = System.Drawing.Color.White
        Me.contractFieldsGrid.GridPanel.ColumnStyles.Clear()
        Me.contractFieldsGrid.GridPanel.ColumnCount = 12
        Me.contractFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contractFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contractFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contractFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contractFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contractFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contractFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contractFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contractFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contractFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contractFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.contractFieldsGrid.GridPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.contractFieldsGrid.GridPanel.RowStyles.Clear()
        Me.contractFieldsGrid.GridPanel.RowCount = 6
        Me.contractFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.contractFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.contractFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.contractFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.contractFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.contractFieldsGrid.GridPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 184.0!))
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._txtSuppCode, 0, 0)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._txtSupplierName, 3, 0)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._txtSupplierShortName, 7, 0)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._txtMobile, 0, 1)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._txtTel, 3, 1)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._txtSupplierCrNo, 6, 1)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._txtVatRef, 9, 1)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._txtEmail, 0, 2)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._txtContractNo, 3, 2)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._cmbStatus, 6, 2)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._dtpStart, 9, 2)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._dtpEnd, 0, 3)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._numCommission, 3, 3)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._numRent, 6, 3)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._cmbCommissionTax, 9, 3)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._cmbRentTax, 0, 4)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._cmbSettlementCycle, 3, 4)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._txtShelfCode, 6, 4)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._txtShelfName, 9, 4)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._txtAddress, 0, 5)
        Me.contractFieldsGrid.GridPanel.Controls.Add(Me._txtNotes, 6, 5)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._txtSuppCode, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._txtSupplierName, 4)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._txtSupplierShortName, 5)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._txtMobile, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._txtTel, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._txtSupplierCrNo, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._txtVatRef, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._txtEmail, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._txtContractNo, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._cmbStatus, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._dtpStart, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._dtpEnd, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._numCommission, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._numRent, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._cmbCommissionTax, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._cmbRentTax, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._cmbSettlementCycle, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._txtShelfCode, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._txtShelfName, 3)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._txtAddress, 6)
        Me.contractFieldsGrid.GridPanel.SetColumnSpan(Me._txtNotes, 6)
        '
        '_txtSuppCode
        '
        Me._txtSuppCode.AccessibleName = "Supplier code"
        Me._txtSuppCode.BackColor = System.Drawing.Color.White
        Me._txtSuppCode.Caption = "Supplier Code (Auto)"
        Me._txtSuppCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtSuppCode.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtSuppCode.Location = New System.Drawing.Point(4, 4)
        Me._txtSuppCode.Margin = New System.Windows.Forms.Padding(4)
        Me._txtSuppCode.Multiline = False
        Me._txtSuppCode.Name = "_txtSuppCode"
        Me._txtSuppCode.ReadOnly = True
        Me._txtSuppCode.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtSuppCode.Size = New System.Drawing.Size(220, 50)
        Me._txtSuppCode.TabIndex = 0
        Me._txtSuppCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.ToolTip1.SetToolTip(Me._txtSuppCode, "Generated automatically when saving a new supplier.")
        Me._txtSuppCode.UseSystemPasswordChar = False
        '
        '_txtSupplierName
        '
        Me._txtSupplierName.AccessibleName = "Supplier legal name"
        Me._txtSupplierName.BackColor = System.Drawing.Color.White
        Me._txtSupplierName.Caption = "Supplier Name"
        Me._txtSupplierName.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtSupplierName.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtSupplierName.Location = New System.Drawing.Point(232, 4)
        Me._txtSupplierName.Margin = New System.Windows.Forms.Padding(4)
        Me._txtSupplierName.Multiline = False
        Me._txtSupplierName.Name = "_txtSupplierName"
        Me._txtSupplierName.ReadOnly = False
        Me._txtSupplierName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtSupplierName.Size = New System.Drawing.Size(296, 50)
        Me._txtSupplierName.TabIndex = 1
        Me._txtSupplierName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtSupplierName.UseSystemPasswordChar = False
        '
        '_txtSupplierShortName
        '
        Me._txtSupplierShortName.AccessibleName = "Supplier short name for POS group"
        Me._txtSupplierShortName.BackColor = System.Drawing.Color.White
        Me._txtSupplierShortName.Caption = "Supplier Short Name / الاسم المختصر للمورد"
        Me._txtSupplierShortName.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtSupplierShortName.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtSupplierShortName.Location = New System.Drawing.Point(536, 4)
        Me._txtSupplierShortName.Margin = New System.Windows.Forms.Padding(4)
        Me._txtSupplierShortName.Multiline = False
        Me._txtSupplierShortName.Name = "_txtSupplierShortName"
        Me._txtSupplierShortName.ReadOnly = False
        Me._txtSupplierShortName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtSupplierShortName.Size = New System.Drawing.Size(382, 50)
        Me._txtSupplierShortName.TabIndex = 2
        Me._txtSupplierShortName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.ToolTip1.SetToolTip(Me._txtSupplierShortName, "Required. Used as the POS shortcut group name; supplier master name is not overwr" & _
        "itten.")
        Me._txtSupplierShortName.UseSystemPasswordChar = False
        '
        '_txtMobile
        '
        Me._txtMobile.AccessibleName = "Supplier mobile"
        Me._txtMobile.BackColor = System.Drawing.Color.White
        Me._txtMobile.Caption = "Mobile"
        Me._txtMobile.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtMobile.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtMobile.Location = New System.Drawing.Point(4, 62)
        Me._txtMobile.Margin = New System.Windows.Forms.Padding(4)
        Me._txtMobile.Multiline = False
        Me._txtMobile.Name = "_txtMobile"
        Me._txtMobile.ReadOnly = False
        Me._txtMobile.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtMobile.Size = New System.Drawing.Size(220, 50)
        Me._txtMobile.TabIndex = 3
        Me._txtMobile.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtMobile.UseSystemPasswordChar = False
        '
        '_txtTel
        '
        Me._txtTel.AccessibleName = "Supplier telephone"
        Me._txtTel.BackColor = System.Drawing.Color.White
        Me._txtTel.Caption = "Telephone"
        Me._txtTel.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtTel.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtTel.Location = New System.Drawing.Point(232, 62)
        Me._txtTel.Margin = New System.Windows.Forms.Padding(4)
        Me._txtTel.Multiline = False
        Me._txtTel.Name = "_txtTel"
        Me._txtTel.ReadOnly = False
        Me._txtTel.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtTel.Size = New System.Drawing.Size(220, 50)
        Me._txtTel.TabIndex = 4
        Me._txtTel.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtTel.UseSystemPasswordChar = False
        '
        '_txtSupplierCrNo
        '
        Me._txtSupplierCrNo.AccessibleName = "Supplier CR number"
        Me._txtSupplierCrNo.BackColor = System.Drawing.Color.White
        Me._txtSupplierCrNo.Caption = "Supplier CR No"
        Me._txtSupplierCrNo.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtSupplierCrNo.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtSupplierCrNo.Location = New System.Drawing.Point(460, 62)
        Me._txtSupplierCrNo.Margin = New System.Windows.Forms.Padding(4)
        Me._txtSupplierCrNo.Multiline = False
        Me._txtSupplierCrNo.Name = "_txtSupplierCrNo"
        Me._txtSupplierCrNo.ReadOnly = False
        Me._txtSupplierCrNo.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtSupplierCrNo.Size = New System.Drawing.Size(220, 50)
        Me._txtSupplierCrNo.TabIndex = 5
        Me._txtSupplierCrNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.ToolTip1.SetToolTip(Me._txtSupplierCrNo, "Optional supplier Commercial Registration number.")
        Me._txtSupplierCrNo.UseSystemPasswordChar = False
        '
        '_txtVatRef
        '
        Me._txtVatRef.AccessibleName = "Supplier VAT reference"
        Me._txtVatRef.BackColor = System.Drawing.Color.White
        Me._txtVatRef.Caption = "VAT Ref"
        Me._txtVatRef.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtVatRef.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtVatRef.Location = New System.Drawing.Point(688, 62)
        Me._txtVatRef.Margin = New System.Windows.Forms.Padding(4)
        Me._txtVatRef.Multiline = False
        Me._txtVatRef.Name = "_txtVatRef"
        Me._txtVatRef.ReadOnly = False
        Me._txtVatRef.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtVatRef.Size = New System.Drawing.Size(230, 50)
        Me._txtVatRef.TabIndex = 6
        Me._txtVatRef.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtVatRef.UseSystemPasswordChar = False
        '
        '_txtEmail
        '
        Me._txtEmail.AccessibleName = "Supplier email"
        Me._txtEmail.BackColor = System.Drawing.Color.White
        Me._txtEmail.Caption = "Email"
        Me._txtEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtEmail.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtEmail.Location = New System.Drawing.Point(4, 120)
        Me._txtEmail.Margin = New System.Windows.Forms.Padding(4)
        Me._txtEmail.Multiline = False
        Me._txtEmail.Name = "_txtEmail"
        Me._txtEmail.ReadOnly = False
        Me._txtEmail.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtEmail.Size = New System.Drawing.Size(220, 50)
        Me._txtEmail.TabIndex = 7
        Me._txtEmail.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtEmail.UseSystemPasswordChar = False
        '
        '_txtContractNo
        '
        Me._txtContractNo.AccessibleName = "Incubator contract number"
        Me._txtContractNo.BackColor = System.Drawing.Color.White
        Me._txtContractNo.Caption = "Contract No"
        Me._txtContractNo.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtContractNo.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtContractNo.Location = New System.Drawing.Point(232, 120)
        Me._txtContractNo.Margin = New System.Windows.Forms.Padding(4)
        Me._txtContractNo.Multiline = False
        Me._txtContractNo.Name = "_txtContractNo"
        Me._txtContractNo.ReadOnly = False
        Me._txtContractNo.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtContractNo.Size = New System.Drawing.Size(220, 50)
        Me._txtContractNo.TabIndex = 8
        Me._txtContractNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtContractNo.UseSystemPasswordChar = False
        '
        '_cmbStatus
        '
        Me._cmbStatus.AccessibleName = "Contract status"
        Me._cmbStatus.BackColor = System.Drawing.Color.White
        Me._cmbStatus.Caption = "Status"
        Me._cmbStatus.DataSource = Nothing
        Me._cmbStatus.DisplayMember = ""
        Me._cmbStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me._cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbStatus.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._cmbStatus.FormattingEnabled = True
        Me._cmbStatus.Location = New System.Drawing.Point(460, 120)
        Me._cmbStatus.Margin = New System.Windows.Forms.Padding(4)
        Me._cmbStatus.Name = "_cmbStatus"
        Me._cmbStatus.SelectedIndex = -1
        Me._cmbStatus.SelectedItem = Nothing
        Me._cmbStatus.SelectedValue = Nothing
        Me._cmbStatus.Size = New System.Drawing.Size(220, 50)
        Me._cmbStatus.TabIndex = 9
        Me._cmbStatus.ValueMember = ""
        '
        '_dtpStart
        '
        Me._dtpStart.AccessibleName = "Contract start date"
        Me._dtpStart.BackColor = System.Drawing.Color.White
        Me._dtpStart.Caption = "Start Date"
        Me._dtpStart.Checked = True
        Me._dtpStart.Dock = System.Windows.Forms.DockStyle.Fill
        Me._dtpStart.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._dtpStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me._dtpStart.Location = New System.Drawing.Point(688, 120)
        Me._dtpStart.Margin = New System.Windows.Forms.Padding(4)
        Me._dtpStart.Name = "_dtpStart"
        Me._dtpStart.ShowCheckBox = False
        Me._dtpStart.Size = New System.Drawing.Size(230, 50)
        Me._dtpStart.TabIndex = 10
        Me._dtpStart.Value = New Date(2026, 8, 31, 17, 24, 5, 517)
        '
        '_dtpEnd
        '
        Me._dtpEnd.AccessibleName = "Contract end date"
        Me._dtpEnd.BackColor = System.Drawing.Color.White
        Me._dtpEnd.Caption = "End Date"
        Me._dtpEnd.Checked = True
        Me._dtpEnd.Dock = System.Windows.Forms.DockStyle.Fill
        Me._dtpEnd.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._dtpEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me._dtpEnd.Location = New System.Drawing.Point(4, 178)
        Me._dtpEnd.Margin = New System.Windows.Forms.Padding(4)
        Me._dtpEnd.Name = "_dtpEnd"
        Me._dtpEnd.ShowCheckBox = True
        Me._dtpEnd.Size = New System.Drawing.Size(220, 50)
        Me._dtpEnd.TabIndex = 11
        Me._dtpEnd.Value = New Date(2026, 8, 31, 17, 24, 5, 520)
        '
        '_numCommission
        '
        Me._numCommission.AccessibleName = "Commission percentage"
        Me._numCommission.BackColor = System.Drawing.Color.White
        Me._numCommission.Caption = "Commission %"
        Me._numCommission.DecimalPlaces = 2
        Me._numCommission.Dock = System.Windows.Forms.DockStyle.Fill
        Me._numCommission.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._numCommission.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me._numCommission.Location = New System.Drawing.Point(232, 178)
        Me._numCommission.Margin = New System.Windows.Forms.Padding(4)
        Me._numCommission.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me._numCommission.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me._numCommission.Name = "_numCommission"
        Me._numCommission.Size = New System.Drawing.Size(220, 50)
        Me._numCommission.TabIndex = 12
        Me._numCommission.ThousandsSeparator = True
        Me._numCommission.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        '_numRent
        '
        Me._numRent.AccessibleName = "Shelf rent amount"
        Me._numRent.BackColor = System.Drawing.Color.White
        Me._numRent.Caption = "Shelf Rent"
        Me._numRent.DecimalPlaces = 2
        Me._numRent.Dock = System.Windows.Forms.DockStyle.Fill
        Me._numRent.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._numRent.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me._numRent.Location = New System.Drawing.Point(460, 178)
        Me._numRent.Margin = New System.Windows.Forms.Padding(4)
        Me._numRent.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me._numRent.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me._numRent.Name = "_numRent"
        Me._numRent.Size = New System.Drawing.Size(220, 50)
        Me._numRent.TabIndex = 13
        Me._numRent.ThousandsSeparator = True
        Me._numRent.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        '_cmbCommissionTax
        '
        Me._cmbCommissionTax.AccessibleName = "Commission tax profile"
        Me._cmbCommissionTax.BackColor = System.Drawing.Color.White
        Me._cmbCommissionTax.Caption = "Commission Tax"
        Me._cmbCommissionTax.DataSource = Nothing
        Me._cmbCommissionTax.DisplayMember = ""
        Me._cmbCommissionTax.Dock = System.Windows.Forms.DockStyle.Fill
        Me._cmbCommissionTax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbCommissionTax.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._cmbCommissionTax.FormattingEnabled = True
        Me._cmbCommissionTax.Location = New System.Drawing.Point(688, 178)
        Me._cmbCommissionTax.Margin = New System.Windows.Forms.Padding(4)
        Me._cmbCommissionTax.Name = "_cmbCommissionTax"
        Me._cmbCommissionTax.SelectedIndex = -1
        Me._cmbCommissionTax.SelectedItem = Nothing
        Me._cmbCommissionTax.SelectedValue = Nothing
        Me._cmbCommissionTax.Size = New System.Drawing.Size(230, 50)
        Me._cmbCommissionTax.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me._cmbCommissionTax, "Select the commission tax profile.")
        Me._cmbCommissionTax.ValueMember = ""
        '
        '_cmbRentTax
        '
        Me._cmbRentTax.AccessibleName = "Rent tax profile"
        Me._cmbRentTax.BackColor = System.Drawing.Color.White
        Me._cmbRentTax.Caption = "Rent Tax"
        Me._cmbRentTax.DataSource = Nothing
        Me._cmbRentTax.DisplayMember = ""
        Me._cmbRentTax.Dock = System.Windows.Forms.DockStyle.Fill
        Me._cmbRentTax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbRentTax.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._cmbRentTax.FormattingEnabled = True
        Me._cmbRentTax.Location = New System.Drawing.Point(4, 236)
        Me._cmbRentTax.Margin = New System.Windows.Forms.Padding(4)
        Me._cmbRentTax.Name = "_cmbRentTax"
        Me._cmbRentTax.SelectedIndex = -1
        Me._cmbRentTax.SelectedItem = Nothing
        Me._cmbRentTax.SelectedValue = Nothing
        Me._cmbRentTax.Size = New System.Drawing.Size(220, 50)
        Me._cmbRentTax.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me._cmbRentTax, "Select the shelf-rent tax profile.")
        Me._cmbRentTax.ValueMember = ""
        '
        '_cmbSettlementCycle
        '
        Me._cmbSettlementCycle.AccessibleName = "Settlement cycle"
        Me._cmbSettlementCycle.BackColor = System.Drawing.Color.White
        Me._cmbSettlementCycle.Caption = "Settlement Cycle"
        Me._cmbSettlementCycle.DataSource = Nothing
        Me._cmbSettlementCycle.DisplayMember = ""
        Me._cmbSettlementCycle.Dock = System.Windows.Forms.DockStyle.Fill
        Me._cmbSettlementCycle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbSettlementCycle.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._cmbSettlementCycle.FormattingEnabled = True
        Me._cmbSettlementCycle.Location = New System.Drawing.Point(232, 236)
        Me._cmbSettlementCycle.Margin = New System.Windows.Forms.Padding(4)
        Me._cmbSettlementCycle.Name = "_cmbSettlementCycle"
        Me._cmbSettlementCycle.SelectedIndex = -1
        Me._cmbSettlementCycle.SelectedItem = Nothing
        Me._cmbSettlementCycle.SelectedValue = Nothing
        Me._cmbSettlementCycle.Size = New System.Drawing.Size(220, 50)
        Me._cmbSettlementCycle.TabIndex = 16
        Me._cmbSettlementCycle.ValueMember = ""
        '
        '_txtShelfCode
        '
        Me._txtShelfCode.AccessibleName = "Shelf code"
        Me._txtShelfCode.BackColor = System.Drawing.Color.White
        Me._txtShelfCode.Caption = "Shelf Code"
        Me._txtShelfCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtShelfCode.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtShelfCode.Location = New System.Drawing.Point(460, 236)
        Me._txtShelfCode.Margin = New System.Windows.Forms.Padding(4)
        Me._txtShelfCode.Multiline = False
        Me._txtShelfCode.Name = "_txtShelfCode"
        Me._txtShelfCode.ReadOnly = False
        Me._txtShelfCode.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtShelfCode.Size = New System.Drawing.Size(220, 50)
        Me._txtShelfCode.TabIndex = 17
        Me._txtShelfCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtShelfCode.UseSystemPasswordChar = False
        '
        '_txtShelfName
        '
        Me._txtShelfName.AccessibleName = "Shelf name"
        Me._txtShelfName.BackColor = System.Drawing.Color.White
        Me._txtShelfName.Caption = "Shelf Name"
        Me._txtShelfName.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtShelfName.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtShelfName.Location = New System.Drawing.Point(688, 236)
        Me._txtShelfName.Margin = New System.Windows.Forms.Padding(4)
        Me._txtShelfName.Multiline = False
        Me._txtShelfName.Name = "_txtShelfName"
        Me._txtShelfName.ReadOnly = False
        Me._txtShelfName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtShelfName.Size = New System.Drawing.Size(230, 50)
        Me._txtShelfName.TabIndex = 18
        Me._txtShelfName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtShelfName.UseSystemPasswordChar = False
        '
        '_txtAddress
        '
        Me._txtAddress.AccessibleName = "Supplier address"
        Me._txtAddress.BackColor = System.Drawing.Color.White
        Me._txtAddress.Caption = "Address"
        Me._txtAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtAddress.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtAddress.Location = New System.Drawing.Point(4, 294)
        Me._txtAddress.Margin = New System.Windows.Forms.Padding(4)
        Me._txtAddress.Multiline = True
        Me._txtAddress.Name = "_txtAddress"
        Me._txtAddress.ReadOnly = False
        Me._txtAddress.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me._txtAddress.Size = New System.Drawing.Size(448, 176)
        Me._txtAddress.TabIndex = 19
        Me._txtAddress.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtAddress.UseSystemPasswordChar = False
        '
        '_txtNotes
        '
        Me._txtNotes.AccessibleName = "Contract notes"
        Me._txtNotes.BackColor = System.Drawing.Color.White
        Me._txtNotes.Caption = "Notes"
        Me._txtNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtNotes.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtNotes.Location = New System.Drawing.Point(460, 294)
        Me._txtNotes.Margin = New System.Windows.Forms.Padding(4)
        Me._txtNotes.Multiline = True
        Me._txtNotes.Name = "_txtNotes"
        Me._txtNotes.ReadOnly = False
        Me._txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me._txtNotes.Size = New System.Drawing.Size(458, 176)
        Me._txtNotes.TabIndex = 20
        Me._txtNotes.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me._txtNotes.UseSystemPasswordChar = False
        '
        'frm_business_incubator_contract
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(960, 680)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.MinimumSize = New System.Drawing.Size(880, 650)
        Me.Name = "frm_business_incubator_contract"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Incubator Supplier Contract"
        Me.rootLayout.ResumeLayout(False)
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.actionBar.RightPanel.ResumeLayout(False)
        Me.titlePanel.ResumeLayout(False)
        Me.contractCard.BodyPanel.ResumeLayout(False)
        Me.contractScrollPanel.ResumeLayout(False)
        CType(Me._numCommission, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._numRent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rootLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents actionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents titlePanel As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblSubtitle As Label
    Friend WithEvents btnSave As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents contractCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents contractScrollPanel As Panel
    Friend WithEvents contractFieldsGrid As MaxBootstrapWinFormsControls.usrBsFormGrid
    Friend WithEvents _txtSuppCode As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtSupplierName As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtSupplierShortName As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtMobile As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtTel As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtEmail As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtSupplierCrNo As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtVatRef As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtContractNo As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _cmbStatus As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents _dtpStart As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents _dtpEnd As MaxBootstrapWinFormsControls.usrBsDateField
    Friend WithEvents _numCommission As MaxBootstrapWinFormsControls.usrBsNumericField
    Friend WithEvents _numRent As MaxBootstrapWinFormsControls.usrBsNumericField
    Friend WithEvents _cmbCommissionTax As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents _cmbRentTax As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents _cmbSettlementCycle As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents _txtShelfCode As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtShelfName As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtAddress As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtNotes As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
