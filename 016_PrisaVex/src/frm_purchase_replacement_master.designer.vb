<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_purchase_replacement_master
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnEdit = New System.Windows.Forms.ToolStripButton()
        Me.btnDisplay = New System.Windows.Forms.ToolStripButton()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnClose = New System.Windows.Forms.ToolStripButton()
        Me.btnKeyBoard = New System.Windows.Forms.ToolStripButton()
        Me.projectLayoutRoot = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.projectBodyLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBoxFilters = New System.Windows.Forms.GroupBox()
        Me.projectFiltersHost = New System.Windows.Forms.Panel()
        Me.filtersLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.dtFrom = New System.Windows.Forms.DateTimePicker()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.dtTo = New System.Windows.Forms.DateTimePicker()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.cmbStatus = New System.Windows.Forms.ComboBox()
        Me.lblSupplier = New System.Windows.Forms.Label()
        Me.txtSupplierCode = New System.Windows.Forms.TextBox()
        Me.txtSupplierName = New System.Windows.Forms.TextBox()
        Me.btnSupplier = New System.Windows.Forms.Button()
        Me.btnClearSupplier = New System.Windows.Forms.Button()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.GroupBoxDocuments = New System.Windows.Forms.GroupBox()
        Me.projectDocumentsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.grdDocuments = New System.Windows.Forms.DataGridView()
        Me.projectFooterPanel = New System.Windows.Forms.Panel()
        Me.lblRecordCount = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.projectLayoutRoot.SuspendLayout()
        Me.projectBodyLayout.SuspendLayout()
        Me.GroupBoxFilters.SuspendLayout()
        Me.projectFiltersHost.SuspendLayout()
        Me.filtersLayout.SuspendLayout()
        Me.GroupBoxDocuments.SuspendLayout()
        Me.projectDocumentsLayout.SuspendLayout()
        CType(Me.grdDocuments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.projectFooterPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleName = "Purchase replacement document actions"
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnEdit, Me.btnDisplay, Me.btnRefresh, Me.ToolStripSeparator1, Me.ToolStripSeparator2, Me.btnClose, Me.btnKeyBoard})
        Me.ToolStrip1.Location = New System.Drawing.Point(10, 7)
        Me.ToolStrip1.Margin = New System.Windows.Forms.Padding(0, 0, 0, 7)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 4, 7, 4)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(1220, 38)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnNew
        '
        Me.btnNew.AccessibleName = "New purchase replacement document"
        Me.btnNew.AutoSize = False
        Me.btnNew.BackColor = System.Drawing.Color.Transparent
        Me.btnNew.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnNew.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnNew.ForeColor = System.Drawing.Color.Black
        Me.btnNew.Image = My.Resources.Resources.Save
        Me.btnNew.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.btnNew.Size = New System.Drawing.Size(96, 38)
        Me.btnNew.Text = "New"
        Me.btnNew.ToolTipText = "Create purchase replacement document"
        '
        'btnEdit
        '
        Me.btnEdit.AccessibleName = "Edit selected purchase replacement document"
        Me.btnEdit.AutoSize = False
        Me.btnEdit.BackColor = System.Drawing.Color.Transparent
        Me.btnEdit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnEdit.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnEdit.ForeColor = System.Drawing.Color.Black
        Me.btnEdit.Image = My.Resources.Resources.icons8_search_16
        Me.btnEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEdit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.btnEdit.Size = New System.Drawing.Size(96, 38)
        Me.btnEdit.Text = "Edit"
        Me.btnEdit.ToolTipText = "Edit selected document"
        '
        'btnDisplay
        '
        Me.btnDisplay.AccessibleName = "Display selected purchase replacement document"
        Me.btnDisplay.AutoSize = False
        Me.btnDisplay.BackColor = System.Drawing.Color.Transparent
        Me.btnDisplay.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnDisplay.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnDisplay.ForeColor = System.Drawing.Color.Black
        Me.btnDisplay.Image = My.Resources.Resources.icons8_search_161
        Me.btnDisplay.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDisplay.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDisplay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDisplay.Name = "btnDisplay"
        Me.btnDisplay.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.btnDisplay.Size = New System.Drawing.Size(106, 38)
        Me.btnDisplay.Text = "Display"
        Me.btnDisplay.ToolTipText = "Display selected document"
        '
        'btnRefresh
        '
        Me.btnRefresh.AccessibleName = "Refresh purchase replacement documents"
        Me.btnRefresh.AutoSize = False
        Me.btnRefresh.BackColor = System.Drawing.Color.Transparent
        Me.btnRefresh.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnRefresh.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnRefresh.ForeColor = System.Drawing.Color.Black
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.btnRefresh.Size = New System.Drawing.Size(96, 38)
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.ToolTipText = "Refresh list"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 30)
        '
        'btnClose
        '
        Me.btnClose.AccessibleName = "Close purchase replacement documents"
        Me.btnClose.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnClose.AutoSize = False
        Me.btnClose.BackColor = System.Drawing.Color.Transparent
        Me.btnClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnClose.ForeColor = System.Drawing.Color.Black
        Me.btnClose.Image = My.Resources.Resources.Closeing
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.btnClose.Size = New System.Drawing.Size(96, 38)
        Me.btnClose.Text = "Close"
        Me.btnClose.ToolTipText = "Close purchase replacement documents"
        '
        'btnKeyBoard
        '
        Me.btnKeyBoard.AccessibleName = "Open on-screen keyboard"
        Me.btnKeyBoard.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnKeyBoard.AutoSize = False
        Me.btnKeyBoard.BackColor = System.Drawing.Color.Transparent
        Me.btnKeyBoard.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnKeyBoard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnKeyBoard.ForeColor = System.Drawing.Color.Black
        Me.btnKeyBoard.Image = My.Resources.Resources.Keyboard24
        Me.btnKeyBoard.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnKeyBoard.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnKeyBoard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnKeyBoard.Name = "btnKeyBoard"
        Me.btnKeyBoard.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.btnKeyBoard.Size = New System.Drawing.Size(108, 38)
        Me.btnKeyBoard.Text = "Keyboard"
        Me.btnKeyBoard.ToolTipText = "Open on-screen keyboard"
        '
        'projectLayoutRoot
        '
        Me.projectLayoutRoot.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.projectLayoutRoot.ColumnCount = 1
        Me.projectLayoutRoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectLayoutRoot.Controls.Add(Me.ToolStrip1, 0, 0)
        Me.projectLayoutRoot.Controls.Add(Me.lblTitle, 0, 1)
        Me.projectLayoutRoot.Controls.Add(Me.projectBodyLayout, 0, 2)
        Me.projectLayoutRoot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectLayoutRoot.Location = New System.Drawing.Point(0, 0)
        Me.projectLayoutRoot.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.projectLayoutRoot.Name = "projectLayoutRoot"
        Me.projectLayoutRoot.Padding = New System.Windows.Forms.Padding(10, 7, 10, 11)
        Me.projectLayoutRoot.RowCount = 3
        Me.projectLayoutRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.projectLayoutRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.projectLayoutRoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectLayoutRoot.Size = New System.Drawing.Size(1240, 780)
        Me.projectLayoutRoot.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(13, 52)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(3, 0, 3, 6)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(1214, 32)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Purchase Replacement Documents"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'projectBodyLayout
        '
        Me.projectBodyLayout.ColumnCount = 1
        Me.projectBodyLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectBodyLayout.Controls.Add(Me.GroupBoxFilters, 0, 0)
        Me.projectBodyLayout.Controls.Add(Me.GroupBoxDocuments, 0, 1)
        Me.projectBodyLayout.Controls.Add(Me.projectFooterPanel, 0, 2)
        Me.projectBodyLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectBodyLayout.Location = New System.Drawing.Point(13, 93)
        Me.projectBodyLayout.Margin = New System.Windows.Forms.Padding(3, 3, 3, 2)
        Me.projectBodyLayout.Name = "projectBodyLayout"
        Me.projectBodyLayout.RowCount = 3
        Me.projectBodyLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 151.0!))
        Me.projectBodyLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectBodyLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.projectBodyLayout.Size = New System.Drawing.Size(1214, 674)
        Me.projectBodyLayout.TabIndex = 2
        '
        'GroupBoxFilters
        '
        Me.GroupBoxFilters.BackColor = System.Drawing.Color.White
        Me.GroupBoxFilters.Controls.Add(Me.projectFiltersHost)
        Me.GroupBoxFilters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxFilters.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.GroupBoxFilters.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxFilters.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.GroupBoxFilters.MinimumSize = New System.Drawing.Size(0, 132)
        Me.GroupBoxFilters.Name = "GroupBoxFilters"
        Me.GroupBoxFilters.Padding = New System.Windows.Forms.Padding(7)
        Me.GroupBoxFilters.Size = New System.Drawing.Size(1214, 143)
        Me.GroupBoxFilters.TabIndex = 0
        Me.GroupBoxFilters.TabStop = False
        Me.GroupBoxFilters.Text = "Search filters"
        '
        'projectFiltersHost
        '
        Me.projectFiltersHost.AutoScroll = True
        Me.projectFiltersHost.BackColor = System.Drawing.Color.White
        Me.projectFiltersHost.Controls.Add(Me.filtersLayout)
        Me.projectFiltersHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectFiltersHost.Location = New System.Drawing.Point(7, 22)
        Me.projectFiltersHost.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.projectFiltersHost.Name = "projectFiltersHost"
        Me.projectFiltersHost.Size = New System.Drawing.Size(1200, 114)
        Me.projectFiltersHost.TabIndex = 0
        '
        'filtersLayout
        '
        Me.filtersLayout.AutoSize = True
        Me.filtersLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.filtersLayout.BackColor = System.Drawing.Color.White
        Me.filtersLayout.ColumnCount = 12
        Me.filtersLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.filtersLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.filtersLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.filtersLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.filtersLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.filtersLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.filtersLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.filtersLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.filtersLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.filtersLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.filtersLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.filtersLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333336!))
        Me.filtersLayout.Controls.Add(Me.lblFrom, 0, 0)
        Me.filtersLayout.Controls.Add(Me.dtFrom, 2, 0)
        Me.filtersLayout.Controls.Add(Me.lblTo, 4, 0)
        Me.filtersLayout.Controls.Add(Me.dtTo, 6, 0)
        Me.filtersLayout.Controls.Add(Me.lblStatus, 8, 0)
        Me.filtersLayout.Controls.Add(Me.cmbStatus, 10, 0)
        Me.filtersLayout.Controls.Add(Me.lblSupplier, 0, 1)
        Me.filtersLayout.Controls.Add(Me.txtSupplierCode, 2, 1)
        Me.filtersLayout.Controls.Add(Me.txtSupplierName, 4, 1)
        Me.filtersLayout.Controls.Add(Me.btnSupplier, 9, 1)
        Me.filtersLayout.Controls.Add(Me.btnClearSupplier, 10, 1)
        Me.filtersLayout.Controls.Add(Me.lblSearch, 0, 2)
        Me.filtersLayout.Controls.Add(Me.txtSearch, 2, 2)
        Me.filtersLayout.Dock = System.Windows.Forms.DockStyle.Top
        Me.filtersLayout.Location = New System.Drawing.Point(0, 0)
        Me.filtersLayout.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.filtersLayout.Name = "filtersLayout"
        Me.filtersLayout.Padding = New System.Windows.Forms.Padding(9, 10, 9, 8)
        Me.filtersLayout.RowCount = 3
        Me.filtersLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.filtersLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.filtersLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.filtersLayout.Size = New System.Drawing.Size(1200, 108)
        Me.filtersLayout.TabIndex = 0
        '
        'lblFrom
        '
        Me.filtersLayout.SetColumnSpan(Me.lblFrom, 2)
        Me.lblFrom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFrom.Location = New System.Drawing.Point(12, 12)
        Me.lblFrom.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(190, 26)
        Me.lblFrom.TabIndex = 0
        Me.lblFrom.Text = "From"
        Me.lblFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtFrom
        '
        Me.dtFrom.AccessibleName = "From date"
        Me.dtFrom.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.filtersLayout.SetColumnSpan(Me.dtFrom, 2)
        Me.dtFrom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFrom.Location = New System.Drawing.Point(208, 12)
        Me.dtFrom.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.dtFrom.Name = "dtFrom"
        Me.dtFrom.Size = New System.Drawing.Size(190, 22)
        Me.dtFrom.TabIndex = 0
        '
        'lblTo
        '
        Me.filtersLayout.SetColumnSpan(Me.lblTo, 2)
        Me.lblTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTo.Location = New System.Drawing.Point(404, 12)
        Me.lblTo.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(190, 26)
        Me.lblTo.TabIndex = 2
        Me.lblTo.Text = "To"
        Me.lblTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtTo
        '
        Me.dtTo.AccessibleName = "To date"
        Me.dtTo.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.filtersLayout.SetColumnSpan(Me.dtTo, 2)
        Me.dtTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtTo.Location = New System.Drawing.Point(600, 12)
        Me.dtTo.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.dtTo.Name = "dtTo"
        Me.dtTo.Size = New System.Drawing.Size(190, 22)
        Me.dtTo.TabIndex = 1
        '
        'lblStatus
        '
        Me.filtersLayout.SetColumnSpan(Me.lblStatus, 2)
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatus.Location = New System.Drawing.Point(796, 12)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(190, 26)
        Me.lblStatus.TabIndex = 4
        Me.lblStatus.Text = "Status"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbStatus
        '
        Me.cmbStatus.AccessibleName = "Document status"
        Me.cmbStatus.BackColor = System.Drawing.Color.White
        Me.filtersLayout.SetColumnSpan(Me.cmbStatus, 2)
        Me.cmbStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.cmbStatus.FormattingEnabled = True
        Me.cmbStatus.Location = New System.Drawing.Point(992, 12)
        Me.cmbStatus.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(196, 22)
        Me.cmbStatus.TabIndex = 2
        '
        'lblSupplier
        '
        Me.filtersLayout.SetColumnSpan(Me.lblSupplier, 2)
        Me.lblSupplier.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSupplier.Location = New System.Drawing.Point(12, 42)
        Me.lblSupplier.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblSupplier.Name = "lblSupplier"
        Me.lblSupplier.Size = New System.Drawing.Size(190, 26)
        Me.lblSupplier.TabIndex = 6
        Me.lblSupplier.Text = "Supplier"
        Me.lblSupplier.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSupplierCode
        '
        Me.txtSupplierCode.AccessibleName = "Supplier code"
        Me.txtSupplierCode.BackColor = System.Drawing.Color.White
        Me.txtSupplierCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.filtersLayout.SetColumnSpan(Me.txtSupplierCode, 2)
        Me.txtSupplierCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSupplierCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txtSupplierCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.txtSupplierCode.Location = New System.Drawing.Point(208, 42)
        Me.txtSupplierCode.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSupplierCode.Name = "txtSupplierCode"
        Me.txtSupplierCode.Size = New System.Drawing.Size(190, 21)
        Me.txtSupplierCode.TabIndex = 3
        Me.txtSupplierCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSupplierName
        '
        Me.txtSupplierName.AccessibleName = "Supplier name"
        Me.txtSupplierName.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.txtSupplierName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.filtersLayout.SetColumnSpan(Me.txtSupplierName, 5)
        Me.txtSupplierName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSupplierName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.txtSupplierName.Location = New System.Drawing.Point(404, 42)
        Me.txtSupplierName.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSupplierName.Name = "txtSupplierName"
        Me.txtSupplierName.ReadOnly = True
        Me.txtSupplierName.Size = New System.Drawing.Size(484, 22)
        Me.txtSupplierName.TabIndex = 4
        Me.txtSupplierName.TabStop = False
        '
        'btnSupplier
        '
        Me.btnSupplier.AccessibleName = "Find supplier"
        Me.btnSupplier.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.btnSupplier.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSupplier.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSupplier.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSupplier.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.btnSupplier.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.btnSupplier.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.btnSupplier.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSupplier.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnSupplier.Image = My.Resources.Resources.icons8_search_16
        Me.btnSupplier.Location = New System.Drawing.Point(894, 42)
        Me.btnSupplier.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnSupplier.MinimumSize = New System.Drawing.Size(34, 24)
        Me.btnSupplier.Name = "btnSupplier"
        Me.btnSupplier.Size = New System.Drawing.Size(92, 26)
        Me.btnSupplier.TabIndex = 5
        Me.btnSupplier.UseVisualStyleBackColor = False
        '
        'btnClearSupplier
        '
        Me.btnClearSupplier.AccessibleName = "Clear supplier filter"
        Me.btnClearSupplier.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.btnClearSupplier.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.filtersLayout.SetColumnSpan(Me.btnClearSupplier, 2)
        Me.btnClearSupplier.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClearSupplier.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClearSupplier.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.btnClearSupplier.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.btnClearSupplier.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.btnClearSupplier.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClearSupplier.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnClearSupplier.Location = New System.Drawing.Point(992, 42)
        Me.btnClearSupplier.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnClearSupplier.MinimumSize = New System.Drawing.Size(75, 24)
        Me.btnClearSupplier.Name = "btnClearSupplier"
        Me.btnClearSupplier.Size = New System.Drawing.Size(196, 26)
        Me.btnClearSupplier.TabIndex = 6
        Me.btnClearSupplier.Text = "Clear"
        Me.btnClearSupplier.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnClearSupplier.UseVisualStyleBackColor = False
        '
        'lblSearch
        '
        Me.filtersLayout.SetColumnSpan(Me.lblSearch, 2)
        Me.lblSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSearch.Location = New System.Drawing.Point(12, 72)
        Me.lblSearch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(190, 26)
        Me.lblSearch.TabIndex = 11
        Me.lblSearch.Text = "Search"
        Me.lblSearch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSearch
        '
        Me.txtSearch.AccessibleName = "Search documents"
        Me.txtSearch.BackColor = System.Drawing.Color.White
        Me.txtSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.filtersLayout.SetColumnSpan(Me.txtSearch, 10)
        Me.txtSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSearch.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.txtSearch.Location = New System.Drawing.Point(208, 72)
        Me.txtSearch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(980, 22)
        Me.txtSearch.TabIndex = 7
        '
        'GroupBoxDocuments
        '
        Me.GroupBoxDocuments.BackColor = System.Drawing.Color.White
        Me.GroupBoxDocuments.Controls.Add(Me.projectDocumentsLayout)
        Me.GroupBoxDocuments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxDocuments.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.GroupBoxDocuments.Location = New System.Drawing.Point(0, 151)
        Me.GroupBoxDocuments.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.GroupBoxDocuments.Name = "GroupBoxDocuments"
        Me.GroupBoxDocuments.Padding = New System.Windows.Forms.Padding(7)
        Me.GroupBoxDocuments.Size = New System.Drawing.Size(1214, 481)
        Me.GroupBoxDocuments.TabIndex = 1
        Me.GroupBoxDocuments.TabStop = False
        Me.GroupBoxDocuments.Text = "Documents"
        '
        'projectDocumentsLayout
        '
        Me.projectDocumentsLayout.ColumnCount = 1
        Me.projectDocumentsLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectDocumentsLayout.Controls.Add(Me.grdDocuments, 0, 0)
        Me.projectDocumentsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectDocumentsLayout.Location = New System.Drawing.Point(7, 22)
        Me.projectDocumentsLayout.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.projectDocumentsLayout.Name = "projectDocumentsLayout"
        Me.projectDocumentsLayout.RowCount = 1
        Me.projectDocumentsLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.projectDocumentsLayout.Size = New System.Drawing.Size(1200, 452)
        Me.projectDocumentsLayout.TabIndex = 0
        '
        'grdDocuments
        '
        Me.grdDocuments.AccessibleName = "Purchase replacement documents"
        Me.grdDocuments.AllowUserToAddRows = False
        Me.grdDocuments.AllowUserToDeleteRows = False
        Me.grdDocuments.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.grdDocuments.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdDocuments.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.grdDocuments.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdDocuments.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(17, Byte), Integer), CType(CType(24, Byte), Integer), CType(CType(39, Byte), Integer))
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdDocuments.DefaultCellStyle = DataGridViewCellStyle3
        Me.grdDocuments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdDocuments.EnableHeadersVisualStyles = False
        Me.grdDocuments.GridColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.grdDocuments.Location = New System.Drawing.Point(3, 2)
        Me.grdDocuments.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grdDocuments.MultiSelect = False
        Me.grdDocuments.Name = "grdDocuments"
        Me.grdDocuments.ReadOnly = True
        Me.grdDocuments.RowHeadersVisible = False
        Me.grdDocuments.RowTemplate.Height = 28
        Me.grdDocuments.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdDocuments.Size = New System.Drawing.Size(1194, 448)
        Me.grdDocuments.StandardTab = True
        Me.grdDocuments.TabIndex = 8
        '
        'projectFooterPanel
        '
        Me.projectFooterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.projectFooterPanel.Controls.Add(Me.lblRecordCount)
        Me.projectFooterPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.projectFooterPanel.Location = New System.Drawing.Point(0, 640)
        Me.projectFooterPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.projectFooterPanel.Name = "projectFooterPanel"
        Me.projectFooterPanel.Size = New System.Drawing.Size(1214, 34)
        Me.projectFooterPanel.TabIndex = 2
        '
        'lblRecordCount
        '
        Me.lblRecordCount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRecordCount.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblRecordCount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.lblRecordCount.Location = New System.Drawing.Point(0, 0)
        Me.lblRecordCount.Name = "lblRecordCount"
        Me.lblRecordCount.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.lblRecordCount.Size = New System.Drawing.Size(1214, 34)
        Me.lblRecordCount.TabIndex = 0
        Me.lblRecordCount.Text = "0 document(s)"
        Me.lblRecordCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frm_purchase_replacement_master
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1240, 780)
        Me.Controls.Add(Me.projectLayoutRoot)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MinimumSize = New System.Drawing.Size(1080, 700)
        Me.Name = "frm_purchase_replacement_master"
        Me.Text = "Purchase Replacement Documents"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.projectLayoutRoot.ResumeLayout(False)
        Me.projectBodyLayout.ResumeLayout(False)
        Me.GroupBoxFilters.ResumeLayout(False)
        Me.projectFiltersHost.ResumeLayout(False)
        Me.projectFiltersHost.PerformLayout()
        Me.filtersLayout.ResumeLayout(False)
        Me.filtersLayout.PerformLayout()
        Me.GroupBoxDocuments.ResumeLayout(False)
        Me.projectDocumentsLayout.ResumeLayout(False)
        CType(Me.grdDocuments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.projectFooterPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnNew As ToolStripButton
    Friend WithEvents btnEdit As ToolStripButton
    Friend WithEvents btnDisplay As ToolStripButton
    Friend WithEvents btnRefresh As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents btnKeyBoard As ToolStripButton
    Friend WithEvents btnClose As ToolStripButton
    Friend WithEvents projectLayoutRoot As TableLayoutPanel
    Friend WithEvents lblTitle As Label
    Friend WithEvents projectBodyLayout As TableLayoutPanel
    Friend WithEvents GroupBoxFilters As GroupBox
    Friend WithEvents projectFiltersHost As Panel
    Friend WithEvents filtersLayout As TableLayoutPanel
    Friend WithEvents lblFrom As Label
    Friend WithEvents dtFrom As DateTimePicker
    Friend WithEvents lblTo As Label
    Friend WithEvents dtTo As DateTimePicker
    Friend WithEvents lblStatus As Label
    Friend WithEvents cmbStatus As ComboBox
    Friend WithEvents lblSupplier As Label
    Friend WithEvents txtSupplierCode As TextBox
    Friend WithEvents txtSupplierName As TextBox
    Friend WithEvents btnSupplier As Button
    Friend WithEvents btnClearSupplier As Button
    Friend WithEvents lblSearch As Label
    Friend WithEvents txtSearch As TextBox
    Friend WithEvents GroupBoxDocuments As GroupBox
    Friend WithEvents projectDocumentsLayout As TableLayoutPanel
    Friend WithEvents grdDocuments As DataGridView
    Friend WithEvents projectFooterPanel As Panel
    Friend WithEvents lblRecordCount As Label
End Class
