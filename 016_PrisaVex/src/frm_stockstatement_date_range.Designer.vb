<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_stockstatement_date_range
    Inherits System.Windows.Forms.Form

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
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnFindItem = New System.Windows.Forms.Button()
        Me.btnClearItem = New System.Windows.Forms.Button()
        Me.rootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.filterPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblBranch = New System.Windows.Forms.Label()
        Me.cmbBranch = New System.Windows.Forms.ComboBox()
        Me.lblInventory = New System.Windows.Forms.Label()
        Me.cmbInventory = New System.Windows.Forms.ComboBox()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.dtFrom = New System.Windows.Forms.DateTimePicker()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.dtTo = New System.Windows.Forms.DateTimePicker()
        Me.lblItem = New System.Windows.Forms.Label()
        Me.itemPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.txtItemCode = New System.Windows.Forms.TextBox()
        Me.txtItemName = New System.Windows.Forms.TextBox()
        Me.actionPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.btnExportExcel = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.chkShowZero = New System.Windows.Forms.CheckBox()
        Me.chkShowValue = New System.Windows.Forms.CheckBox()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.summaryPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlOpen = New System.Windows.Forms.Panel()
        Me.lblOpenValue = New System.Windows.Forms.Label()
        Me.lblOpenCaption = New System.Windows.Forms.Label()
        Me.pnlInOut = New System.Windows.Forms.Panel()
        Me.lblInOutValue = New System.Windows.Forms.Label()
        Me.lblInOutCaption = New System.Windows.Forms.Label()
        Me.pnlDamage = New System.Windows.Forms.Panel()
        Me.lblDamageValue = New System.Windows.Forms.Label()
        Me.lblDamageCaption = New System.Windows.Forms.Label()
        Me.pnlClosed = New System.Windows.Forms.Panel()
        Me.lblClosedValue = New System.Windows.Forms.Label()
        Me.lblClosedCaption = New System.Windows.Forms.Label()
        Me.splitContainerMain = New System.Windows.Forms.SplitContainer()
        Me.groupPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblGroups = New System.Windows.Forms.Label()
        Me.chkSelectAllGroups = New System.Windows.Forms.CheckBox()
        Me.tvGroups = New System.Windows.Forms.TreeView()
        Me.dgvStock = New System.Windows.Forms.DataGridView()
        Me.statusStrip = New System.Windows.Forms.StatusStrip()
        Me.statusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblRowCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.rootLayout.SuspendLayout()
        Me.filterPanel.SuspendLayout()
        Me.itemPanel.SuspendLayout()
        Me.actionPanel.SuspendLayout()
        Me.summaryPanel.SuspendLayout()
        Me.pnlOpen.SuspendLayout()
        Me.pnlInOut.SuspendLayout()
        Me.pnlDamage.SuspendLayout()
        Me.pnlClosed.SuspendLayout()
        CType(Me.splitContainerMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitContainerMain.Panel1.SuspendLayout()
        Me.splitContainerMain.Panel2.SuspendLayout()
        Me.splitContainerMain.SuspendLayout()
        Me.groupPanel.SuspendLayout()
        CType(Me.dgvStock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.statusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnFindItem
        '
        Me.btnFindItem.AccessibleDescription = "Open item search"
        Me.btnFindItem.AccessibleName = "Find item"
        Me.btnFindItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnFindItem.Location = New System.Drawing.Point(119, 2)
        Me.btnFindItem.Margin = New System.Windows.Forms.Padding(3, 2, 2, 2)
        Me.btnFindItem.Name = "btnFindItem"
        Me.btnFindItem.Size = New System.Drawing.Size(29, 24)
        Me.btnFindItem.TabIndex = 1
        Me.btnFindItem.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnFindItem, "Find item")
        Me.btnFindItem.UseVisualStyleBackColor = True
        '
        'btnClearItem
        '
        Me.btnClearItem.AccessibleDescription = "Clear selected item filter"
        Me.btnClearItem.AccessibleName = "Clear item"
        Me.btnClearItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClearItem.Location = New System.Drawing.Point(152, 2)
        Me.btnClearItem.Margin = New System.Windows.Forms.Padding(2, 2, 3, 2)
        Me.btnClearItem.Name = "btnClearItem"
        Me.btnClearItem.Size = New System.Drawing.Size(29, 24)
        Me.btnClearItem.TabIndex = 2
        Me.btnClearItem.Text = "X"
        Me.ToolTip1.SetToolTip(Me.btnClearItem, "Clear selected item")
        Me.btnClearItem.UseVisualStyleBackColor = True
        '
        'rootLayout
        '
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.filterPanel, 0, 0)
        Me.rootLayout.Controls.Add(Me.summaryPanel, 0, 1)
        Me.rootLayout.Controls.Add(Me.splitContainerMain, 0, 2)
        Me.rootLayout.Controls.Add(Me.statusStrip, 0, 3)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.RowCount = 4
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 154.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 76.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.rootLayout.Size = New System.Drawing.Size(1240, 760)
        Me.rootLayout.TabIndex = 0
        '
        'filterPanel
        '
        Me.filterPanel.BackColor = System.Drawing.Color.White
        Me.filterPanel.ColumnCount = 10
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 108.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 94.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 148.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 72.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 148.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 72.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.filterPanel.Controls.Add(Me.lblTitle, 0, 0)
        Me.filterPanel.Controls.Add(Me.lblBranch, 0, 1)
        Me.filterPanel.Controls.Add(Me.cmbBranch, 1, 1)
        Me.filterPanel.Controls.Add(Me.lblInventory, 2, 1)
        Me.filterPanel.Controls.Add(Me.cmbInventory, 3, 1)
        Me.filterPanel.Controls.Add(Me.lblFrom, 4, 1)
        Me.filterPanel.Controls.Add(Me.dtFrom, 5, 1)
        Me.filterPanel.Controls.Add(Me.lblTo, 6, 1)
        Me.filterPanel.Controls.Add(Me.dtTo, 7, 1)
        Me.filterPanel.Controls.Add(Me.lblItem, 0, 2)
        Me.filterPanel.Controls.Add(Me.itemPanel, 1, 2)
        Me.filterPanel.Controls.Add(Me.txtItemName, 3, 2)
        Me.filterPanel.Controls.Add(Me.actionPanel, 0, 3)
        Me.filterPanel.Controls.Add(Me.lblSearch, 8, 1)
        Me.filterPanel.Controls.Add(Me.txtSearch, 9, 1)
        Me.filterPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterPanel.Location = New System.Drawing.Point(10, 10)
        Me.filterPanel.Margin = New System.Windows.Forms.Padding(10)
        Me.filterPanel.Name = "filterPanel"
        Me.filterPanel.RowCount = 4
        Me.filterPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.filterPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.filterPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.filterPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.filterPanel.Size = New System.Drawing.Size(1220, 134)
        Me.filterPanel.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.filterPanel.SetColumnSpan(Me.lblTitle, 10)
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(3, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(1214, 38)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Stock Statement By Date Range"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBranch
        '
        Me.lblBranch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBranch.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblBranch.Location = New System.Drawing.Point(3, 38)
        Me.lblBranch.Name = "lblBranch"
        Me.lblBranch.Size = New System.Drawing.Size(102, 34)
        Me.lblBranch.TabIndex = 1
        Me.lblBranch.Text = "Branch"
        Me.lblBranch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbBranch
        '
        Me.cmbBranch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbBranch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBranch.FormattingEnabled = True
        Me.cmbBranch.Location = New System.Drawing.Point(111, 43)
        Me.cmbBranch.Margin = New System.Windows.Forms.Padding(3, 5, 8, 3)
        Me.cmbBranch.Name = "cmbBranch"
        Me.cmbBranch.Size = New System.Drawing.Size(87, 21)
        Me.cmbBranch.TabIndex = 0
        '
        'lblInventory
        '
        Me.lblInventory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInventory.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblInventory.Location = New System.Drawing.Point(209, 38)
        Me.lblInventory.Name = "lblInventory"
        Me.lblInventory.Size = New System.Drawing.Size(88, 34)
        Me.lblInventory.TabIndex = 2
        Me.lblInventory.Text = "Inventory"
        Me.lblInventory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbInventory
        '
        Me.cmbInventory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbInventory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInventory.FormattingEnabled = True
        Me.cmbInventory.Location = New System.Drawing.Point(303, 43)
        Me.cmbInventory.Margin = New System.Windows.Forms.Padding(3, 5, 8, 3)
        Me.cmbInventory.Name = "cmbInventory"
        Me.cmbInventory.Size = New System.Drawing.Size(87, 21)
        Me.cmbInventory.TabIndex = 1
        '
        'lblFrom
        '
        Me.lblFrom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFrom.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblFrom.Location = New System.Drawing.Point(401, 38)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(80, 34)
        Me.lblFrom.TabIndex = 3
        Me.lblFrom.Text = "From Date"
        Me.lblFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtFrom
        '
        Me.dtFrom.CustomFormat = "dd/MM/yyyy"
        Me.dtFrom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtFrom.Location = New System.Drawing.Point(487, 43)
        Me.dtFrom.Margin = New System.Windows.Forms.Padding(3, 5, 8, 3)
        Me.dtFrom.Name = "dtFrom"
        Me.dtFrom.Size = New System.Drawing.Size(137, 20)
        Me.dtFrom.TabIndex = 2
        '
        'lblTo
        '
        Me.lblTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblTo.Location = New System.Drawing.Point(635, 38)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(66, 34)
        Me.lblTo.TabIndex = 4
        Me.lblTo.Text = "To Date"
        Me.lblTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtTo
        '
        Me.dtTo.CustomFormat = "dd/MM/yyyy"
        Me.dtTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtTo.Location = New System.Drawing.Point(707, 43)
        Me.dtTo.Margin = New System.Windows.Forms.Padding(3, 5, 8, 3)
        Me.dtTo.Name = "dtTo"
        Me.dtTo.Size = New System.Drawing.Size(137, 20)
        Me.dtTo.TabIndex = 3
        '
        'lblItem
        '
        Me.lblItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblItem.Location = New System.Drawing.Point(3, 72)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(102, 34)
        Me.lblItem.TabIndex = 5
        Me.lblItem.Text = "Item"
        Me.lblItem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'itemPanel
        '
        Me.itemPanel.ColumnCount = 3
        Me.filterPanel.SetColumnSpan(Me.itemPanel, 2)
        Me.itemPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.itemPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.itemPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.itemPanel.Controls.Add(Me.txtItemCode, 0, 0)
        Me.itemPanel.Controls.Add(Me.btnFindItem, 1, 0)
        Me.itemPanel.Controls.Add(Me.btnClearItem, 2, 0)
        Me.itemPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itemPanel.Location = New System.Drawing.Point(108, 75)
        Me.itemPanel.Margin = New System.Windows.Forms.Padding(0, 3, 8, 3)
        Me.itemPanel.Name = "itemPanel"
        Me.itemPanel.RowCount = 1
        Me.itemPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.itemPanel.Size = New System.Drawing.Size(184, 28)
        Me.itemPanel.TabIndex = 4
        '
        'txtItemCode
        '
        Me.txtItemCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtItemCode.Location = New System.Drawing.Point(3, 4)
        Me.txtItemCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.txtItemCode.Name = "txtItemCode"
        Me.txtItemCode.Size = New System.Drawing.Size(110, 20)
        Me.txtItemCode.TabIndex = 0
        '
        'txtItemName
        '
        Me.txtItemName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtItemName.Location = New System.Drawing.Point(303, 76)
        Me.txtItemName.Margin = New System.Windows.Forms.Padding(3, 4, 8, 3)
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.ReadOnly = True
        Me.txtItemName.Size = New System.Drawing.Size(87, 20)
        Me.txtItemName.TabIndex = 5
        Me.txtItemName.TabStop = False
        '
        'actionPanel
        '
        Me.actionPanel.AutoSize = True
        Me.filterPanel.SetColumnSpan(Me.actionPanel, 10)
        Me.actionPanel.Controls.Add(Me.btnLoad)
        Me.actionPanel.Controls.Add(Me.btnExportExcel)
        Me.actionPanel.Controls.Add(Me.btnReset)
        Me.actionPanel.Controls.Add(Me.chkShowZero)
        Me.actionPanel.Controls.Add(Me.chkShowValue)
        Me.actionPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionPanel.Location = New System.Drawing.Point(3, 109)
        Me.actionPanel.Name = "actionPanel"
        Me.actionPanel.Size = New System.Drawing.Size(1214, 30)
        Me.actionPanel.TabIndex = 7
        Me.actionPanel.WrapContents = False
        '
        'btnLoad
        '
        Me.btnLoad.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(199, Byte), Integer))
        Me.btnLoad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLoad.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnLoad.ForeColor = System.Drawing.Color.White
        Me.btnLoad.Location = New System.Drawing.Point(3, 1)
        Me.btnLoad.Margin = New System.Windows.Forms.Padding(3, 1, 8, 1)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(112, 28)
        Me.btnLoad.TabIndex = 0
        Me.btnLoad.Text = "Load"
        Me.btnLoad.UseVisualStyleBackColor = False
        '
        'btnExportExcel
        '
        Me.btnExportExcel.Location = New System.Drawing.Point(126, 1)
        Me.btnExportExcel.Margin = New System.Windows.Forms.Padding(3, 1, 8, 1)
        Me.btnExportExcel.Name = "btnExportExcel"
        Me.btnExportExcel.Size = New System.Drawing.Size(122, 28)
        Me.btnExportExcel.TabIndex = 1
        Me.btnExportExcel.Text = "Export Excel"
        Me.btnExportExcel.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(259, 1)
        Me.btnReset.Margin = New System.Windows.Forms.Padding(3, 1, 16, 1)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(92, 28)
        Me.btnReset.TabIndex = 2
        Me.btnReset.Text = "Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'chkShowZero
        '
        Me.chkShowZero.AutoSize = True
        Me.chkShowZero.Location = New System.Drawing.Point(370, 6)
        Me.chkShowZero.Margin = New System.Windows.Forms.Padding(3, 6, 16, 3)
        Me.chkShowZero.Name = "chkShowZero"
        Me.chkShowZero.Size = New System.Drawing.Size(101, 17)
        Me.chkShowZero.TabIndex = 3
        Me.chkShowZero.Text = "Show zero rows"
        Me.chkShowZero.UseVisualStyleBackColor = True
        '
        'chkShowValue
        '
        Me.chkShowValue.AutoSize = True
        Me.chkShowValue.Checked = True
        Me.chkShowValue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowValue.Location = New System.Drawing.Point(490, 6)
        Me.chkShowValue.Margin = New System.Windows.Forms.Padding(3, 6, 16, 3)
        Me.chkShowValue.Name = "chkShowValue"
        Me.chkShowValue.Size = New System.Drawing.Size(124, 17)
        Me.chkShowValue.TabIndex = 4
        Me.chkShowValue.Text = "Show value columns"
        Me.chkShowValue.UseVisualStyleBackColor = True
        '
        'lblSearch
        '
        Me.lblSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSearch.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSearch.Location = New System.Drawing.Point(855, 38)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(66, 34)
        Me.lblSearch.TabIndex = 8
        Me.lblSearch.Text = "Search"
        Me.lblSearch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSearch
        '
        Me.txtSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSearch.Location = New System.Drawing.Point(927, 43)
        Me.txtSearch.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(290, 20)
        Me.txtSearch.TabIndex = 6
        '
        'summaryPanel
        '
        Me.summaryPanel.ColumnCount = 4
        Me.summaryPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.summaryPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.summaryPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.summaryPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.summaryPanel.Controls.Add(Me.pnlOpen, 0, 0)
        Me.summaryPanel.Controls.Add(Me.pnlInOut, 1, 0)
        Me.summaryPanel.Controls.Add(Me.pnlDamage, 2, 0)
        Me.summaryPanel.Controls.Add(Me.pnlClosed, 3, 0)
        Me.summaryPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.summaryPanel.Location = New System.Drawing.Point(10, 157)
        Me.summaryPanel.Margin = New System.Windows.Forms.Padding(10, 3, 10, 7)
        Me.summaryPanel.Name = "summaryPanel"
        Me.summaryPanel.RowCount = 1
        Me.summaryPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.summaryPanel.Size = New System.Drawing.Size(1220, 66)
        Me.summaryPanel.TabIndex = 1
        '
        'pnlOpen
        '
        Me.pnlOpen.BackColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(118, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.pnlOpen.Controls.Add(Me.lblOpenValue)
        Me.pnlOpen.Controls.Add(Me.lblOpenCaption)
        Me.pnlOpen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOpen.Location = New System.Drawing.Point(0, 0)
        Me.pnlOpen.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.pnlOpen.Name = "pnlOpen"
        Me.pnlOpen.Padding = New System.Windows.Forms.Padding(12, 8, 12, 8)
        Me.pnlOpen.Size = New System.Drawing.Size(297, 66)
        Me.pnlOpen.TabIndex = 0
        '
        'lblOpenValue
        '
        Me.lblOpenValue.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblOpenValue.Font = New System.Drawing.Font("Segoe UI", 13.0!, System.Drawing.FontStyle.Bold)
        Me.lblOpenValue.ForeColor = System.Drawing.Color.White
        Me.lblOpenValue.Location = New System.Drawing.Point(12, 31)
        Me.lblOpenValue.Name = "lblOpenValue"
        Me.lblOpenValue.Size = New System.Drawing.Size(273, 27)
        Me.lblOpenValue.TabIndex = 1
        Me.lblOpenValue.Text = "0.000"
        Me.lblOpenValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOpenCaption
        '
        Me.lblOpenCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblOpenCaption.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblOpenCaption.ForeColor = System.Drawing.Color.White
        Me.lblOpenCaption.Location = New System.Drawing.Point(12, 8)
        Me.lblOpenCaption.Name = "lblOpenCaption"
        Me.lblOpenCaption.Size = New System.Drawing.Size(273, 20)
        Me.lblOpenCaption.TabIndex = 0
        Me.lblOpenCaption.Text = "Opening Value"
        '
        'pnlInOut
        '
        Me.pnlInOut.BackColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(78, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.pnlInOut.Controls.Add(Me.lblInOutValue)
        Me.pnlInOut.Controls.Add(Me.lblInOutCaption)
        Me.pnlInOut.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInOut.Location = New System.Drawing.Point(305, 0)
        Me.pnlInOut.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.pnlInOut.Name = "pnlInOut"
        Me.pnlInOut.Padding = New System.Windows.Forms.Padding(12, 8, 12, 8)
        Me.pnlInOut.Size = New System.Drawing.Size(297, 66)
        Me.pnlInOut.TabIndex = 1
        '
        'lblInOutValue
        '
        Me.lblInOutValue.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblInOutValue.Font = New System.Drawing.Font("Segoe UI", 13.0!, System.Drawing.FontStyle.Bold)
        Me.lblInOutValue.ForeColor = System.Drawing.Color.White
        Me.lblInOutValue.Location = New System.Drawing.Point(12, 31)
        Me.lblInOutValue.Name = "lblInOutValue"
        Me.lblInOutValue.Size = New System.Drawing.Size(273, 27)
        Me.lblInOutValue.TabIndex = 1
        Me.lblInOutValue.Text = "0.000 / 0.000"
        Me.lblInOutValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInOutCaption
        '
        Me.lblInOutCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblInOutCaption.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblInOutCaption.ForeColor = System.Drawing.Color.White
        Me.lblInOutCaption.Location = New System.Drawing.Point(12, 8)
        Me.lblInOutCaption.Name = "lblInOutCaption"
        Me.lblInOutCaption.Size = New System.Drawing.Size(273, 20)
        Me.lblInOutCaption.TabIndex = 0
        Me.lblInOutCaption.Text = "In Value / Out Value"
        '
        'pnlDamage
        '
        Me.pnlDamage.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.pnlDamage.Controls.Add(Me.lblDamageValue)
        Me.pnlDamage.Controls.Add(Me.lblDamageCaption)
        Me.pnlDamage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDamage.Location = New System.Drawing.Point(610, 0)
        Me.pnlDamage.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.pnlDamage.Name = "pnlDamage"
        Me.pnlDamage.Padding = New System.Windows.Forms.Padding(12, 8, 12, 8)
        Me.pnlDamage.Size = New System.Drawing.Size(297, 66)
        Me.pnlDamage.TabIndex = 2
        '
        'lblDamageValue
        '
        Me.lblDamageValue.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblDamageValue.Font = New System.Drawing.Font("Segoe UI", 13.0!, System.Drawing.FontStyle.Bold)
        Me.lblDamageValue.ForeColor = System.Drawing.Color.White
        Me.lblDamageValue.Location = New System.Drawing.Point(12, 31)
        Me.lblDamageValue.Name = "lblDamageValue"
        Me.lblDamageValue.Size = New System.Drawing.Size(273, 27)
        Me.lblDamageValue.TabIndex = 1
        Me.lblDamageValue.Text = "0.000"
        Me.lblDamageValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDamageCaption
        '
        Me.lblDamageCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDamageCaption.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblDamageCaption.ForeColor = System.Drawing.Color.White
        Me.lblDamageCaption.Location = New System.Drawing.Point(12, 8)
        Me.lblDamageCaption.Name = "lblDamageCaption"
        Me.lblDamageCaption.Size = New System.Drawing.Size(273, 20)
        Me.lblDamageCaption.TabIndex = 0
        Me.lblDamageCaption.Text = "Damage Value"
        '
        'pnlClosed
        '
        Me.pnlClosed.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.pnlClosed.Controls.Add(Me.lblClosedValue)
        Me.pnlClosed.Controls.Add(Me.lblClosedCaption)
        Me.pnlClosed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlClosed.Location = New System.Drawing.Point(915, 0)
        Me.pnlClosed.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlClosed.Name = "pnlClosed"
        Me.pnlClosed.Padding = New System.Windows.Forms.Padding(12, 8, 12, 8)
        Me.pnlClosed.Size = New System.Drawing.Size(305, 66)
        Me.pnlClosed.TabIndex = 3
        '
        'lblClosedValue
        '
        Me.lblClosedValue.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblClosedValue.Font = New System.Drawing.Font("Segoe UI", 13.0!, System.Drawing.FontStyle.Bold)
        Me.lblClosedValue.ForeColor = System.Drawing.Color.White
        Me.lblClosedValue.Location = New System.Drawing.Point(12, 31)
        Me.lblClosedValue.Name = "lblClosedValue"
        Me.lblClosedValue.Size = New System.Drawing.Size(281, 27)
        Me.lblClosedValue.TabIndex = 1
        Me.lblClosedValue.Text = "0.000"
        Me.lblClosedValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblClosedCaption
        '
        Me.lblClosedCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblClosedCaption.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblClosedCaption.ForeColor = System.Drawing.Color.White
        Me.lblClosedCaption.Location = New System.Drawing.Point(12, 8)
        Me.lblClosedCaption.Name = "lblClosedCaption"
        Me.lblClosedCaption.Size = New System.Drawing.Size(281, 20)
        Me.lblClosedCaption.TabIndex = 0
        Me.lblClosedCaption.Text = "Closing Value"
        '
        'splitContainerMain
        '
        Me.splitContainerMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitContainerMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitContainerMain.Location = New System.Drawing.Point(10, 233)
        Me.splitContainerMain.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        Me.splitContainerMain.Name = "splitContainerMain"
        '
        'splitContainerMain.Panel1
        '
        Me.splitContainerMain.Panel1.Controls.Add(Me.groupPanel)
        Me.splitContainerMain.Panel1MinSize = 220
        '
        'splitContainerMain.Panel2
        '
        Me.splitContainerMain.Panel2.Controls.Add(Me.dgvStock)
        Me.splitContainerMain.Panel2MinSize = 500
        Me.splitContainerMain.Size = New System.Drawing.Size(1220, 500)
        Me.splitContainerMain.SplitterDistance = 260
        Me.splitContainerMain.TabIndex = 2
        '
        'groupPanel
        '
        Me.groupPanel.BackColor = System.Drawing.Color.White
        Me.groupPanel.ColumnCount = 1
        Me.groupPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.groupPanel.Controls.Add(Me.lblGroups, 0, 0)
        Me.groupPanel.Controls.Add(Me.chkSelectAllGroups, 0, 1)
        Me.groupPanel.Controls.Add(Me.tvGroups, 0, 2)
        Me.groupPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupPanel.Location = New System.Drawing.Point(0, 0)
        Me.groupPanel.Name = "groupPanel"
        Me.groupPanel.Padding = New System.Windows.Forms.Padding(8)
        Me.groupPanel.RowCount = 3
        Me.groupPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.groupPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.groupPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.groupPanel.Size = New System.Drawing.Size(260, 500)
        Me.groupPanel.TabIndex = 0
        '
        'lblGroups
        '
        Me.lblGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblGroups.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblGroups.Location = New System.Drawing.Point(11, 8)
        Me.lblGroups.Name = "lblGroups"
        Me.lblGroups.Size = New System.Drawing.Size(238, 28)
        Me.lblGroups.TabIndex = 0
        Me.lblGroups.Text = "Item Groups"
        Me.lblGroups.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkSelectAllGroups
        '
        Me.chkSelectAllGroups.AutoSize = True
        Me.chkSelectAllGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkSelectAllGroups.Location = New System.Drawing.Point(11, 39)
        Me.chkSelectAllGroups.Name = "chkSelectAllGroups"
        Me.chkSelectAllGroups.Size = New System.Drawing.Size(238, 22)
        Me.chkSelectAllGroups.TabIndex = 0
        Me.chkSelectAllGroups.Text = "All groups"
        Me.chkSelectAllGroups.UseVisualStyleBackColor = True
        '
        'tvGroups
        '
        Me.tvGroups.CheckBoxes = True
        Me.tvGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvGroups.HideSelection = False
        Me.tvGroups.Location = New System.Drawing.Point(11, 67)
        Me.tvGroups.Name = "tvGroups"
        Me.tvGroups.Size = New System.Drawing.Size(238, 422)
        Me.tvGroups.TabIndex = 1
        '
        'dgvStock
        '
        Me.dgvStock.AllowUserToAddRows = False
        Me.dgvStock.AllowUserToDeleteRows = False
        Me.dgvStock.AllowUserToOrderColumns = True
        Me.dgvStock.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvStock.BackgroundColor = System.Drawing.Color.White
        Me.dgvStock.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvStock.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.dgvStock.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvStock.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvStock.Location = New System.Drawing.Point(0, 0)
        Me.dgvStock.MultiSelect = False
        Me.dgvStock.Name = "dgvStock"
        Me.dgvStock.ReadOnly = True
        Me.dgvStock.RowHeadersVisible = False
        Me.dgvStock.RowTemplate.Height = 28
        Me.dgvStock.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvStock.Size = New System.Drawing.Size(956, 500)
        Me.dgvStock.TabIndex = 0
        '
        'statusStrip
        '
        Me.statusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statusLabel, Me.lblRowCount})
        Me.statusStrip.Location = New System.Drawing.Point(0, 738)
        Me.statusStrip.Name = "statusStrip"
        Me.statusStrip.Size = New System.Drawing.Size(1240, 22)
        Me.statusStrip.TabIndex = 3
        Me.statusStrip.Text = "statusStrip"
        '
        'statusLabel
        '
        Me.statusLabel.Name = "statusLabel"
        Me.statusLabel.Size = New System.Drawing.Size(39, 17)
        Me.statusLabel.Text = "Ready"
        '
        'lblRowCount
        '
        Me.lblRowCount.Name = "lblRowCount"
        Me.lblRowCount.Size = New System.Drawing.Size(47, 17)
        Me.lblRowCount.Text = "Rows: 0"
        '
        'frm_stockstatement_date_range
        '
        Me.AcceptButton = Me.btnLoad
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1240, 760)
        Me.Controls.Add(Me.rootLayout)
        Me.MinimumSize = New System.Drawing.Size(1100, 640)
        Me.Name = "frm_stockstatement_date_range"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Stock Statement By Date Range"
        Me.rootLayout.ResumeLayout(False)
        Me.rootLayout.PerformLayout()
        Me.filterPanel.ResumeLayout(False)
        Me.filterPanel.PerformLayout()
        Me.itemPanel.ResumeLayout(False)
        Me.itemPanel.PerformLayout()
        Me.actionPanel.ResumeLayout(False)
        Me.actionPanel.PerformLayout()
        Me.summaryPanel.ResumeLayout(False)
        Me.pnlOpen.ResumeLayout(False)
        Me.pnlInOut.ResumeLayout(False)
        Me.pnlDamage.ResumeLayout(False)
        Me.pnlClosed.ResumeLayout(False)
        Me.splitContainerMain.Panel1.ResumeLayout(False)
        Me.splitContainerMain.Panel2.ResumeLayout(False)
        CType(Me.splitContainerMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitContainerMain.ResumeLayout(False)
        Me.groupPanel.ResumeLayout(False)
        Me.groupPanel.PerformLayout()
        CType(Me.dgvStock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.statusStrip.ResumeLayout(False)
        Me.statusStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rootLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents filterPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblBranch As System.Windows.Forms.Label
    Friend WithEvents cmbBranch As System.Windows.Forms.ComboBox
    Friend WithEvents lblInventory As System.Windows.Forms.Label
    Friend WithEvents cmbInventory As System.Windows.Forms.ComboBox
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents dtFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents dtTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents itemPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtItemCode As System.Windows.Forms.TextBox
    Friend WithEvents btnFindItem As System.Windows.Forms.Button
    Friend WithEvents btnClearItem As System.Windows.Forms.Button
    Friend WithEvents txtItemName As System.Windows.Forms.TextBox
    Friend WithEvents actionPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnLoad As System.Windows.Forms.Button
    Friend WithEvents btnExportExcel As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents chkShowZero As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowValue As System.Windows.Forms.CheckBox
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents summaryPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlOpen As System.Windows.Forms.Panel
    Friend WithEvents lblOpenValue As System.Windows.Forms.Label
    Friend WithEvents lblOpenCaption As System.Windows.Forms.Label
    Friend WithEvents pnlInOut As System.Windows.Forms.Panel
    Friend WithEvents lblInOutValue As System.Windows.Forms.Label
    Friend WithEvents lblInOutCaption As System.Windows.Forms.Label
    Friend WithEvents pnlDamage As System.Windows.Forms.Panel
    Friend WithEvents lblDamageValue As System.Windows.Forms.Label
    Friend WithEvents lblDamageCaption As System.Windows.Forms.Label
    Friend WithEvents pnlClosed As System.Windows.Forms.Panel
    Friend WithEvents lblClosedValue As System.Windows.Forms.Label
    Friend WithEvents lblClosedCaption As System.Windows.Forms.Label
    Friend WithEvents splitContainerMain As System.Windows.Forms.SplitContainer
    Friend WithEvents groupPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblGroups As System.Windows.Forms.Label
    Friend WithEvents chkSelectAllGroups As System.Windows.Forms.CheckBox
    Friend WithEvents tvGroups As System.Windows.Forms.TreeView
    Friend WithEvents dgvStock As System.Windows.Forms.DataGridView
    Friend WithEvents statusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents statusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblRowCount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
